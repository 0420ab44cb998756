/*
 * Serves the login page: Index returns its default view without a model.
 */
using GSTWebApp.ExceptionUtility;
using GSTWebApp.Models;
using GSTWebApp.Utils;
using System;
using System.Web;
using System.Web.Mvc;

namespace GSTWebApp.Controllers
{
    public class LoginController : Controller
    {
        //
        // GET: /Login/

        public ActionResult Index()
        {
            return View();
        }

    }
}
