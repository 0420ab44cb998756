/*
 * Master page for the dealer site that shows the logged-in user, the current party and premises,
 * and a check mark for each registration section. On each load with a session login, it reads the
 * party and premise ids from session and opens an entity context on a connection built from
 * Utility.getconstr. It then asks usp_GetIsValidated for the section flags. A url query value
 * hides the side panel, and the logout link ends the session.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using System.Linq;

namespace GstRegistration
{
    public class adminIris : System.Web.UI.MasterPage
    {
        protected HtmlForm form1;
        protected HtmlGenericControl lblUserName;
        protected LinkButton LinkButton1;
        protected Label lbl_PartyPremises;
        protected HtmlGenericControl aside;
        protected HtmlImage img_Taxpayer;
        protected HtmlImage img_Principal;
        protected HtmlImage img_Additional;
        protected HtmlImage img_Goods;
        protected HtmlImage img_Bank;
        protected HtmlImage img_Proprietor;
        protected HtmlImage img_Primary;
        protected HtmlImage img_Varification;
        protected HtmlGenericControl fourteen;
        protected ContentPlaceHolder ContentPlaceHolder1;

        gstrcomp2Entities1 ent;
        decimal partyid, PremiseID;
        /// <summary>
        /// The connection is created for each page instance from the configured entity connection
        /// string and handed to the context in Page_Load.
        /// </summary>
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        protected void Page_Load(object sender, EventArgs e)
        {
            if (Session["LOGINNAME"] != null)
            {
                // Convert.ToDecimal turns a missing session value into 0, so both ids default to 0
                // rather than throwing.
                partyid = Convert.ToDecimal(Session["PartyId"]);
                PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

                ent = new gstrcomp2Entities1(connection);
                lblUserName.InnerText = "Login as " + Session["LOGINNAME"].ToString();
                BindPremiseName();

                BindValidateImages();
            }

            // This check runs even without a login, so any page opened with a url query value
            // renders without the side panel.
            if (Request.QueryString["url"] != null)
            {
                aside.Visible = false;
            }
        }
        /// <summary>
        /// Each of the eight flags that equals 1 shows its image with the gray check icon. Any
        /// other value hides that image, so a flag of 0 leaves no marker for that section.
        /// </summary>
        private void BindValidateImages()
        {
            var result = ent.usp_GetIsValidated(partyid, PremiseID).FirstOrDefault();
            if (result.PARTY_IsVerified == 1)
            {
                img_Taxpayer.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Taxpayer.Visible = false;
            }
            if (result.Premise_IsVerified == 1)
            {
                img_Principal.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Principal.Visible = false;
            }
            if (result.Additional_IsVerified == 1)
            {
                img_Additional.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Additional.Visible = false;
            }
            if (result.Goods_IsVerified == 1)
            {
                img_Goods.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Goods.Visible = false;
            }
            if (result.Bank_IsVerified == 1)
            {
                img_Bank.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Bank.Visible = false;
            }
            if (result.KMP0_IsVerified == 1)
            {
                img_Proprietor.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Proprietor.Visible = false;
            }
            if (result.KMP1_IsVerified == 1)
            {
                img_Primary.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Primary.Visible = false;
            }
            if (result.Verification_IsVerified == 1)
            {
                img_Varification.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Varification.Visible = false;
            }
        }
        private void BindPremiseName()
        {
            if (Session["PARTYNAME"] != null && Session["PREMISESNAME"] != null)
            {
                // Both names are needed; if either session value is missing, the label keeps its
                // markup text. The &nbsp; entities show as spaces because Label renders Text
                // without HTML encoding.
                lbl_PartyPremises.Text = "Party Name : " + Session["PARTYNAME"].ToString() + " &nbsp; , &nbsp; Premises Name : " + Session["PREMISESNAME"].ToString() + "";
            }
        }

        protected void lnkLogout_Click(object sender, EventArgs e)
        {
            // Abandon clears the session at the end of the request, and then the redirect to the
            // login page follows.
            Session.Abandon();
            Response.Redirect(Utility.GetPageUrl("login"));
        }
    }
}
