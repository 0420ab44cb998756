/*
 * Serves five ledger and credit pages of the home controller, and each action only sets a page
 * heading for its view.
 */
using GSTWebApp.Entity;
using System.Web.Mvc;
using Newtonsoft.Json;
using System.Data.SqlClient;
using PagedList;
using System.Web.Configuration;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {
        /// <summary>
        /// Read from the CompId app setting each time a controller instance is created, and null
        /// when that key is absent.
        /// </summary>
        string CompId = WebConfigurationManager.AppSettings["CompId"];

        public ActionResult ITC_Ledger()
        {
            ViewBag.Heading = "Electronic Liability Register of Registered Person";
            // View() without a name looks up the view matching the action, so renaming this method
            // means renaming its view file.
            return View();
        }
        public ActionResult Tax_Liability()
        {
            ViewBag.Heading = "Tax Liability under Reverse charge - Edit";
            return View();
        }
        public ActionResult TCS_Credit_Received()
        {
            ViewBag.Heading = "TCS Credit Received";
            return View();
        }

        public ActionResult TDS_Credit_Received()
        {
            ViewBag.Heading = "TDS Credit Received - Summary";
            return View();
        }

        public ActionResult ISD_Credit_Received()
        {
            ViewBag.Heading = "ISD Credit Received-Summary";
            return View();
        }
    }
}
