/*
 * Builds the summary rows for one monthly return detail, each labelled and styled from its
 * matching form head. One query pairs form heads of the given return type with summary rows whose
 * Particulars equal the head's HeadCode. Each pair is then copied into a ReturnSummaryDetail, and
 * the list is ordered by the head's DisplayOrder. The method puts a new context in the
 * controller's shared dbContext field before it queries.
 */
using System;
using System.Linq;
using System.Web.Mvc;
using GSTWebApp.Entity;
using System.Collections.Generic;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {

        private List<ReturnSummaryDetail> GetReturnSummaryDetails(string ReturnType, long MonthlyDetailId)
        {
            List<ReturnSummaryDetail> details;

            try
            {
                // Any later use of dbContext elsewhere in the controller sees this new context.
                dbContext = new GSTContext();

                // Only heads with HeadType 2 and DelFlag 0 take part. A head that matches several
                // summary rows yields one result per row.
                var query = from fm in dbContext.entFormHeads
                        where fm.HeadType == 2 && fm.DelFlag == 0 && fm.ReturnType == ReturnType
                        from r in dbContext.entReturnSummaryDetail
                      where r.MRDId==MonthlyDetailId && r.DelFlag == 0 && r.Particulars == fm.HeadCode
                       select new
                        {
                            // FontBold true becomes 1 and anything else becomes 0, which is stored
                            // as FlagN1.
                            r.Id,
                            r.MRDId,
                            r.Particulars,
                            r.InvoiceCount,
                            r.TaxableAmount,
                            r.CGST,
                            r.SGST,
                            r.IGST,
                            r.Style,
                            fm.DisplayOrder,
                            r.PartyId,
                            r.PremiseId,
                            fm.DisplayText,
                            fm.CssClass,
                            r.FlagC3,
                            FlagN1 = fm.FontBold == true ? 1:0,
                            r.FlagN2,
                            r.FlagN3,
                            r.DelFlag
                        };

                // AsEnumerable ends the database query, so the ReturnSummaryDetail objects are
                // built and sorted in memory.
                details =(from rs in query.AsEnumerable()
                          select new ReturnSummaryDetail
                           {
                               // FlagC1 and FlagC2 take the head's DisplayText and CssClass, not
                               // values from the summary row.
                               Id = rs.Id,
                               MRDId = rs.MRDId,
                               Particulars = rs.Particulars,
                               InvoiceCount = rs.InvoiceCount,
                               TaxableAmount = rs.TaxableAmount,
                               CGST = rs.CGST,
                               SGST = rs.SGST,
                               IGST = rs.IGST,
                               Style = rs.Style,
                               DisplayOrder = rs.DisplayOrder,
                               PartyId = rs.PartyId,
                               PremiseId = rs.PremiseId,
                               FlagC1 = rs.DisplayText,
                               FlagC2 = rs.CssClass,
                               FlagC3 = rs.FlagC3,
                               FlagN1 = rs.FlagN1,
                               FlagN2 = rs.FlagN2,
                               FlagN3 = rs.FlagN3,
                               DelFlag = rs.DelFlag
                           }).OrderBy(r => r.DisplayOrder).ToList();
               
            }
            catch (Exception)
            {
                // Any exception gives an empty list, so callers never receive null.
                details = new List<ReturnSummaryDetail>();
            }
            return details;
        }



    }
}
