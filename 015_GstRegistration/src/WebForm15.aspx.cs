/*
 * Shows an admin grid of client premises and, for each row, a registration status: uploaded,
 * verified, or the percent of verification steps done. Page_PreInit picks the master page.
 * Page_Load restores login details from encrypted query values into session, or sends the user to
 * the login page, and on the first request binds the grid from Dashboard.Premises. As each row
 * binds, rg_party_ItemDataBound passes the row's client and premise keys to CheckUploaded,
 * CheckVarified and a series of entity queries, then styles the row's progress bar and status
 * text. The entity context obj is created on every load and shared by all these methods.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using System.Data.Objects;
using System.Data;
using System.Data.SqlClient;
using System.Data.EntityClient;
using Telerik.Web.UI;
namespace GstRegistration
{
    public partial class WebForm15 : System.Web.UI.Page
    {
        /// <summary>
        /// Entity context built in Page_Load over connection; every query on the page runs through
        /// it, so it must be set before bindgrid or row binding happen.
        /// </summary>
        gstrcomp2Entities1 obj;
        /// <summary>
        /// Built from Utility.getconstr when the page object is constructed, so each request gets
        /// its own connection.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// The master page can only be changed up to PreInit, so the choice is made here: dealer
        /// sites get adminIris.master, all others admin.master.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            if (Utility.IsDealerSite())
                MasterPageFile = "~/adminIris.master";
            else
                MasterPageFile = "~/admin.master";
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Encryption64 en = new Encryption64();


            obj = new gstrcomp2Entities1(connection);
            // Session values are replaced only when all five query values are present and
            // non-empty; if any one is missing or empty, the existing session is left as it is.
            if (Request["logid"] != null && Request["aaa"] != null && Request["uid"] != null && Request["ut"] != null && Request["cid"] != null)
            {
                if (Request["logid"] != "" && Request["aaa"] != "" && Request["uid"] != "" && Request["ut"] != "" && Request["cid"] != "")
                {
                    // Each value is decrypted with the same Encryption64 key before it is stored.
                    Session.Add("LOGINNAME", en.Decrypt(Request["logid"].ToString(), Utility.Encriptdecriptkey));
                    Session.Add("PASSWORD", en.Decrypt(Request["aaa"].ToString(), Utility.Encriptdecriptkey));
                    Session.Add("USERID", en.Decrypt(Request["uid"].ToString(), Utility.Encriptdecriptkey));
                    Session.Add("USERTYPE", en.Decrypt(Request["ut"].ToString(), Utility.Encriptdecriptkey));
                    Session.Add("CompanyID", en.Decrypt(Request["cid"].ToString(), Utility.Encriptdecriptkey));
                }
            }

            // USERID and CompanyID are not part of this check; a session lacking login name,
            // password or user type is sent to the login page, and the redirect ends the response
            // there.
            if (Session["LOGINNAME"] == null || Session["PASSWORD"] == null || Session["USERTYPE"] == null)
            {

                Response.Redirect(Utility.GetPageUrl("login"));
            }

            // Premises are loaded only on the first request; postbacks keep the grid's existing
            // contents and do not query them again.
            if (!IsPostBack)
            {
                bindgrid();
            }

        }

        /// <summary>Lists every client's premises with the client.</summary>
        private void bindgrid()
        {
            // Binding raises rg_party_ItemDataBound for each row, which relies on obj already
            // being set.
            rg_party.DataSource = Dashboard.Premises(obj);
            rg_party.DataBind();
        }

        protected void rg_party_NeedDataSource(object source, GridNeedDataSourceEventArgs e)
        {
        }
        void obj_SavingChanges(object sender, EventArgs e)
        {
            
           
        }

        protected void rg_party_ItemDataBound(object sender, GridItemEventArgs e)
        {
            // Any exception while styling a row is caught and dropped, so that row keeps whatever
            // was set before the failure and binding goes on with the next row.
            try
            {
                // Only data rows carry the client and premise keys; header, footer and other items
                // are skipped.
                if (e.Item is GridDataItem)
                {
                    int cnt = 0;
                   
                    decimal PartyID=0;
                    decimal PremiseID=0;
                    
                    
                    GridDataItem gr = (GridDataItem)e.Item;

                    // The grid's data keys ID and premiseid give the client and premise that every
                    // check below filters on.
                    PartyID = Convert.ToDecimal(gr.GetDataKeyValue("ID"));
                    PremiseID = Convert.ToDecimal(gr.GetDataKeyValue("premiseid"));

                    System.Web.UI.HtmlControls.HtmlGenericControl progressBar = e.Item.FindControl("img1") as System.Web.UI.HtmlControls.HtmlGenericControl;
                    e.Item.FindControl("EditButton1");
                    System.Web.UI.HtmlControls.HtmlGenericControl statusText = e.Item.FindControl("img") as System.Web.UI.HtmlControls.HtmlGenericControl;
                    ImageButton deleteButton = e.Item.FindControl("DeleteButton1") as ImageButton;
                    ImageButton btnupdate = e.Item.FindControl("btnupdatestatus") as ImageButton;
                  // Employees never see the delete button, whatever the status; the user type
                  // comes from session, which Page_Load has made sure is set.
                  if(Session["USERTYPE"].ToString()=="Employee")
                  { 
                    deleteButton.Visible = false;
                  }

                    // Checks run in order and stop at the first match: an uploaded registration
                    // wins over a verified one, and only when neither holds is the percentage
                    // computed.
                    if(CheckUploaded(PartyID,PremiseID)==1)
                    {
                        statusText.InnerHtml = "<center> " + "Uploaded" + " </center>";
                        progressBar.Style.Add(HtmlTextWriterStyle.Width, "100%");
                        statusText.Style.Add(HtmlTextWriterStyle.FontWeight, "bold");
                        statusText.Style.Add(HtmlTextWriterStyle.Color, "#04B404");
                        // Uploaded rows can't be deleted but get the update-status button instead.
                        deleteButton.Visible = false;
                        btnupdate.Visible = true;
                     
                    }
                    else if(CheckVarified(PartyID,PremiseID)==1)
                    {
                        statusText.InnerHtml = "<center>" + "Verified" + " </center>";
                        statusText.Style.Add(HtmlTextWriterStyle.FontWeight, "bold");
                        statusText.Style.Add(HtmlTextWriterStyle.Color, "#2E2EFE");
                    }
                    else
                    {
                        // The percentage starts at 2 and each passed check adds its share: client
                        // verified 20, then premise, bank accounts, goods and services,
                        // declaration and both KMP types 13 each, so all passing gives 2 + 20 + 6
                        // × 13 = 100. For example, a verified client and premise with nothing else
                        // gives 35%.
                        cnt = 2;
                        var varifyPPart = from prty in obj.PartyMasters
                                          where prty.ID == PartyID && prty.IsVerified == 1
                                          select prty;
                        if(varifyPPart.Count()>0)
                        {
                            cnt = cnt + 20;
                        }
                        var varifyPPrmse = from prty in obj.PartyPremises
                                           where prty.PartyMasterID == PartyID && prty.ID == PremiseID && prty.IsVerified == 1
                                           select prty;
                        if (varifyPPrmse.Count() > 0)
                        {
                            cnt = cnt + 13;
                        }

                        // Bank accounts add their 13 only when at least one exists and every one
                        // for this premise is verified; having none adds nothing.
                        var varifyPBank = from prty in obj.BankAccountDetails
                                          where (prty.PartyID == PartyID && prty.PartyPremiseID == PremiseID )
                                          select prty;
                        if(varifyPBank!=null)
                        {
                        if (varifyPBank.Count() > 0)
                        {
                            if (varifyPBank.Where(prty => prty.IsVerified == 1).Count() == varifyPBank.Count())
                            {
                                cnt = cnt + 13;
                            }
                        }
                        }
                        
                        // Goods and services rows follow the same rule: at least one row, and all
                        // of them verified.
                        var varifyPSr = from prty in obj.GoodsServiceMasters
                                        where (prty.PartyId == PartyID && prty.PartyPremiseId == PremiseID )
                                        select prty;

                        if(varifyPSr!=null)
                        { 
                        if (varifyPSr.Count() > 0)
                        {
                            if (varifyPSr.Where(prty => prty.IsVerified == 1).Count() == varifyPSr.Count())
                            {
                                cnt = cnt + 13;
                            }
                        }
                        }

                         // Unlike the lists above, a single verified declaration row is enough for
                         // its 13.
                         var verifiedDeclarations = from prty in obj.VerificationGSTs
                                        where (prty.PartyMasterID == PartyID && prty.PremiseID == PremiseID && prty.IsVerified==1)
                                        select prty;
                         if(verifiedDeclarations!=null)
                        { if (verifiedDeclarations.Count() > 0)
                        {
                                cnt = cnt + 13;
                         }
                         }

                        // KMP rows are split by KMPType 0 and 1 and scored separately under the
                        // all-verified rule, so a premise with only one type can reach at most
                        // 87%.
                        var varifyPDr = from prty in obj.KMPs
                                        where (prty.PartyMasterID == PartyID && prty.PremiseID == PremiseID && prty.KMPType==0)
                                        select prty;
                        if(varifyPDr!=null)
                        {
                        if (varifyPDr.Count() > 0)
                        {
                            if (varifyPDr.Where(prty => prty.IsVerified == 1).Count() == varifyPDr.Count())
                            {
                                cnt = cnt + 13;
                            }
                        }
                        }
                        var varifyPCr = from prty in obj.KMPs
                                           where (prty.PartyMasterID == PartyID && prty.PremiseID == PremiseID && prty.KMPType==1)
                                           select prty;
                                if (varifyPCr!=null)
                                {
                        if (varifyPCr.Count() > 0)
                        {
                            if (varifyPCr.Where(prty => prty.IsVerified == 1).Count() == varifyPCr.Count())
                            {
                                cnt = cnt + 13;
                            }
                        }
                                }


                        // The bar width and the status text both show cnt as a percent.
                        progressBar.Style.Add(HtmlTextWriterStyle.Width, cnt.ToString()+"%");
                        statusText.InnerHtml = "<center>"+ cnt.ToString() + "% Completed </center>";
                        progressBar.Style.Add(HtmlTextWriterStyle.BackgroundColor, "#FACC2E");
                        statusText.Style.Add(HtmlTextWriterStyle.FontWeight, "bold");
                        
                    }

                }

            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Returns the IsValidated flag of the first VerificationGSTs row for this client and
        /// premise as an int, or 0 when there is none; the row counts as verified only when this is
        /// 1.
        /// </summary>
        private int CheckVarified(decimal PartyID, decimal PremiseID)
        {
            int res = 0;
            var varifyRec = (from p in obj.VerificationGSTs
                                where p.PartyMasterID == PartyID && p.PremiseID == PremiseID
                                             select new
                                             {
                                                 IsValidated = p.IsValidated
                                             }).FirstOrDefault();

            if (varifyRec != null)
            {
                res = Convert.ToInt32(varifyRec.IsValidated);
            }

            return res;

        }
        //CheckUploaded 
        private int CheckUploaded(decimal PartyID, decimal PremiseID)
        {
            // Same pattern as CheckVarified, but over GSTPartyRegistreds: returns IsRegistered of
            // the first matching row, or 0 when no registration row exists.
            int res = 0;
            var varifyRec = (from p in obj.GSTPartyRegistreds
                             where p.PartyId == PartyID && p.PremiseId == PremiseID
                             select new
                             {
                                 IsRegistered = p.IsRegistered
                             }).FirstOrDefault();

            if (varifyRec != null)
            {
                res = Convert.ToInt32(varifyRec.IsRegistered);
            }

            return res;

        }

    }
}
