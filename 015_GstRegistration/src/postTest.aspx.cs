/*
 * Lets a logged-in user submit party registration details to an external portal through
 * AutoPostRequest.GstRegistration. The first load fetches a captcha image and keeps the same
 * GstRegistration object in Session. The click handler takes that object back so the typed captcha
 * is answered by the same instance that loaded it, logs in with portal credentials from
 * appSettings, calls RegisterDetails, then logs out.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace GstRegistration
{
    public partial class postTest : System.Web.UI.Page
    {
        /// <summary>
        /// Page instances do not survive between requests, so this field is restored from Session
        /// in btnPost_Click.
        /// </summary>
        private AutoPostRequest.GstRegistration objGstRegistration;
        private gstrcomp2Entities1 ent;
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        protected void Page_PreInit(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            // User types "admin" and "employee", compared case-insensitively, get the admin master
            // page; the master page can only be changed in PreInit.
            if (Session["USERTYPE"] != null && (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee"))
                this.MasterPageFile ="~/admin.master";
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            // Only sessions holding LOGINNAME, PASSWORD and USERTYPE see the page; any other
            // session is redirected to Login.aspx.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    LoadCaptcha();
                }
            }
            else
            {
                Response.Redirect("Login.aspx");
            }
        }

        private void LoadCaptcha()
        {
            objGstRegistration = new AutoPostRequest.GstRegistration();
            Session["GstRegistration"] = objGstRegistration;
            string cap = objGstRegistration.LoadCaptcha();
            // LoadCaptcha returns base64 text that is shown inline as a JPEG data URI.
            captchaImg.Src = @"data:image/jpeg;base64," + cap;
        }

        protected void btnPost_Click(object sender, EventArgs e)
        {
            if (Session["GstRegistration"] != null)
            {
                objGstRegistration = (AutoPostRequest.GstRegistration)Session["GstRegistration"];
            }
            else
            {
                // If the session object is lost, a new instance is used that never loaded the
                // shown captcha.
                objGstRegistration = new AutoPostRequest.GstRegistration();
            }

            // Convert.ToDecimal returns 0 when the session key is missing.
            decimal Partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal Premiseid = Convert.ToDecimal(Session["PREMISEID"]);

            //portal account credentials from configuration
            string userName = System.Configuration.ConfigurationManager.AppSettings["PortalUserName"];
            string password = System.Configuration.ConfigurationManager.AppSettings["PortalPassword"];

            if (txtCaptcha.Text.Trim().Length == 0)
            {
                lblMsg.Text = "Enter Captcha.";
                return;
            }
            string errorMessage = string.Empty;

            if (objGstRegistration.Login(userName, password, txtCaptcha.Text.Trim(), out errorMessage))
            {
                // errorMessage is passed by reference, and whatever RegisterDetails leaves in it
                // is shown as the result; Logout runs only after a successful login.
                objGstRegistration.RegisterDetails(Partyid, Premiseid, ref errorMessage);
                lblMsg.Text = errorMessage;
                objGstRegistration.Logout();
            }
            else
            {
                lblMsg.Text = errorMessage;
            }
        }
    }
}
