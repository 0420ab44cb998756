/*
 * Builds per-party, per-premise return counts for the Returns view of the home controller. The
 * action loads party rows through GetPartyWithReturnType and collapses them to one row per party
 * and premise. For each one it queries monthly return records from the party's starting period up
 * to the current month. For ReturnType "0" it reports how many returns of each GSTR type are still
 * outstanding; for any other value it counts returns whose ReturnStatus equals that value.
 * GSTRTypeApplicability decides for each type whether a count is filled in or left null, and the
 * resulting list is the view model.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Web.Mvc;
using PagedList;
using GSTWebApp.Entity;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {
        /// <summary>
        /// ReturnType selects the mode: "0" is pending, "2" is for approval, and any other value is
        /// uploaded. Outside pending mode it is also compared numerically against ReturnStatus.
        /// </summary>
        public ActionResult Returns( string ReturnType = "0")
        {
            // The key is spelled RetrunType, so anything reading it from ViewBag must use that
            // same spelling.
            ViewBag.RetrunType = ReturnType;

            // This list is never reassigned, so the view gets an empty list rather than null when
            // there are no parties or an exception occurs.
            List<MonthlyReturnsCount> monthlyreturns = new List<MonthlyReturnsCount>();

            try
            {
                dbContext = new GSTContext();

                // This can hold several rows for one party and premise; later code counts them per
                // pair and passes them to GSTRTypeApplicability.
                var parties = GetPartyWithReturnType(0, 0);

                if (parties != null)
                {
                    if (ReturnType == "0")
                    {
                        ViewBag.Heading = "Pending Returns";
                        // Keeps the first row for each party, premise and name so that each pair
                        // yields one output row; the full list is still filtered per pair below.
                        var groupedList = parties.GroupBy(p => new
                        {
                            PartyId = p.PartyId,
                            PremiseId = p.PremiseId,
                            PartyName = p.PartyName
                        }).Select(g => g.First());

                        foreach (var party in groupedList)
                        {
                            // A party without a start period produces no output row.
                            if (party.ApplicableFrom > 0)
                            {
                                // ApplicableFrom is read as yyyyMM digits, so 201707 gives year
                                // 2017 and month 7. A value with fewer than six digits makes
                                // Substring throw, which exits through the catch and returns the
                                // rows built so far.
                                int fromMonth = Convert.ToInt32(party.ApplicableFrom.ToString().Substring(4, 2));
                                int fromYear = Convert.ToInt32(party.ApplicableFrom.ToString().Substring(0, 4));
                                int currentMonth = DateTime.Now.Month;
                                int currentYear = DateTime.Now.Year;

                                // Fetches this pair's returns from the start month through the
                                // current month, with both ends included, comparing year first and
                                // then month.
                                var matchedReturns = (from r in dbContext.entMonthlyReturnsDetail
                                                      where (r.Year > fromYear ||
                                                     (r.Year == fromYear && r.Month >= fromMonth)) &&
                                                     (r.Year < currentYear ||
                                                     (r.Year == currentYear && r.Month <= currentMonth)) &&
                                                     (r.PartyId == party.PartyId) &&
                                                     (r.PremiseId == party.PremiseId)
                                                      select r)
                                                     .ToList();

                                MonthlyReturnsCount monthlyreturnCount = new MonthlyReturnsCount();
                                monthlyreturnCount.PartyName = party.PartyName;
                                monthlyreturnCount.PartyId = party.PartyId;
                                monthlyreturnCount.PremiseId = party.PremiseId;
                                monthlyreturnCount.GSTIN = party.GSTIN;

                                // Months from the start to now. Start 201707 with now in March
                                // 2018 gives (2018-2017)*12 + 3 - 7 = 8, which is used as the
                                // expected number of returns per type.
                                int returnSubmissonCnt = ((currentYear - fromYear) * 12 + currentMonth - fromMonth);

                                // Number of party rows for this pair, used to scale the expected
                                // total for Others.
                                int groupCount = parties.Where(g => g.PartyId == party.PartyId && g.PremiseId == party.PremiseId).Count();

                                // The pending count is expected months minus filed returns of that
                                // type, matched ignoring case, and null when the type does not
                                // apply. With 8 expected and 3 GSTR-1 returns, GSTR1 is 5.
                                monthlyreturnCount.GSTR1 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 1) ? returnSubmissonCnt - matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-1").Count() : (int?)null;
                                monthlyreturnCount.GSTR2 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 2) ? returnSubmissonCnt - matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-2").Count() : (int?)null;
                                monthlyreturnCount.GSTR3 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 3) ? returnSubmissonCnt - matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-3").Count() : (int?)null;
                                monthlyreturnCount.GSTR4 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 4) ? returnSubmissonCnt - matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-4").Count() : (int?)null;
                                // Expected total across all of the pair's rows minus the four
                                // typed pending counts, with nulls counted as zero. For example, 3
                                // rows and 8 months with GSTR1 5 and GSTR3 6 give 24 - 11 = 13.
                                monthlyreturnCount.Others = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 0) ? returnSubmissonCnt * groupCount - ((monthlyreturnCount.GSTR1 ?? 0) + (monthlyreturnCount.GSTR2 ?? 0) + (monthlyreturnCount.GSTR3 ?? 0) + (monthlyreturnCount.GSTR4 ?? 0)) : (int?)null;

                                monthlyreturns.Add(monthlyreturnCount);
                            }
                        }

                    }
                    else if (ReturnType == "2")
                    {
                        ViewBag.Heading = "Returns For Approval";
                    }
                    else
                    {
                        ViewBag.Heading = "Uploaded Returns";
                    }

                    // Approval and uploaded modes share one counting path and differ only in the
                    // status value used as a filter.
                    if (ReturnType != "0")//Uploaded/Returns For Approval
                    {
                        var groupedList = parties.GroupBy(p => new { PartyId = p.PartyId,
                                                                     PremiseId = p.PremiseId,
                                                                     PartyName = p.PartyName
                                                                   }).Select(g => g.First());

                        foreach (var party in groupedList)
                        {
                            if (party.ApplicableFrom > 0)
                            {
                                int fromMonth = Convert.ToInt32(party.ApplicableFrom.ToString().Substring(4, 2));
                                int fromYear = Convert.ToInt32(party.ApplicableFrom.ToString().Substring(0, 4));
                                int currentMonth = DateTime.Now.Month;
                                int currentYear = DateTime.Now.Year;

                                // Uses the same month window as pending mode. The status filter
                                // runs after ToList, in memory, so Convert.ToInt32 is not part of
                                // the database query. A non-numeric ReturnType throws there once a
                                // row is checked.
                                var matchedReturns = (from r in dbContext.entMonthlyReturnsDetail
                                                      where (r.Year > fromYear ||
                                                     (r.Year == fromYear && r.Month >= fromMonth)) &&
                                                     (r.Year < currentYear ||
                                                     (r.Year == currentYear && r.Month <= currentMonth)) &&
                                                     (r.PartyId == party.PartyId) &&
                                                     (r.PremiseId == party.PremiseId)
                                                     select r ).ToList()
                                                     .Where(r => r.ReturnStatus == Convert.ToInt32(ReturnType))
                                                     .ToList();

                                MonthlyReturnsCount monthlyreturnCount = new MonthlyReturnsCount();
                                monthlyreturnCount.PartyName = party.PartyName;
                                monthlyreturnCount.PartyId = party.PartyId;
                                monthlyreturnCount.PremiseId = party.PremiseId;
                                monthlyreturnCount.GSTIN = party.GSTIN;              

                                // Counts returns of that type with the requested status directly;
                                // nothing is subtracted from an expected number here.
                                monthlyreturnCount.GSTR1 = GSTRTypeApplicability(parties.Where(p=>(int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 1) ? matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-1").Count() : (int?)null;
                                monthlyreturnCount.GSTR2 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 2) ? matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-2").Count() : (int?)null;
                                monthlyreturnCount.GSTR3 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 3) ? matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-3").Count() : (int?)null;
                                monthlyreturnCount.GSTR4 = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 4) ? matchedReturns.Where(l => l.ReturnTypeText.ToUpper() == "GSTR-4").Count() : (int?)null;
                                // Leaves the status-matching returns not already counted under an
                                // applicable GSTR type. If a type does not apply, its count is
                                // zero in the subtraction, so its returns stay in Others.
                                monthlyreturnCount.Others = GSTRTypeApplicability(parties.Where(p => (int)p.PartyId == party.PartyId && (int)p.PremiseId == party.PremiseId).ToList(), 0) ? matchedReturns.Count() - ((monthlyreturnCount.GSTR1 ?? 0) + (monthlyreturnCount.GSTR2 ?? 0) + (monthlyreturnCount.GSTR3 ?? 0) + (monthlyreturnCount.GSTR4 ?? 0)) : (int?)null;

                                monthlyreturns.Add(monthlyreturnCount);
                            }
                        }
                    }
                }
            }
            catch (Exception) { }

            // Any exception is swallowed above, so the view receives whatever rows were added
            // before the failure.
            return View(monthlyreturns);
        }
    }
}
