/*
 * Builds the summary rows of one monthly return by pairing active form heads of the given return
 * type and head type 1 with active summary records of that monthly detail whose Particulars equal
 * the head code. The query runs in the database, then the rows are mapped in memory into
 * ReturnSummary objects and sorted by the head's display order. Any failure yields an empty list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using GSTWebApp.Entity;
using PagedList;
using GSTWebApp.Models;

namespace GSTWebApp.Controllers
{
    [Authorize]
    [ValidateSession]
    public partial class HomeController : Controller
    {
        /// <summary>
        /// Function to Dynamically binding return summary 
        /// </summary>
        /// <param name="ReturnType">GSTR3B/GSTR1</param>
        /// <param name="MonthlyDetailId"></param>
        /// <returns></returns>
        private List<ReturnSummary> ReturnSummaryGSTR(string ReturnType, long MonthlyDetailId)
        {

            List<ReturnSummary> oreturnlist = new List<ReturnSummary>();
            try
            {


                // The second from with the Particulars filter works as an inner join: a head with
                // no matching summary record adds no row, and a head matched by two records adds
                // two.
                var result = from fh in dbContext.entFormHeads.Where(f => f.DelFlag == 0 && f.ReturnType == ReturnType && f.HeadType == 1)
                             from s in dbContext.entReturnSummary.Where(r => r.DelFlag == 0 && r.MRDId == MonthlyDetailId && r.Particulars == fh.HeadCode)
                             select new
                             {
                                 s.Id,
                                 s.MRDId,
                                 s.Particulars,
                                 s.ValueOfSupplies,
                                 s.Count,
                                 fh.DisplayOrder,
                                 s.PartyId,
                                 s.PremiseId,
                                 fh.CssClass,
                                 fh.DisplayText,
                                 s.FlagC2,
                                 s.FlagC3,
                                 s.FlagN1,
                                 s.FlagN2,
                                 s.FlagN3,
                                 s.DelFlag,
                                 fh.FontBold
                             };

                // AsEnumerable moves the mapping into memory. FlagC1 takes the head's display text
                // and Style its CssClass, not values from the summary record. The sort is stable,
                // so display orders 3, 1, 1 come out as 1, 1, 3, with the two 1s kept in join
                // order.
                oreturnlist = result.AsEnumerable().Select(s => new ReturnSummary
                {
                    Id = s.Id,
                    MRDId = s.MRDId,
                    Particulars = s.Particulars,
                    ValueOfSupplies = s.ValueOfSupplies,
                    Count = s.Count,
                    DisplayOrder = s.DisplayOrder,
                    PartyId = s.PartyId,
                    PremiseId = s.PremiseId,
                    Style = s.CssClass,
                    FlagC1 = s.DisplayText,
                    FlagC2 = s.FlagC2,
                    FlagC3 = s.FlagC3,
                    FlagN1 = s.FlagN1,
                    FlagN2 = s.FlagN2,
                    FlagN3 = s.FlagN3,
                    DelFlag = s.DelFlag,
                    FontBold = s.FontBold,
                }).OrderBy(r=>r.DisplayOrder).ToList();

            }
            catch (Exception)
            {
                // Any exception from the query or the mapping gives an empty list, so the caller
                // sees the same result as a month with no rows.
                oreturnlist = new List<ReturnSummary>();
            }
            return oreturnlist;
        }
    }
}
