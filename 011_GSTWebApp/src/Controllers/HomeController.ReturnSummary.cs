using GSTWebApp.Entity;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Web.Mvc;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {
        /// <summary>
        /// Picks the view by exact, case-sensitive match on ReturnType. GSTR-1 and GSTR-2 get
        /// ReturnSummary rows and GSTR-3 gets ReturnSummaryDetail rows. Any other value, or any
        /// exception (with its message), falls through to the default view.
        /// </summary>
        public ActionResult ReturnSummary(int PartyId, int PremiseId, long MonthlyDetailId, string ReturnType)
        {
            ViewBag.MonthlyDetailId = MonthlyDetailId;
            ViewBag.ReturnType = ReturnType;
            // The heading defaults to the return type. The fallback path below overwrites it.
            ViewBag.Heading = ReturnType;
            try
            {
                // Assigns the shared dbContext field before the helpers are called, since they
                // take no context argument.
                dbContext = new GSTContext();
                if (ReturnType == "GSTR-1")
                {
                    List<ReturnSummary> ReturnSummaryList = ReturnSummaryGSTR(ReturnType, MonthlyDetailId);
                    return View("ReturnSummaryGSTR1", ReturnSummaryList);
                }
                else if (ReturnType == "GSTR-2")
                {
                    List<ReturnSummary> ReturnSummaryList = ReturnSummaryGSTR(ReturnType, MonthlyDetailId);
                    return View("ReturnSummaryGSTR2", ReturnSummaryList);
                }
                else if (ReturnType == "GSTR-3")
                {
                    List<ReturnSummaryDetail> ReturnSummaryDetailList = GetReturnSummaryDetails(ReturnType, MonthlyDetailId);
                    return View("ReturnSummaryGSTR3", ReturnSummaryDetailList);
                }
            }
            catch (Exception ex)
            {
                TempData["Error"] = ex.Message;
            }
            // Reached for an unknown return type or after an exception, whose message the layout
            // shows. The default view gets no model.
            ViewBag.Heading = "Return Summary";
            return View();
        }


        /// <summary>
        /// Unlike ReturnSummary, there is no GSTR-3 branch here. A GSTR-3 request renders the
        /// generic fallback.
        /// </summary>
        public ActionResult SummaryDetail(long MonthlyDetailId, int PartyId, int PremiseId, string ReturnType)
        {
            ViewBag.MonthlyDetailId = MonthlyDetailId;
            ViewBag.ReturnType = ReturnType;
            try
            {
                dbContext = new GSTContext();
                if (ReturnType == "GSTR-1")
                {
                    ViewBag.Heading = "Summary of Details of Outward Supplies";
                    List<ReturnSummaryDetail> ReturnSummaryDetailList = GetReturnSummaryDetails(ReturnType, MonthlyDetailId);
                    return View("SummaryDetailGSTR1", ReturnSummaryDetailList); ;
                }
                else if (ReturnType == "GSTR-2")
                {
                    ViewBag.Heading = "Summary of Details of Inward Supplies";
                    List<ReturnSummaryDetail> ReturnSummaryDetailList = GetReturnSummaryDetails(ReturnType, MonthlyDetailId);
                    return View("SummaryDetailGSTR2", ReturnSummaryDetailList); ;
                }
            }
            catch (Exception ex)
            {
                throw;
            }
            // On fallback an empty list is passed so the GSTR-1 detail view always receives a
            // non-null model.
            ViewBag.Heading = "Summary";
            List<ReturnSummaryDetail> _ReturnSummaryDetailList = new List<ReturnSummaryDetail>();
            return View("SummaryDetailGSTR1", _ReturnSummaryDetailList);
        }

        /// <summary>
        /// Returns a partial view for GSTR-1 and GSTR-2 only. For other types it returns a full
        /// default view with no model. Exceptions propagate to the caller.
        /// </summary>
        public ActionResult GetOtherDetail(string ReturnType, long MonthlyDetailId)
        {
            try
            {
                dbContext = new GSTContext();
                if (ReturnType == "GSTR-1")
                {
                    List<OtherSuppliesDetail> OtherDetailList = OtherSupplyDetail(ReturnType, MonthlyDetailId);
                    return PartialView("_GetOtherDetailGSTR1", OtherDetailList);
                }
                else if (ReturnType == "GSTR-2")
                {
                    List<OtherSuppliesDetail> OtherDetailList = OtherSupplyDetail(ReturnType, MonthlyDetailId);
                    return PartialView("_GetOtherDetailGSTR2", OtherDetailList);
                }
            }
            catch (Exception ex)
            {
                throw;
            }
            return View();
        }
    }
}
