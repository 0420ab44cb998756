/*
 * Redirects a request to Account/LogOff unless the session holds the user id, user type and
 * profile.
 */
using System.Web;
using System.Web.Mvc;
using GSTWebApp.Models;
using GSTWebApp.Entity;

namespace GSTWebApp
{
    public class ValidateSessionAttribute : ActionFilterAttribute
    {
        public override void OnActionExecuting(ActionExecutingContext filterContext)
        {
            // One missing key is enough to redirect; setting Result stops the action from running.
            if (HttpContext.Current.Session["USERID"] == null || HttpContext.Current.Session["USERTYPE"] == null || HttpContext.Current.Session["USERPROFILE"] == null)
            {
                filterContext.Result = new RedirectResult("~/Account/LogOff");
            }
            else
            {
                base.OnActionExecuting(filterContext);
            }
        }

    }
}
