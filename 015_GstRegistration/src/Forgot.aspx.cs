/*
 * Handles a password-reset request on postback. It looks up the posted login id for the configured
 * company. If that account has an email address, it mails a link to partyregistration.aspx
 * carrying the id and the account type, each encrypted with Utility.LinkKey. Outcomes are written
 * to the msg and msgSuccess elements, and any exception's message is shown in msg rather than
 * propagating.
 */
using System;
using System.Configuration;
using System.Data.EntityClient;
using System.Net.Mail;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Linq;

namespace GstRegistration
{
    public partial class Forgot : System.Web.UI.Page
    {
        /// <summary>
        /// Read once per page instance from the compid app setting; Convert.ToDecimal turns a
        /// missing setting into 0.
        /// </summary>
        Decimal compid = Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["compid"]);
        protected void Page_Load(object sender, EventArgs e)
        {

            // A first GET only renders the form; the lookup runs only when the form is posted
            // back.
            if (IsPostBack)
            {
                try
                {

                    // Only an absent uid field stops here; an empty string still goes on to the
                    // lookup.
                    if (Request.Form["uid"] == null)
                    {
                        msg.InnerText = "Please enter valid Login Id "; return;
                    }

                    gstrcomp2Entities1 entities = new gstrcomp2Entities1(new System.Data.EntityClient.EntityConnection(Utility.getconstr()));

                    // Only the first row returned by the procedure is used, and its email and type
                    // fields drive everything below.
                    var obj = (from s in entities.checkavailabilityofuseridgst(compid,Request.Form["uid"]) select s).FirstOrDefault();

                    if (obj != null)
                    {
                        string recipientEmail = obj.email;
                        // A null, empty or whitespace-only address leads to the administrator
                        // message and no send.
                        if (!string.IsNullOrEmpty(recipientEmail) && recipientEmail.Trim() != "")
                        {

                            Encryption64 encryption = new Encryption64();
                            string forgotLink = "http://" + Request.Url.Host + "/partyregistration.aspx?uname=" + encryption.Encrypt(Request.Form["uid"].ToString(), Utility.LinkKey) + "&type=" + encryption.Encrypt(obj.type.ToString(), Utility.LinkKey);
                            // The success text is set only when SendMailtoContact returns true; on
                            // false, neither message element is changed.
                            if (Utility.SendMailtoContact( "<div width='600' ><h3>Forgot Password</h3><p> Hi " + Request.Form["uid"] + ",<br/>You requested a password reset for your account at " + Request.Url.Host + " .</p><p> You can do this by clicking the Link below.</p><p> <a href='" + forgotLink + "' >Click Here To Reset Password </a> </p> </div>", recipientEmail, "Reset Password Link "))
                            {
                                msgSuccess.InnerText = "Reset Password link succesfully sent to your Registered Email ID...";
                            }
                        }
                        else
                        {
                            msg.InnerHtml = "Can not find valid email id, contact to administrator.";
                            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                        }
                    }
                    else {
                        msg.InnerText = "Invalid User ID...";
                        msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                        msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder"); 
                    }

                }
                catch (Exception ex)
                {
                    msg.InnerHtml = ex.Message;
                }

            }
        }
    }
}
