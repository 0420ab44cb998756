/*
 * Master page for signed-in pages, showing the organisation name, the party and premises names,
 * and check images marking which sections are verified. Party and premise ids come from session
 * values set at login, and BindValidateImages uses them to read one usp_GetIsValidated row. A url
 * query value hides the header and side panel, and logout abandons the session.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
namespace GstRegistration
{
    public partial class Main : System.Web.UI.MasterPage
    {
        /// <summary>
        /// Entity connection from Utility.getconstr, made per page instance and wrapped by
        /// BindValidateImages.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        gstrcomp2Entities1 obj;
        decimal partyid, PremiseID;


        protected void Page_Load(object sender, EventArgs e)
        {
            if (Session["header"] == null)
            {
                Session["header"] = Utility.GetHeader();
            }


            int headerlength = Request.Headers.Count;

            // Runs on the first GET for a signed-in user only; a visitor without LOGINNAME gets
            // neither names nor check images.
            if (!IsPostBack && Session["LOGINNAME"] != null)
            {
                // Convert.ToDecimal turns a missing session entry into 0.
                partyid = Convert.ToDecimal(Session["PartyId"]);
                PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

                if (Session["PARTYNAME"] != null && Session["PREMISESNAME"] != null)
                {
                    // Both names are HTML-encoded before going into InnerHtml; only the separators
                    // are literal markup.
                    lblUserName.InnerHtml = "Party Name : " + HttpUtility.HtmlEncode(Session["PARTYNAME"].ToString()) + " &nbsp; , &nbsp; Premises Name : " + HttpUtility.HtmlEncode(Session["PREMISESNAME"].ToString());
                }

                BindValidateImages();
            }
            // With a url query value the header and aside panel are hidden.
            if (Request.QueryString["url"] != null)
            {
                header.Visible = false;
                aside.Visible = false;
            }
            else
            {
                if (Session["header"] == null)
                {
                    Session["header"] = Utility.GetHeader();
                }
            }
            // Organisation name is set on every request, postbacks included.
            lblOrgName.InnerText = Utility.GetOrgName();
        }

        /// <summary>
        /// Shows a gray check for each flag equal to 1 and hides the image otherwise; a null flag
        /// compares unequal to 1, so it hides too. Only the first returned row is used.
        /// </summary>
        private void BindValidateImages()
        {
            obj = new gstrcomp2Entities1(connection);
            usp_GetIsValidated_Result model = obj.usp_GetIsValidated(partyid, PremiseID).FirstOrDefault();
            if (model.PARTY_IsVerified == 1)
            {
                img_Taxpayer.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Taxpayer.Visible = false;
            }
            if (model.Premise_IsVerified == 1)
            {
                img_Principal.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Principal.Visible = false;
            }

            if (model.Additional_IsVerified == 1)
            {
                img_Additional.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Additional.Visible = false;
            }
            if (model.Goods_IsVerified == 1)
            {
                img_Goods.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Goods.Visible = false;
            }

            if (model.Bank_IsVerified == 1)
            {
                img_Bank.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Bank.Visible = false;
            }

            if (model.KMP0_IsVerified == 1)
            {
                img_Proprietor.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Proprietor.Visible = false;
            }

            if (model.KMP1_IsVerified == 1)
            {
                img_Primary.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Primary.Visible = false;
            }

            if (model.Verification_IsVerified == 1)
            {
                img_Varification.Src = "images/fa-check-gray.png";
            }

            else
            {
                img_Varification.Visible = false;
            }
        }
        public void logout()
        {

        }

        protected void lnkLogout_Click(object sender, EventArgs e)
        {
            // Session is dropped before the redirect so no login values carry over.
            Session.Abandon();
            Response.Redirect("Account/LogOff");


        }
    }
}
