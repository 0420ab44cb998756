/*
 * Signs users in by checking a user name and password against one of three tables, chosen by
 * UserType. It then fills the session and sets a forms cookie that does not persist. Any other
 * UserType, a wrong password or an exception shows the login view again with an error. A missing
 * CompId setting converts to 0 through Convert.ToDecimal.
 */
using System;
using System.Linq;
using System.Web.Configuration;
using System.Web.Mvc;
using System.Web.Security;
using GSTWebApp.Entity;

namespace GSTWebApp.Controllers
{
    /// <summary>
    /// Sign-in (the forms login URL) and sign-out (where ValidateSessionAttribute sends a session without
    /// its user). UserType as ChangePassword reads it: 1 admin (AdminMaster), 2 client (partymasterlogin),
    /// 3 employee (EmployeeMaster).
    /// </summary>
    public class AccountController : Controller
    {
        string CompId = WebConfigurationManager.AppSettings["CompId"];

        [HttpGet]
        public ActionResult Login(string ReturnUrl)
        {
            ViewBag.ReturnUrl = ReturnUrl;
            return View("~/Views/Login/Index.cshtml");
        }

        [HttpPost]
        public ActionResult Login(string UserName, string Password, int UserType, string ReturnUrl)
        {
            // userId stays null unless a user is found and the password matches exactly, which
            // leads to the invalid-login branch.
            decimal? userId = null;
            try
            {
                GSTContext dbContext = new GSTContext();
                decimal compId = Convert.ToDecimal(CompId);
                if (UserType == 1)
                {
                    AdminMaster admin = dbContext.entAdminMaster.FirstOrDefault(c => c.Username == UserName && c.CompanyID == compId);
                    if (admin != null && admin.AdminPassword == Password) userId = admin.AdminID;
                }
                else if (UserType == 2)
                {
                    // Client logins are matched by user name alone, with no company or delflag
                    // condition.
                    partymasterlogin login = dbContext.entPartyMasterLogin.FirstOrDefault(c => c.username == UserName);
                    if (login != null && login.password == Password) userId = (decimal)login.partyid;
                }
                else if (UserType == 3)
                {
                    EmployeeMaster employee = dbContext.entEmployeeMaster.FirstOrDefault(c => c.delflag == 0 && c.UserName == UserName && c.CompanyID == compId);
                    if (employee != null && employee.ClientPassword == Password) userId = employee.EmployeeID;
                }
                if (userId == null)
                {
                    ModelState.AddModelError("", "Invalid user name or password");
                }
                else
                {
                    // The id is converted to int before it is stored, and GetUserProfileDetails
                    // then receives that value as text.
                    Session["USERID"] = Convert.ToInt32(userId);
                    Session["USERTYPE"] = UserType;
                    Session["USERPROFILE"] = Utility.GetUserProfileDetails(Session["USERID"].ToString(), UserType.ToString());
                    FormsAuthentication.SetAuthCookie(UserName, false);
                    // Only a local ReturnUrl is followed, and IsLocalUrl is false for an empty
                    // one. In every other case the user goes to Home/Returns.
                    if (Url.IsLocalUrl(ReturnUrl)) return Redirect(ReturnUrl);
                    return RedirectToAction("Returns", "Home");
                }
            }
            catch (Exception ex)
            {
                ModelState.AddModelError("", ex.Message);
            }
            // The failure paths keep ReturnUrl, so a later successful post can still go back to
            // it.
            ViewBag.ReturnUrl = ReturnUrl;
            return View("~/Views/Login/Index.cshtml");
        }

        public ActionResult LogOff()
        {
            // Clears the forms cookie and ends the session, so the next request reaches neither
            // Login's redirect nor the session values.
            FormsAuthentication.SignOut();
            Session.Abandon();
            return RedirectToAction("Login");
        }
    }
}
