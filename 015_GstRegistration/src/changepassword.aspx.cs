/*
 * Lets a signed-in user set a new password. Each load builds the entity context, caches the site
 * header in session, writes it into the header element, and fills the user id field from the
 * session login name; if any of the three session keys is missing, it redirects to login. The
 * change click maps the session user type to its UserType number. It then calls
 * sp_ChangePasswordGST with the CompId setting, the login name, that number and the posted
 * password, and reports the result code.
 */
using System;
using System.Data.EntityClient;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;
namespace GstRegistration {
    public partial class changepassword : System.Web.UI.Page {
        gstrcomp2Entities1 ent;
        EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        protected void Page_Load(object sender, EventArgs e) {
            ent = new gstrcomp2Entities1(connection);
            if (Session["header"] == null) {
                Session["header"] = Utility.GetHeader();
            }
            header.InnerHtml = Session["header"].ToString();
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null) {
                txtUserId.Value = Session["LOGINNAME"].ToString();
            } else { Response.Redirect(Utility.GetPageUrl("login")); }
        }

        protected void btnChange_Click(object sender, EventArgs e) {

            int type = 0;
            // Without a non-empty posted newPassword and user id field, nothing happens and no
            // message is set.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null && !string.IsNullOrEmpty(Request.Form["newPassword"]) && !string.IsNullOrEmpty(txtUserId.Value)) {
                // The match is case-sensitive, so only "ADMIN", "CLIENT" and "Employee" are
                // recognised; any other value leaves type at 0.
                switch (Session["USERTYPE"].ToString()) {
                    case "ADMIN":
                        type = (int)UserType.ADMIN;
                        break;
                    case "CLIENT":
                        type = (int)UserType.CLIENT;
                        break;
                    case "Employee":
                        type = (int)UserType.Employee;
                        break;
                }

                // Only the first result row is read; a null result sets no message.
                sp_ChangePasswordGST_Result result = ent.sp_ChangePasswordGST(Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["CompId"]), Session["LOGINNAME"].ToString(), type, Request.Form["newPassword"]).FirstOrDefault();
                if (result != null) {
                    // Code 0 rejects the data, 1 means changed and 2 means an unknown user id; any
                    // other code shows nothing.
                    if (result.Result == 0) { msg.InnerText = "Please check your data and try again."; return; }
                    if (result.Result == 1) {
                        msg.InnerText = "You've successfully changed your password. Kindly Relogin With Your New password..";
                        // Response.Redirect ends the request, so the user lands on the dashboard
                        // rather than seeing the success text.
                        Response.Redirect("dashboard.aspx");
                    }
                    if (result.Result == 2) {
                        msg.InnerText = "This user id does not exist. Try again with valid data.";
                    }
                }
            }

        }

    }
}
