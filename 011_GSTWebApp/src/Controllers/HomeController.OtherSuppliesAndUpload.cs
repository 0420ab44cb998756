/*
 * Reads the other-supplies rows of one monthly return together with their display settings, and
 * marks a monthly return as uploaded before sending the user back to its detail page. It also
 * returns two views that have only a heading. Both data methods work through the controller's
 * dbContext field, and UploadDataGSTN replaces that field with a new context before it reads.
 */
using GSTWebApp.Entity;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using System.Data;
using GSTWebApp.Classes;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {
        /// <summary>
        /// Each undeleted form head of type 3 for this ReturnType is paired with the undeleted
        /// detail rows of the monthly return whose OtherSupplies code equals the head's HeadCode. A
        /// head with no such rows adds nothing.
        /// </summary>
        List<OtherSuppliesDetail> OtherSupplyDetail(string ReturnType, long MonthlyDetailId)
        {
            List<OtherSuppliesDetail> otherSupplies = new List<OtherSuppliesDetail>();
            try
            {
                var otherSupplyHeads = dbContext.entFormHeads.Where(f => f.DelFlag == 0 && f.HeadType == 3 && f.ReturnType == ReturnType);
                // The head supplies the display fields: CssClass becomes Style, DisplayText
                // becomes FlagC1, and FontBold becomes FlagN1, with true giving 1 and false or
                // null giving 0. The query projects into an anonymous type, and AsEnumerable moves
                // the mapping into OtherSuppliesDetail objects into memory once the rows have
                // arrived.
                otherSupplies = otherSupplyHeads.SelectMany(fm => (from ot in dbContext.entOtherSuppliesDetail
                                             where ot.DelFlag == 0 && ot.MRDId == MonthlyDetailId && fm.HeadCode == ot.OtherSupplies
                                             select new
                                             {
                                                 ot.Id,
                                                 ot.MRDId,
                                                 ot.OtherSupplies,
                                                 ot.NilRate,
                                                 ot.Exempt,
                                                 ot.NonGST,
                                                 Style = fm.CssClass,
                                                 fm.DisplayOrder,
                                                 ot.PartyId,
                                                 ot.PremiseId,
                                                 FlagC1 = fm.DisplayText,
                                                 ot.FlagC2,
                                                 ot.FlagC3,
                                                 FlagN1 = (fm.FontBold == true ? 1 : 0),
                                                 ot.FlagN2,
                                                 ot.FlagN3,
                                                 ot.DelFlag,
                                                 ot.Interstate,
                                                 ot.Intrastate,
                                                 ot.Total
                                             })).AsEnumerable().Select(x => new OtherSuppliesDetail()
                                             {
                                                 Id = x.Id,
                                                 MRDId = x.MRDId,
                                                 OtherSupplies = x.OtherSupplies,
                                                 NilRate = x.NilRate,
                                                 Exempt = x.Exempt,
                                                 NonGST = x.NonGST,
                                                 Style = x.Style,
                                                 DisplayOrder = x.DisplayOrder,
                                                 PartyId = x.PartyId,
                                                 PremiseId =x.PremiseId,
                                                 FlagC1 = x.FlagC1,
                                                 FlagC2 = x.FlagC2,
                                                 FlagC3 = x.FlagC3,
                                                 FlagN1 = x.FlagN1,
                                                 FlagN2 = x.FlagN2,
                                                 FlagN3 = x.FlagN3,
                                                 DelFlag = x.DelFlag,
                                                 Interstate = x.Interstate,
                                                 Intrastate = x.Intrastate,
                                                 Total = x.Total,
                                             }).ToList();
            }
            catch (Exception) { }
            // Any exception leaves the list it started with, so the caller gets an empty list and
            // no error.
            return otherSupplies;
        }

        [HttpPost]
        public ActionResult UploadDataGSTN(int Id, decimal PartyId, decimal PremiseId)
        {
            try
            {
                dbContext = new GSTContext();
                var obj = new MonthlyReturnsDetail();
                // Only an undeleted row with this Id is found; if there is none, the error branch
                // sets a message and nothing is saved.
                obj = dbContext.entMonthlyReturnsDetail.Where(x => x.DelFlag == 0 && x.Id == Id).FirstOrDefault();
                if (obj!= null)
                {
                    // The row gets ReturnStatus 3, and its acknowledgment number comes from
                    // Random.Next(1111, 9999), which gives 1111 to 9998 because the upper bound is
                    // exclusive. The filing date is the current time as Utility.DateToNumber gives
                    // it. A single SaveChanges then writes all three values.
                    obj.ReturnStatus = 3;
                    obj.AcknowledgmentNo = new Random().Next(1111, 9999).ToString();
                    obj.FilingDate = Utility.DateToNumber(DateTime.Now);
                    dbContext.SaveChanges();
                    TempData["Success"] = "Data Uploaded Successfully!";
                }
                else
                {
                    TempData["Error"] = "Can not find matching record, Please try again.";
                }
            }
            catch (Exception Ex)
            {
                TempData["Error"] = Ex.Message;
            }
            // Every outcome redirects to ReturnDetail with ButtonNo 2, and the TempData message
            // set above is carried over for that next request.
            return RedirectToAction("ReturnDetail", "Home", new { PartyId = PartyId, PremiseId = PremiseId, ButtonNo = 2 });
        }
        /// <summary>
        /// Shows its view with a fixed heading and no data.
        /// </summary>
        public ActionResult maintenance()
        {
            ViewBag.Heading = "It will be updated soon";
            return View();
        }
        /// <summary>
        /// The Cash Ledger view also gets only its heading here.
        /// </summary>
        public ActionResult Cash_Ledger()
        {
            ViewBag.Heading = "Cash Ledger";
            return View();
        }
    }
}
