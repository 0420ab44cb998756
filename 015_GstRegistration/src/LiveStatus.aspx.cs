/*
 * Lets a signed-in user refresh the live status of one party premises. The first GET loads the
 * party and premises named in the query string, keeps the premise id and state code in hidden
 * fields, and shows a captcha from an AutoPostRequest.GstRegistration object stored in session.
 * The update click takes that object back, passes the typed captcha and PAN to its CheckStatus,
 * and saves the returned status and the current time on the premises row.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using Newtonsoft.Json;
using AutoPostRequest;
namespace GstRegistration
{
    public partial class LiveStatus : System.Web.UI.Page
    {
        /// <summary>
        /// Built on each load from the connection below; the handlers rely on Page_Load having set
        /// it.
        /// </summary>
        gstrcomp2Entities1 ent;
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        AutoPostRequest.GstRegistration objGstRegistration;
        protected void Page_Load(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            // All three session keys must be present; otherwise the user is redirected to login.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                // A client sees and updates only the premises it signed in for.
                if (Convert.ToString(Session["USERTYPE"]) == "CLIENT" && Convert.ToString(Session["PREMISEID"]) != (IsPostBack ? hdnPremiseId.Value : Request.QueryString["premise"]))
                {
                    // On a GET the query premise is compared, and on a postback the hidden field;
                    // Response.Redirect ends the request, so nothing below runs.
                    Response.Redirect(Utility.GetPageUrl("login"));
                }
                if (!IsPostBack)
                {
                    // Missing query values become 0 through Convert.ToDecimal.
                    BindPageData(Convert.ToDecimal(Request.QueryString["party"]), Convert.ToDecimal(Request.QueryString["premise"]));
                }
            }
            else { Response.Redirect(Utility.GetPageUrl("login")); }
        }

        private void BindPageData(Decimal partyId, Decimal premiseId)
        {
            try
            {
                var party = (from p in ent.PartyMasters where p.ID == partyId select p).FirstOrDefault();
                // The premises must belong to the given party; an id belonging to another party
                // gives null and the invalid message.
                var premise = (from pp in ent.PartyPremises where pp.PartyMasterID == partyId && pp.ID == premiseId select pp).FirstOrDefault();

                if (party != null && premise != null)
                {
                    lblPartyName.Text = party.PartyName.Trim();
                    hdnPremiseId.Value = premise.ID.ToString();
                    hdnState.Value = premise.StateCode;
                    // lblPremiseName receives the state name looked up from the premises' state
                    // code.
                    lblPremiseName.Text = (from s in ent.StateMas where (s.StateCode == premise.StateCode) select s.State).FirstOrDefault();
                    lblPan.Text = party.PANNo.Trim();
                    lblProvisional.Text = premise.ProvisinalNumber.Trim();
                    // A captcha is fetched only for a valid party and premises pair.
                    LoadCaptcha();
                }
                else
                {
                    lblMsg.Text = "Party is not valid, please try with valid data.";
                    lblMsg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    lblMsg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                }
            }
            catch (Exception)
            {

                // Rethrown unchanged, so failures go to ASP.NET's normal error handling.
                throw;
            }

        }

        private void LoadCaptcha()
        {
            objGstRegistration = new AutoPostRequest.GstRegistration();
            // Kept in session so that the update click can reuse the instance that produced this
            // captcha.
            Session["GstRegistration"] = objGstRegistration;
            var base64String = objGstRegistration.LoadStatusCaptcha();

            captchaImg.Src = "data:image/jpeg;base64," + base64String;
        }

        protected void btnUpdateStatus_Click(object sender, EventArgs e)
        {
            // An empty captcha stops the handler before CheckStatus is called.
            if (txtCaptcha.Text.Trim().Length == 0)
            {
                lblMsg.Text = "Enter Captcha.";
                lblMsg.Style.Add(HtmlTextWriterStyle.Color, "red");
                lblMsg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                return;
            }
            // Without the session object, a new instance is used, and that instance has not loaded
            // the captcha shown on the page.
            if (Session["GstRegistration"] != null)
            {
                objGstRegistration = (AutoPostRequest.GstRegistration)Session["GstRegistration"];
            }
            else {
                objGstRegistration = new AutoPostRequest.GstRegistration();
            }

            string status = "";
            string errMsg = string.Empty;
            status = objGstRegistration.CheckStatus(hdnState.Value, "pan", lblPan.Text, txtCaptcha.Text, out errMsg);
            // Any non-empty errMsg stops the handler before anything is saved.
            if (!string.IsNullOrEmpty(errMsg))
            {
                lblMsg.Text = errMsg;
                lblMsg.Style.Add(HtmlTextWriterStyle.Color, "red");
                lblMsg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                return;
            }

            var strudt = new
            {
                premiseId = Convert.ToDecimal(hdnPremiseId.Value)
            };


            // The row is reloaded by the hidden id, which Page_Load has already checked against a
            // client's session premise.
            var premise = (from p in ent.PartyPremises where p.ID == strudt.premiseId select p).FirstOrDefault();
            premise.LiveStatus = status;
            premise.LiveStatusDate = System.DateTime.Now;
            // The status and the timestamp are written in one SaveChanges, and the status text is
            // then shown in green.
            ent.SaveChanges();


            lblMsg.Text = status;
            lblMsg.Style.Add(HtmlTextWriterStyle.Color, "green");
            lblMsg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
        }

        protected void btnClose_Click(object sender, EventArgs e)
        {

            // Leaves for the dashboard without saving anything.
            Response.Redirect("dashboard.aspx");
        }


    }
}
