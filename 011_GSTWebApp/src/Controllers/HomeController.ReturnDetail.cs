/*
 * Reads party, premise and return-type records through the shared dbContext field and serves the
 * monthly return detail page. ReturnDetail puts a new context in that field before its queries.
 * The two private helpers read the field without creating one, so they need it set first.
 * GetPartyWithReturnType builds the party rows, and GSTRTypeApplicability checks those rows'
 * return-type names.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using GSTWebApp.Utils;
using GSTWebApp.Models;
using System.Transactions;
using System.Dynamic;
using System.Data.Entity;
using GSTWebApp.Entity;
using GST.Entities;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {
        /// <summary>
        /// Shared by the methods here: ReturnDetail assigns it, while the helpers only read it.
        /// </summary>
        GSTContext dbContext;

        /// <summary>
        /// One row for each return type mapped to a party's premises (0 for PartyId or PremiseId: all of
        /// them); ApplicableFrom is the month the type applies from, as yyyyMM.
        /// </summary>
        private List<PartyShow> GetPartyWithReturnType(int PartyId, int PremiseId)
        {
            // The composite key ties each map row to both the party and the premise. AsEnumerable
            // runs the projection in memory. ApplicableFrom is year times 100 plus month, so
            // comparing or sorting these numbers follows calendar order.
            return (from p in dbContext.entPartyMaster.Where(x => x.Delflag == 0 && (PartyId == 0 || x.ID == PartyId))
                    join pr in dbContext.entPartyPremise.Where(x => x.Delflag == 0 && (PremiseId == 0 || x.ID == PremiseId)) on p.ID equals pr.PartyMasterID
                    join rt in dbContext.entPartyReturnTypeMap.Where(x => x.DelFlag == 0) on new { a = pr.PartyMasterID, b = pr.ID } equals new { a = rt.PartyId, b = rt.PremiseId }
                    select new { p.ID, PremiseId = pr.ID, p.PartyName, pr.PremiseName, pr.ProvisinalNumber, pr.IsApplicable, rt.ReturnTypeId, rt.ApplicableFromMonth, rt.ApplicableFromYear })
                   .AsEnumerable()
                   .Select(s => new PartyShow
                   {
                       PartyId = s.ID,
                       PremiseId = s.PremiseId,
                       PartyName = s.PartyName,
                       PremiseName = s.PremiseName,
                       GSTIN = s.ProvisinalNumber,
                       IsApplicable = s.IsApplicable,
                       ReturnTypeId = s.ReturnTypeId,
                       ApplicableMonth = s.ApplicableFromMonth,
                       ApplicableYear = s.ApplicableFromYear,
                       ApplicableFrom = s.ApplicableFromYear * 100L + s.ApplicableFromMonth
                   }).OrderBy(s => s.PartyName).ToList();
        }

        /// <summary>
        /// Whether one of these rows' return types is form GSTR-formNo; formNo 0 asks for any other form.
        /// </summary>
        private bool GSTRTypeApplicability(List<PartyShow> parties, int formNo)
        {
            // An empty list gives no ids and no forms, so the method returns false for every
            // formNo.
            var ids = parties.Select(p => p.ReturnTypeId).ToList();
            var forms = dbContext.entReturnTypeMaster.Where(r => ids.Contains(r.Id)).Select(r => r.ReturnTYpeText.ToUpper()).ToList();
            // ToUpper makes the match ignore case. For example, formNo 3 looks for "GSTR-3", while
            // 0 is true when any name falls outside the four listed forms.
            return formNo == 0 ? forms.Any(f => !new[] { "GSTR-1", "GSTR-2", "GSTR-3", "GSTR-4" }.Contains(f)) : forms.Contains("GSTR-" + formNo);
        }

        /// <summary>The monthly returns of one party's premises, where an upload leads back to.</summary>
        public ActionResult ReturnDetail(decimal PartyId, decimal PremiseId, int ButtonNo = 0)
        {
            dbContext = new GSTContext();
            ViewBag.Heading = "Return Detail";
            ViewBag.ButtonNo = ButtonNo;
            // This is null when no party has this id.
            ViewBag.PartyName = dbContext.entPartyMaster.Where(x => x.ID == PartyId).Select(x => x.PartyName).FirstOrDefault();
            // Sorted by year, then month, then return type, so the view lists returns in time
            // order.
            var returns = dbContext.entMonthlyReturnsDetail.Where(x => x.DelFlag == 0 && x.PartyId == PartyId && x.PremiseId == PremiseId)
                                   .OrderBy(x => x.Year).ThenBy(x => x.Month).ThenBy(x => x.ReturnTypeText).ToList();
            return View(returns);
        }
    }
}
