/*
 * Runs the page where a party records bank accounts and their supporting documents, keyed by the
 * party and premise IDs held in session. Page_PreInit picks the master page and opens the entity
 * context that every later query uses. On the first load the page fills the drop-downs, loads the
 * record named by lblBankDetailsId and binds the party's non-deleted accounts to a collapsible
 * grid. Saving validates the form, stores or re-encodes the uploaded document, writes the row and
 * then recomputes the verification flags. A "url" query string switches the page into a review
 * mode, where incomplete accounts are highlighted in the grid.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Services;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.Objects.DataClasses;
using System.Data.Objects;
using System.Net;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Telerik.Web.UI;
using System.Drawing;
using System.IO;

namespace GstRegistration
{
    public partial class WebForm8 : System.Web.UI.Page
    {
        /// <summary>
        /// Comma-separated IDs of accounts missing required data, built by Check_BankAccountDetail
        /// and read by gridBankDetails_ItemDataBound; it must be filled before the grid binds in
        /// the same request.
        /// </summary>
        string BankAcountID = "";
        /// <summary>
        /// Taken from session on every Page_Load; a missing session value converts to 0.
        /// </summary>
        decimal partyid, partypremiseid;
        Validation objValidation;

        /// <summary>
        /// Each page instance opens its own connection, which wraps the context created in
        /// Page_PreInit.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        gstrcomp2Entities1 ent;

        protected void Page_PreInit(Object sender, EventArgs e)
        {
            // The context is created here rather than in Page_Load, so it exists for every handler
            // that runs later in the lifecycle.
            ent = new gstrcomp2Entities1(connection);

            if (Session["USERTYPE"] != null)
            {
                // Admin and employee users get an admin master page and return early, so the
                // general assignment below is skipped; with no USERTYPE the page keeps its
                // declared master.
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    if (Utility.IsDealerSite())
                    {
                        this.MasterPageFile = "~/adminIris.master";
                        return;
                    }
                    else
                    {
                        this.MasterPageFile = "~/admin.master";
                        return;
                    }
                }
            }

            if (Session["USERTYPE"] != null)
            {
                if (Utility.IsDealerSite())
                {
                    this.MasterPageFile = "~/mainIris.master";
                }
                else
                {
                    this.MasterPageFile = "~/main.master";
                }
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            // These run before the login check, so even a request that is about to be redirected
            // converts the session IDs.
            partyid = Convert.ToDecimal(Session["PartyId"]);
            partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);

            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    // The drop-downs are bound before BindData so the stored AccountType and
                    // DocumentType values can be selected in them.
                    BindAccountType();
                    BindDocumentType();

                    BindData();
                    BindGrid_onPageLod();

                    // When the party and premise are already verified, a client startup script
                    // opens the RadWindow once after the client page loads, then removes its own
                    // load handler so a partial postback does not reopen it.
                    if (Utility.IsVerified(partyid,partypremiseid) == 1)
                    {
                        string script = "<script language='javascript'>" +
                           "function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);";
                        script += "</script>";
                        Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", script);
                    }

                }


                // An upload flag in session hides both save buttons on every request, postbacks
                // included.
                if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                {
                    btnAddNew.Visible = false;
                    btnSaveContinue.Visible = false;
                   
                }

            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }

        private void BindAccountType()
        {
            var obj = (from p in ent.AccountTypes
                       where p.IsActive == 1
                       select p);
            ddl_AccType.DataTextField = "TypeName";
            ddl_AccType.DataValueField = "AccountTypeCode";
            ddl_AccType.DataSource = obj;
            ddl_AccType.DataBind();
            // The "Select" placeholder at index 0 has value "0"; ValidateToNext treats
            // SelectedIndex 0 as "nothing chosen".
            ddl_AccType.Items.Insert(0, new ListItem("Select", "0"));
        }
        private void BindDocumentType()
        {
            // Only two document types of category 3 are offered; btnSave_Click branches on their
            // DocValue codes "BANS" and "PASB".
            var obj = (from p in ent.DocumentTypes
                       where (p.DocumentCategory == 3) && ((p.Id == 4) || (p.Id == 15))
                       select p);
            ddlDocumentType.DataTextField = "TypeOfDocument";
            ddlDocumentType.DataValueField = "DocValue";

            ddlDocumentType.DataSource = obj;
            ddlDocumentType.DataBind();

            ddlDocumentType.Items.Insert(0, new ListItem("Select", "0"));
        }

        private void BindData()
        {
            // An empty label gives ID 0, so a fresh page normally finds no record and leaves the
            // form blank.
            decimal BankDetailsID = string.IsNullOrEmpty(lblBankDetailsId.Text) ? 0 : Convert.ToDecimal(lblBankDetailsId.Text);
            BankAccountDetail objBankAccountDetail = (from p in ent.BankAccountDetails
                                                      where p.ID == BankDetailsID && p.delflag == 0
                                                      select p).FirstOrDefault();
            if (objBankAccountDetail != null)
            {

                txtAccNo.Value = objBankAccountDetail.AccountNumber;
                ddl_AccType.Value = objBankAccountDetail.AccountType;
                // The free-text type box starts disabled and is enabled only when the stored
                // account type is "Others".
                if (ddl_AccType.Value == "Others")
                {
                    txtOthersType.Attributes.Remove("disabled");
                    txtOthersType.Value = objBankAccountDetail.OthersType;
                }
                txtIFSCCode.Value = objBankAccountDetail.IFSCCode;
                txtBankName.Value = objBankAccountDetail.BankName;
                txtBankAddress.Value = objBankAccountDetail.BankAddress;
                ddlDocumentType.Value = objBankAccountDetail.DocumentType;
                if (!string.IsNullOrEmpty(objBankAccountDetail.DocumentPath))
                {
                    hlFile.NavigateUrl = "~/Document/BankAccountDetails/" + objBankAccountDetail.DocumentPath;
                    // Stored names have the form ticks_filename with no slash, so LastIndexOf
                    // returns -1 and the substring starts at index 19, dropping an 18-digit tick
                    // count and its underscore. For example, "638000000000000000_stmt.pdf" is
                    // shown as "stmt.pdf".
                    hlFile.Text = objBankAccountDetail.DocumentPath.Substring(objBankAccountDetail.DocumentPath.LastIndexOf("/") + 20);
                    dvFile.Visible = true;

                }
            }

            // The "url" query string puts the page in review mode: single Save button, no
            // navigation, and a completeness check of the existing accounts.
            if(Request.QueryString["url"] != null)
			{
                btnAddNew.Text = "Save";
                btnPrevious.Visible = false;
                btnSaveContinue.Visible = false;
                btnShowList.Visible = false;
                Check_BankAccountDetail();
			}
        }

        private void Check_BankAccountDetail()
        {
            // An account counts as incomplete when any of account number, type, IFSC, document
            // type or document path is null or blank; bank name and address are not checked.
            List<BankAccountDetail> lstAPB = (from APB in ent.BankAccountDetails where APB.PartyID == partyid && APB.PartyPremiseID == partypremiseid && APB.delflag == 0 select APB).ToList<BankAccountDetail>();
            if (lstAPB.Count > 0)
            {
                foreach (var item in lstAPB)
                {
                    if (item.AccountNumber == null || item.AccountNumber.Trim() == "" ||
                        item.AccountType == null || item.AccountType.Trim() == "" ||
                        item.IFSCCode == null || item.IFSCCode.Trim() == "" ||

                        item.DocumentType == null || item.DocumentType.Trim() == "" ||
                        item.DocumentPath == null || item.DocumentPath.Trim() == "")
                    {
                        BankAcountID += item.ID + ", ";
                    }
                }
                // The marker strips the trailing separator. IDs 3 and 7 give "3, 7, " then "3, 7,
                // *" then "3, 7"; with no incomplete IDs, "*" becomes "" through the second
                // Replace.
                BankAcountID = BankAcountID + "*";
                BankAcountID = BankAcountID.Replace(", *","");
                BankAcountID = BankAcountID.Replace("*","");
                if (BankAcountID.Trim() == "")
                {
                    // When every account is complete, the client-side CloseModal function is
                    // called to close the hosting dialog.
                    ScriptManager.RegisterStartupScript(this, GetType(), "close", "CloseModal();", true);
                }
                RadPanelBar1.ExpandMode = PanelBarExpandMode.SingleExpandedItem;
                RadPanelBar1.Items[0].Expanded = true;
                btnAddNew.Visible = false;
                btnSaveContinue.Visible = false;
                btnShowList.Visible = false;
                divBankDetails.Visible = false;
                btnPrevious.Text = "Back";
                // This bind raises ItemDataBound for each row, which colours the rows using the
                // BankAcountID value just built.
                gridBankDetails.DataSource = lstAPB;
                gridBankDetails.DataBind();
            }
            else
            {
                // When no account exists, the required inputs are outlined so the user sees what
                // must be filled before saving.
                txtAccNo.Attributes.Add("style", "border:1px solid red;");
                txtIFSCCode.Attributes.Add("style", "border:1px solid red;");
                ddl_AccType.Attributes.Add("style", "border:1px solid red;");
                ddlDocumentType.Attributes.Add("style", "border:1px solid red;");
                fluplddoc.Attributes.Add("style", "border:1px solid red;");
                btnAddNew.Visible = true;
                btnAddNew.Text = "Save";
            }
        }

        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            // The hidden form means the list view is showing, so "Back" restores the form view;
            // otherwise the button moves to the previous step in the sequence.
            if (divBankDetails.Visible == false)
            {
                RadPanelBar1.ExpandMode = PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;
                btnAddNew.Visible = true;
                btnSaveContinue.Visible = true;
                btnShowList.Visible = true;
                btnPrevious.Text = "Previous";
                divBankDetails.Visible = true;
            }
            else
            {
                Response.Redirect("GoodsServicessupplied.aspx");
            }
        }

        protected void btnShowList_Click(object sender, EventArgs e)
        {
            RadPanelBar1.ExpandMode = PanelBarExpandMode.SingleExpandedItem;
            RadPanelBar1.Items[0].Expanded = true;
            btnAddNew.Visible = false;
            btnSaveContinue.Visible = false;
            btnShowList.Visible = false;
            divBankDetails.Visible = false;
            btnPrevious.Text = "Back";
        }

        protected void btnBack_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/BankAccountDetail.aspx");
        }

        private void BindGrid_onPageLod()
        {
            var lstAPB = from p in ent.BankAccountDetails
                         where p.PartyID == partyid && p.PartyPremiseID == partypremiseid && p.delflag == 0
                         select p;
            int totcount = lstAPB.Count();

            // The panel header shows the record count. Binding here comes after BindData, so in
            // review mode the grid is rebound with the same rows and BankAcountID still set.
            RadPanelBar1.Items[0].Text = "Bank Account List - [ Total Record : " + totcount + " ] Click Here To Expand ";
            gridBankDetails.DataSource = lstAPB;
            gridBankDetails.DataBind();

        }

        protected void btnSave_Click(object sender, EventArgs e)
        {
            string error = string.Empty;
            bool IsEditMode = false;
            Button btn = (Button)sender;
            // The && chain short-circuits: nothing is validated while the list view is shown, and
            // Validate only runs, appending to error, after ValidateToNext has set error to empty
            // and returned true.
            if (divBankDetails.Visible == true && ValidateToNext(btn, out error) == true && Validate(ref error) == true)
            {
                decimal id = string.IsNullOrEmpty(lblBankDetailsId.Text) ? 0 : Convert.ToDecimal(lblBankDetailsId.Text);
                BankAccountDetail obj = null;
                if (id == 0)
                {
                    // New IDs are the current maximum ID plus one, counting soft-deleted rows too;
                    // an empty table gives ID 1. The incremented id is later passed to
                    // SetIsVerified.
                    if (ent.BankAccountDetails.Count() > 0)
                    {
                        id = (from r in ent.BankAccountDetails orderby r.ID descending select r).FirstOrDefault().ID;
                    }
                    obj = new BankAccountDetail();
                    obj.ID = ++id;
                }
                else
                {
                    IsEditMode = true;
                    obj = (from p in ent.BankAccountDetails where p.ID == id && p.delflag == 0 select p).FirstOrDefault();
                }
                obj.PartyID = partyid;
                obj.PartyPremiseID = partypremiseid;
                obj.AccountNumber = txtAccNo.Value;
                obj.AccountType = ddl_AccType.Value;
                obj.OthersType = txtOthersType.Value;
                obj.IFSCCode = txtIFSCCode.Value.ToUpper();
                obj.BankName = txtBankName.Value;
                obj.BankAddress = txtBankAddress.Value;
                obj.delflag = 0;


                string strMsg = string.Empty;
                string bankpath = string.Empty;

                // With no file chosen, DocumentPath is left untouched, so an edit keeps the
                // earlier document.
                if (fluplddoc.Value.Trim().Length > 0)
                {
                    string uploadName = Path.GetFileName(fluplddoc.Value.ToString());
                    if (Path.GetExtension(fluplddoc.Value).ToLower() == ".pdf")
                    {
                        // A PDF is saved as-is only when under the limit for its type; a size
                        // error here stops the save at the message check below.
                        if (ddlDocumentType.Value == "BANS")
                        {
                            if (fluplddoc.PostedFile.ContentLength <= 512000)
                            {
                                // Prefixing the tick count keeps repeated uploads of the same file
                                // name from overwriting each other.
                                bankpath = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                                fluplddoc.PostedFile.SaveAs(Server.MapPath("~/Document/BankAccountDetails/" + bankpath));
                            }
                            else
                            {
                                strMsg += "Bank Statement Document size must not be greater than 500KB";
                            }
                        }
                        else if (ddlDocumentType.Value == "PASB")
                        {
                            if (fluplddoc.PostedFile.ContentLength <= 102400)
                            {
                                bankpath = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                                fluplddoc.PostedFile.SaveAs(Server.MapPath("~/Document/BankAccountDetails/" + bankpath));
                            }
                            else
                            {
                                strMsg += "Passbook Document size must not be greater than 100KB";
                            }
                        }
                    }
                    else
                    {
                        // For non-PDF files (Validate allows only .jpg/.jpeg) the size is in KB to
                        // two decimals; for example 614400 bytes gives 600.00, which is over both
                        // limits and is re-encoded.
                        decimal size = Math.Round(((decimal)fluplddoc.PostedFile.ContentLength / (decimal)1024), 2);
                        if ((ddlDocumentType.Value == "BANS") && (size <= 500))
                        {
                            bankpath = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                            fluplddoc.PostedFile.SaveAs(Server.MapPath("~/Document/BankAccountDetails/" + bankpath));
                        }
                        else if ((ddlDocumentType.Value == "PASB") && (size <= 100))
                        {
                            bankpath = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                            fluplddoc.PostedFile.SaveAs(Server.MapPath("~/Document/BankAccountDetails/" + bankpath));
                        }
                        else
                        {
                            // The value passed to SaveJpeg drops from 40 to 10 for larger inputs:
                            // statements over 900 KB and passbooks of 250 KB or more.
                            int per = 40;
                            if (ddlDocumentType.Value == "BANS")
                            {
                                if (size > 900)
                                {
                                    per = 10;
                                }
                            }
                            else if ((ddlDocumentType.Value == "PASB") && (size >= 250))
                            {
                                per = 10;
                            }

                            bankpath = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                            // The raw upload is first written under its own name, re-encoded to
                            // the tick-prefixed name, and then deleted. The image is disposed
                            // first because Image.FromFile keeps the file open.
                            fluplddoc.PostedFile.SaveAs(Server.MapPath("~/Document/BankAccountDetails/" + uploadName));

                            System.Drawing.Image img = System.Drawing.Image.FromFile(Server.MapPath("~/Document/BankAccountDetails/") + uploadName, true);
                            Utility.SaveJpeg(Server.MapPath("~/Document/BankAccountDetails/" + bankpath), img, per);
                            img.Dispose();
                            File.Delete(Server.MapPath("~/Document/BankAccountDetails/") + uploadName);
                            // Integer division truncates, so a 500.9 KB result counts as 500 and
                            // passes the statement limit.
                            long newSize = (new FileInfo(Server.MapPath("~/Document/BankAccountDetails/" + bankpath)).Length / 1024);
                            if ((ddlDocumentType.Value == "BANS") && (newSize > 500))
                            {
                                strMsg += "Document size must not be greater than 500KB";
                            }
                            else if ((ddlDocumentType.Value == "PASB") && (newSize > 100))
                            {
                                strMsg += "Document size must not be greater than 100KB";
                            }
                        }

                    }

                    // Any size message ends the handler before the database is touched.
                    if (strMsg.Length > 0)
                    {
                        msg.InnerHtml = strMsg;
                        return;
                    }
                    obj.DocumentPath = bankpath;
                }

                // The document type is always overwritten from the drop-down, even when no new
                // file was uploaded.
                obj.DocumentType = ddlDocumentType.Value;

                if (!IsEditMode)
                {
                    ent.BankAccountDetails.AddObject(obj);
                }
                // The new row is added to the context only in create mode; in edit mode the
                // tracked entity fetched above carries the changes.
                ent.SaveChanges();

                // Runs after SaveChanges so the verification check sees the stored values.
                SetIsVerified(partyid, partypremiseid, id);

                msg.InnerText = "";
                // The button's CommandName picks the next page: SAVECONTINUE moves to the next
                // step, and AddNew reloads this page, keeping review mode when the "url" query
                // string is present.
                if (btn.CommandName == "SAVECONTINUE")
                {
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "ProprietorPartners.aspx"), true);
                }
                else if (btn.CommandName == "AddNew")
                {
                    if (Request.QueryString["url"] != null)
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "BankAccountDetail.aspx?url=Validate"), true);
                    }
                    else
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "BankAccountDetail.aspx"), true);
                    }
                }
            }
            else
            {
                msg.InnerHtml = error;
            }
        }

        /// <summary>
        /// Each failure adds its own HTML line to error, so every problem is reported at once.
        /// </summary>
        private bool Validate(ref string error)
        {
            bool valid = true;
            if ((ddl_AccType.Value == "Others") && (string.IsNullOrEmpty(txtOthersType.Value.Trim())))
            {
                valid = false;
                error += "Enter valid Other Account Type." + "<br/>";
            }

            // The 1 MB cap applies only to PDFs; images are instead resized in btnSave_Click.
            // Because of the else, a file that fails the cap is not also checked for its
            // extension.
            if ((fluplddoc.Value.Trim().Length > 0) && (fluplddoc.PostedFile.ContentLength > 1048576) && (Path.GetExtension(fluplddoc.Value).ToLower() == ".pdf"))
            {
                valid = false;
                error += "Document size must be less then 1MB.";
            }
            else if ((fluplddoc.Value.Trim().Length > 0) && (Path.GetExtension(fluplddoc.Value).ToLower() != ".pdf") && (Path.GetExtension(fluplddoc.Value).ToLower() != ".jpeg") && (Path.GetExtension(fluplddoc.Value).ToLower() != ".jpg"))
            {
                valid = false;
                error += "File extension must be .pdf/.jpeg.";
            }


            return valid;
        }

        private bool ValidateToNext(Button btn, out string error)
        {
            bool valid = false;
            error = string.Empty;

            // The form counts as filled if any single field or selection is present; this only
            // separates an empty form from a started one.
            if ((!string.IsNullOrEmpty(txtAccNo.Value.Trim())) || (!string.IsNullOrEmpty(txtIFSCCode.Value.Trim())) ||
                (ddl_AccType.SelectedIndex > 0) || (!string.IsNullOrEmpty(txtOthersType.Value.Trim())) || (!string.IsNullOrEmpty(txtBankName.Value.Trim())) ||
                (!string.IsNullOrEmpty(txtBankAddress.Value.Trim())) || (ddlDocumentType.SelectedIndex > 0) || (!string.IsNullOrEmpty(fluplddoc.Value.Trim())))
            {
                valid = true;
            }
            // With an empty form, Save and Continue skips saving and goes straight to the next
            // step; Response.Redirect with true ends the request here.
            if (valid == false && btn.CommandName == "SAVECONTINUE")
            {
                Response.Redirect("~/ProprietorPartners.aspx", true);
            }
            else if (valid == false && btn.CommandName == "AddNew")
            {
                error = "Valid data not found.";
            }
            return valid;
        }

        protected void gridPossession_ItemCommand(object sender, GridCommandEventArgs e)
        {
            Label lblId = (Label)e.Item.FindControl("lblId");
            // The row's ID is copied into the label, which BindData, btnSave_Click and DeleteData
            // read to choose their record; a later save then updates rather than inserts.
            lblBankDetailsId.Text = lblId.Text;
            if (e.CommandName == "EditRec")
            {
                BindData();
                RadPanelBar1.ExpandMode = PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;

                // In review mode only the Save button is shown again; otherwise the full
                // navigation set returns.
                if(Request.QueryString["url"] != null)
				{
                    btnAddNew.Visible = true;
				}
				else
				{
                    btnAddNew.Visible = true;
                    btnSaveContinue.Visible = true;
                    btnShowList.Visible = true;
                    btnPrevious.Text = "Previous";
				}
                divBankDetails.Visible = true;
            }
            if (e.CommandName == "DeleteRec")
            {
                DeleteData();
            }
        }

        private void DeleteData()
        {
            // Deletion is soft: delflag 1 hides the row from every query on this page, which all
            // filter on delflag 0.
            decimal BankDetailsId = string.IsNullOrEmpty(lblBankDetailsId.Text) ? 0 : Convert.ToDecimal(lblBankDetailsId.Text);
            BankAccountDetail obj = (from p in ent.BankAccountDetails where p.ID == BankDetailsId && p.delflag == 0 select p).FirstOrDefault();
            obj.delflag = 1;

            ent.SaveChanges();

            // Redirecting reloads the page, so the list and the review colours are rebuilt without
            // the deleted row.
            if (Request.QueryString["url"] != null)
            {
                Response.Redirect("~/BankAccountDetail.aspx?url=Validate");
            }
            else
            {
                Response.Redirect("BankAccountDetail.aspx");
            }
        }

        /// <summary>
        /// A static page method the client script can call; it returns the "n" and "b" fields of
        /// the first result joined by " ++++ ", or the exception text on any failure, so callers
        /// must tell the two apart.
        /// </summary>
        [WebMethod]
        public static string BankData(string ifsc)
        {
            try
            {
                WebClient client = new WebClient();
                dynamic dynObj = JsonConvert.DeserializeObject(client.DownloadString(System.Configuration.ConfigurationManager.AppSettings["GstPortal"] + "master/registration/ifsc/" + ifsc.ToUpper()));
                return dynObj.data[0].n + " ++++ " + dynObj.data[0].b;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        private void BindBankData(string ifsc)
        {
            try
            {
                // BindBankData puts "n" into the address box and "b" into the name box; any
                // failure, including an unknown code, shows one fixed message. The protocol is set
                // before DownloadString sends the request.
                WebClient client = new WebClient();
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                dynamic dynObj = JsonConvert.DeserializeObject(client.DownloadString(System.Configuration.ConfigurationManager.AppSettings["GstPortal"] + "master/registration/ifsc/" + ifsc.ToUpper()));
                txtBankAddress.Value = dynObj.data[0].n;
                txtBankName.Value = dynObj.data[0].b;
            }
            catch (Exception ex)
            {
                msg.InnerHtml = "Enter Correct IFSC Code";
            }
        }

        protected void btnGetAddress_Click(object sender, EventArgs e)
        {
            if (txtIFSCCode.Value.Trim() != string.Empty)
            {
                BindBankData(txtIFSCCode.Value);
            }
            else
            {
                msg.InnerHtml = "Enter IFSC Code";
            }
        }

        /// <summary>
        /// Splitting on ',' leaves leading spaces, which are trimmed before an exact string match;
        /// with "3, 7", only "3" and "7" match.
        /// </summary>
        private bool CheckID(string strID, string BankAcountID)
        {
            bool returnValue = false;

            foreach (var ID in BankAcountID.Split(','))
            {
                if (ID.Trim() == strID)
                {
                    returnValue = true;
                }
            }

            return returnValue;
        }

        protected void gridBankDetails_ItemDataBound(object sender, GridItemEventArgs e)
        {
            try
            {
                if (e.Item is GridDataItem)
                {
                    // Rows are coloured only in review mode: rows whose ID appears in BankAcountID
                    // get the first colour and the rest get the second. Any exception while
                    // colouring is ignored.
                    if (Request.QueryString["url"] != null)
                    {
                        string strID = "";
                        GridDataItem item = (GridDataItem)e.Item;
                        strID = ((Label)item.FindControl("lblId")).Text;
                        if (CheckID(strID, BankAcountID))
                            item.BackColor = ColorTranslator.FromHtml("#ffcccc");
                        else
                            item.BackColor = ColorTranslator.FromHtml("#ebfaeb");
                    }

                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Recomputes this account's IsVerified flag and then the premise-level IsValidated flag.
        /// The account is saved first so Check_Validated can read the new flag; if the account is
        /// not found, neither flag changes.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid, decimal BankAccoutID)
        {
            objValidation = new Validation();
            BankAccountDetail objPBD = (from APB in ent.BankAccountDetails where APB.PartyID == partyid && 
                                        APB.PartyPremiseID == partypremiseid && APB.ID == BankAccoutID && APB.delflag == 0 select APB).FirstOrDefault();
            if (objPBD != null)
            {
                objPBD.IsVerified = objValidation.Check_BankAccountDetail(partyid, partypremiseid, BankAccoutID);
                ent.SaveChanges();

                VerificationGST objValidated = (from p in ent.VerificationGSTs
                                                   where p.PartyMasterID == partyid && p.PremiseID == partypremiseid
                                                   select p).FirstOrDefault();
                if (objValidated != null)
                {
                    objValidated.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                ent.SaveChanges();
            }

        }
    }
}
