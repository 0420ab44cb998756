/*
 * Master page that, on the first load of a logged-in session, shows the party and premises names
 * in a header label and sets eight verification images from one stored-procedure row. Each image
 * gets a check icon when its flag equals 1 and is hidden otherwise. partyid and PremiseID are read
 * from session before BindValidateImages runs, because it passes them to the procedure. The side
 * panel is hidden when a url query parameter is present, and for client users on the party master
 * page of one host. Logout abandons the session and redirects to the login page.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Data.Objects;

namespace GstRegistration
{
    public partial class MainIris : System.Web.UI.MasterPage
    {
        /// <summary>
        /// Built from Utility.getconstr for each master-page instance and passed to the entity
        /// context in BindValidateImages.
        /// </summary>
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());

        private gstrcomp2Entities1 obj;

        decimal partyid;
        decimal PremiseID;
        protected void Page_Load(object sender, EventArgs e)
        {
            // Host and page are matched against the upper-cased URL, so both checks ignore case.
            if (Request.Url.ToString().ToUpper().Contains("OBTERO.NORBENEX.COM"))
            {

                if (Convert.ToString(Session["USERTYPE"]) == "CLIENT")
                {
                    if (Request.Url.ToString().ToUpper().Contains("PARTYMASTER.ASPX"))
                    {
                        aside.Visible = false;
                    }
                }
          
           }

            var count = Request.Headers.Count;
            if (!IsPostBack)
            {
                if (Session["LOGINNAME"] != null)
                {
                    // Convert.ToDecimal turns a missing session value into 0, so an absent party
                    // or premise id reaches the procedure as 0.
                    partyid = Convert.ToDecimal(Session["PartyId"]);
                    PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
                    // The two names are HTML-encoded before they are joined into InnerHtml,
                    // because the surrounding text carries literal markup entities.
                    if (Session["PARTYNAME"] != null && Session["PREMISESNAME"] != null)
                        lblUserName.InnerHtml = "Party Name : " + HttpUtility.HtmlEncode(Session["PARTYNAME"].ToString()) + " &nbsp; , &nbsp; Premises Name : " + HttpUtility.HtmlEncode(Session["PREMISESNAME"].ToString());
                    
                    BindValidateImages();

                }
            }

            if (Request.QueryString["url"] != null)
            {
                aside.Visible = false;
            }
        }


        private void BindValidateImages()
        {
            obj = new gstrcomp2Entities1(connection);

            // Only the first row is used. Each *_IsVerified flag is compared with 1, and any other
            // value, such as 0, hides the matching image.
            var PartyPremise = obj.usp_GetIsValidated(partyid, PremiseID).FirstOrDefault();
            if (PartyPremise.PARTY_IsVerified == 1)
            {
                img_Taxpayer.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Taxpayer.Visible = false;
            }

            if (PartyPremise.Premise_IsVerified == 1)
            {
                img_Principal.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Principal.Visible = false;
            }

            if (PartyPremise.Additional_IsVerified == 1)
            {
                img_Additional.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Additional.Visible = false;
            }

            if (PartyPremise.Goods_IsVerified == 1)
            {
                img_Goods.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Goods.Visible = false;
            }

            if (PartyPremise.Bank_IsVerified == 1)
            {
                img_Bank.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Bank.Visible = false;
            }
            if (PartyPremise.KMP0_IsVerified == 1)
            {
                img_Proprietor.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Proprietor.Visible = false;
            }
            if (PartyPremise.KMP1_IsVerified == 1)
            {
                img_Primary.Src = "images/fa-check-gray.png";
            }
            else
            {
                img_Primary.Visible = false;
            }
            if (PartyPremise.Verification_IsVerified == 1)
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
            // Abandoning the session clears LOGINNAME, PASSWORD and USERTYPE, so pages such as
            // Dashboard send the user back to login afterwards.
            Session.Abandon();
            Response.Redirect(Utility.GetPageUrl( "login"));
        }
      
     
    }
}
