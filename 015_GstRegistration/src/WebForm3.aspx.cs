/*
 * Backs a form page that edits the address, contact details, nature of possession, business
 * activities and proof document of the premise picked by Session["PartyId"] and
 * Session["PREMISEID"]. Page_PreInit builds the entity context and chooses a master page by user
 * type. Page_Load sends visitors without the login session values to the login page and, on first
 * load, fills the lists and then the stored premise values. On Next, Validate checks the posted
 * fields, then AddData copies them onto the PartyPremise row, stores any uploaded proof through
 * GetFilePath, replaces the active business-activity rows and refreshes the verification flags
 * through SetIsVerified. A "url" query string switches the page to a mode that marks missing
 * stored fields in red and goes to a different page after saving.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.Data.EntityClient;
using System.IO;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Text.RegularExpressions;
using Telerik.Web.UI;
namespace GstRegistration
{
    public partial class WebForm3 : System.Web.UI.Page
    {
        /// <summary>
        /// Entity context shared by every handler of this request; it is created in Page_PreInit on
        /// the connection below, so it is in place before Page_Load and the click handlers run.
        /// </summary>
        gstrcomp2Entities1 Entity;
        /// <summary>
        /// Assigned only in SetIsVerified, which creates a new instance on each call.
        /// </summary>
        Validation objValidation;
        /// <summary>
        /// Built from the connection string returned by Utility.getconstr() when the page object is
        /// constructed, which is once per request.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// MasterPageFile can only be set during PreInit or earlier, so the master is chosen here.
        /// Admin and employee users get the admin masters, any other user with a USERTYPE gets the
        /// main masters, and with no USERTYPE the master page is not changed here.
        /// Utility.IsDealerSite() selects the Iris variant of each pair.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            Entity = new gstrcomp2Entities1(connection);
            // The user type is compared in lower case, so "Admin" and "ADMIN" both take the admin
            // branch.
            if (Session["USERTYPE"] != null && (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee"))
            {
                if (Utility.IsDealerSite())
                    MasterPageFile = "~/adminIris.master";
                else
                    MasterPageFile = "~/admin.master";
            }
            else if (Session["USERTYPE"] != null)
            {
                if (Utility.IsDealerSite())
                    MasterPageFile = "~/mainIris.master";
                else
                    MasterPageFile = "~/main.master";
            }

        }
        /// <summary>
        /// The three session values checked here act as the login test; without any one of them the
        /// request is redirected to the login page and nothing is bound.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Event wiring is not kept between requests, so the ServerChange handler is attached
            // again on every load, postbacks included; it has to be attached before control events
            // are raised after Load, or a state change would not rebuild the district list.
            drp_state.ServerChange += new EventHandler(drp_state_ServerChange);
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    // Binding runs only on the first request; on postbacks the lists and fields
                    // keep their posted values. BindData comes last because it sets the selected
                    // values of lists filled by the two calls before it.
                    BindPossession();
                    BindBusinessActivity();
                    BindData();

                    // When Utility.IsVerified returns 1 for this party and premise, a startup
                    // script opens the client-side window once: f removes itself from the load
                    // event after its first run, so later partial postbacks do not open it again.
                    if (Utility.IsVerified(Convert.ToDecimal(Session["PartyId"]), Convert.ToDecimal(Session["PREMISEID"])) == 1)
                    {
                        string script = "<script language='javascript'>function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);</script>";
                        Page.ClientScript.RegisterStartupScript(GetType(), "radalert", script);
                    }
                }
                // A session flag "upload" equal to 1 hides the Next button, checked on every
                // request, postbacks included.
                if (Session["upload"] != null)
                {
                    if (Convert.ToInt32(Session["upload"]) == 1)
                    {
                        btnNext.Visible = false;
                    }
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }

        /// <summary>
        /// Fills the possession list from NatureofPossessions, adds the "Select" entry with value
        /// "0", then binds document types and the district list for the current state. Any
        /// exception here is caught and discarded, so a failure leaves the lists as far as they
        /// got.
        /// </summary>
        private void BindPossession()
        {
            try
            {
                decimal pid = Convert.ToDecimal(Session["PartyId"]);
                decimal ppid = Convert.ToDecimal(Session["PREMISEID"]);

                var b = Entity.PartyPremises.Where(p => p.PartyMasterID == pid && p.ID == ppid && p.Delflag == 0).FirstOrDefault();

                drp_Possession.DataTextField = "Name";
                drp_Possession.DataValueField = "Value";
                drp_Possession.DataSource = Entity.NatureofPossessions;
                drp_Possession.DataBind();
                // The placeholder value "0" is one of the values Check_PartyPremise treats as no
                // possession chosen.
                drp_Possession.Items.Insert(0, new ListItem("Select", "0"));
                BindDocType();
                BindDistrict(drp_state.Value, "Select");
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Rebuilds the document-type list with only the document types whose DocumentCategory is
        /// 3; the text shown is TypeOfDocument and the stored value is DocValue, which GetFilePath
        /// compares against its type codes.
        /// </summary>
        private void BindDocType()
        {
            try
            {
                drp_DocType.Items.Clear();
                var doc = (from p in Entity.DocumentTypes where p.DocumentCategory == 3 select p);
                drp_DocType.DataTextField = "TypeOfDocument";
                drp_DocType.DataValueField = "DocValue";
                drp_DocType.DataSource = doc;
                drp_DocType.DataBind();

                // Validate relies on this "0" placeholder value to detect that no document type
                // was picked before a file upload.
                drp_DocType.Items.Insert(0, new ListItem("Select", "0"));
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Binds the business-activity check boxes ordered by Name; exceptions are rethrown, so a
        /// failure here propagates out of Page_Load.
        /// </summary>
        private void BindBusinessActivity()
        {
            try
            {
                var bActivity = Entity.NatureofBusinessMasters.OrderBy(p => p.Name);
                chkNature.DataTextField = "Name";
                chkNature.DataValueField = "Value";
                chkNature.DataSource = bActivity;
                chkNature.DataBind();
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Loads the active premise row (Delflag 0) and its active business-activity rows for the
        /// session's party and premise, binds the state list, then copies the stored values into
        /// the form. All exceptions are swallowed, leaving whatever was bound before the failure.
        /// </summary>
        private void BindData()
        {
            try
            {
                decimal pid = Convert.ToDecimal(Session["PartyId"]);
                decimal ppid = Convert.ToDecimal(Session["PREMISEID"]);
                var b = Entity.PartyPremises.Where(p => p.PartyMasterID == pid && p.ID == ppid && p.Delflag == 0).FirstOrDefault();
                var lstNature = Entity.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == ppid && n.delflag == 0).ToList();

                // The state list is bound before any value is set so that setting drp_state.Value
                // below can select an existing item.
                drp_state.DataTextField = "State";
                drp_state.DataValueField = "StateCode";
                drp_state.DataSource = Entity.StateMas;
                drp_state.DataBind();

                if (b != null)
                {
                    txtBuilding.Value = b.BuildingNumber;
                    txtFloor.Value = b.FloorNumber;
                    txtPremise.Value = b.PremiseName;
                    txtRoad.Value = b.Street;
                    txtLocality.Value = b.Locality;

                    drp_Dis.Value = b.City;
                    drp_state.Value = b.StateCode.ToString();

                    // A PIN that is null or 0 is shown as an empty box rather than "0".
                    txtPin.Value = b.PIN == 0 || b.PIN == null ? "" : b.PIN.ToString();
                    txtOfficeEmail.Value = b.Email;
                    txtOfficeTel.Value = b.PhoneNo;
                    txtMobile.Value = b.Mobile;
                    txtOfficeFax.Value = b.FAXNo;
                    // Rebuilds the district list for the stored state and selects the stored city
                    // code; with no matching code GetSelectedIndex falls back to the "Select"
                    // placeholder.
                    BindDistrict(drp_state.Value, b.City);
                    if (!string.IsNullOrEmpty(b.DocumentPath))
                    {
                        dvFile.Visible = true;
                        lbl_DocName.Text = b.DocumentPath;
                        hlFile.NavigateUrl = "~/Document/PrincipalBusiness/" + b.DocumentPath;
                        // The link text drops a fixed prefix: for a stored name with no "/",
                        // LastIndexOf gives -1 and the substring starts at 19, which removes an
                        // 18-digit tick value and the underscore that GetFilePath puts in front of
                        // the uploaded name.
                        hlFile.Text = b.DocumentPath == null ? "" : b.DocumentPath.Substring(b.DocumentPath.LastIndexOf("/") + 20);
                    }
                    drp_Possession.Value = b.NatureofPossessionID.ToString();
                    drp_DocType.Value = b.TypeOfDocument;
                    // Ticks each check box whose value equals the NatureofBusinessId of any active
                    // row; the inner break stops at the first match for that box.
                    if (lstNature != null && lstNature.Count > 0)
                        foreach (ListItem li in chkNature.Items)
                            foreach (var p in lstNature)
                            {
                                if (li.Value == p.NatureofBusinessId)
                                {
                                    li.Selected = true;
                                    break;
                                }
                            }
                }
                // In the "url" mode the Next button becomes Save, Previous is hidden and the
                // stored record is checked for missing fields. Check_PartyPremise reads b
                // directly, so when no premise row was found the resulting exception lands in the
                // catch below.
                if (Request.QueryString["url"] != null)
                {
                    btnNext.Text = "Save";
                    btnPrevious.Visible = false;
                    Check_PartyPremise(b, lstNature);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Checks the stored PartyPremise record, not the posted form, and puts a red border on the
        /// control of every required field that is missing. Every check runs, so all missing fields
        /// are marked at once. Only when none is missing does it register CloseModal() through the
        /// ScriptManager, so the script is also sent on partial postbacks.
        /// </summary>
        private void Check_PartyPremise(PartyPremise Party, List<PartyPremiseNatureBusiness> lstNature)
        {
            bool Flag = true;
            if (Party.BuildingNumber == null || Party.BuildingNumber.Trim() == "")
            {
                txtBuilding.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.Street == null || Party.Street.Trim() == "")
            {
                txtRoad.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.Locality == null || Party.Locality.Trim() == "")
            {
                txtLocality.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            // A state code of "0" or "Select" counts as missing, as well as null or blank.
            if (Party.StateCode == null || Party.StateCode.Trim() == "" || Party.StateCode == "0" || Party.StateCode == "Select")
            {
                drp_state.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            // "0" and "Select" also count as no district; "Select" is the placeholder value
            // BindDistrict inserts.
            if (Party.City == null || Party.City.Trim() == "" || Party.City.Trim() == "0" || Party.City.Trim() == "Select")
            {
                drp_Dis.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }

            // A PIN of 0 is treated as missing, matching AddData, which stores 0 when the PIN box
            // is empty.
            if (Party.PIN == null || Party.PIN == 0)
            {
                txtPin.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.Email == null || Party.Email.Trim() == "")
            {
                txtOfficeEmail.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.Mobile == null || Party.Mobile.Trim() == "")
            {
                txtMobile.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.NatureofPossessionID == null || Party.NatureofPossessionID.Trim() == "" || Party.NatureofPossessionID.Trim() == "Select" || Party.NatureofPossessionID.Trim() == "0")
            {
                drp_Possession.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.TypeOfDocument == null || Party.TypeOfDocument.Trim() == "" || Party.TypeOfDocument.Trim() == "Select" || Party.TypeOfDocument.Trim() == "0")
            {
                drp_DocType.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }
            if (Party.DocumentPath == null || Party.DocumentPath.Trim() == "")
            {
                file_Proof.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }

            // At least one active business-activity row is required; an empty list marks the
            // check-box list.
            if (lstNature == null || lstNature.Count <= 0)
            {
                chkNature.Attributes.Add("style", "border:1px solid red;");
                Flag = false;
            }

            if (Flag)
                ScriptManager.RegisterStartupScript(this, GetType(), "close", "CloseModal();", true);
        }

        /// <summary>
        /// Returns the file name to store in DocumentPath: a new name when a file was uploaded and
        /// accepted, "" when it is rejected (with a message appended to error), or the previously
        /// stored name when nothing was uploaded. Accepted files go under
        /// ~/Document/PrincipalBusiness/ as the current tick count, "_" and the uploaded file name.
        /// </summary>
        private string GetFilePath(ref string error)
        {
            string filename = "";
            if (file_Proof.HasFile)
            {
                // PDFs are saved unchanged but must fit the byte limit of their document-type
                // group: 102400 bytes (100 KB), 204800 (200 KB), 512000 (500 KB) or 1048576 (1
                // MB). For example a 150 KB PDF passes with "RLAT" but fails with "TAXR". A type
                // code in none of the groups is rejected.
                if (Path.GetExtension(file_Proof.FileName).ToLower() == ".pdf")
                {
                    if (drp_DocType.Value == "TAXR" || drp_DocType.Value == "CMUK" || drp_DocType.Value == "ELCB" || drp_DocType.Value == "CNLR" || drp_DocType.Value == "OCGD" || drp_DocType.Value == "OCRD" || drp_DocType.Value == "PASB")
                    {
                        if (file_Proof.PostedFile.ContentLength <= 102400)
                        {
                            filename = DateTime.Now.Ticks.ToString() + "_" + GetUploadFileName();
                            file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + filename));
                            return filename;
                        }
                        else
                        {
                            error += "Document size must not be greater than 100KB";
                            return "";
                        }
                    }
                    else if (drp_DocType.Value == "RLAT")
                    {
                        if (file_Proof.PostedFile.ContentLength <= 204800)
                        {
                            filename = DateTime.Now.Ticks.ToString() + "_" + GetUploadFileName();
                            file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + filename));
                            return filename;
                        }
                        else
                        {
                            error += "Document size must not be greater than 200KB";
                            return "";
                        }
                    }
                    else if (drp_DocType.Value == "BANS")
                    {
                        if (file_Proof.PostedFile.ContentLength <= 512000)
                        {
                            filename = DateTime.Now.Ticks.ToString() + "_" + GetUploadFileName();
                            file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + filename));
                            return filename;
                        }
                        else
                        {
                            error += "Document size must not be greater than 500KB";
                            return "";
                        }
                    }
                    else if (drp_DocType.Value == "BLOS" || drp_DocType.Value == "MAAA" || drp_DocType.Value == "OTHD" || drp_DocType.Value == "OTSD" || drp_DocType.Value == "PARD" || drp_DocType.Value == "REGC")
                    {
                        if (file_Proof.PostedFile.ContentLength <= 1048576)
                        {
                            filename = DateTime.Now.Ticks.ToString() + "_" + GetUploadFileName();
                            file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + filename));
                            return filename;
                        }
                        else
                        {
                            error += "Document size must not be greater than 1MB";
                            return "";
                        }
                    }
                    else
                    {
                        error += "Document is not valid. Make sure you have selected the document type and file size is accordingly.";
                        return "";
                    }
                }
                else
                {
                    // Any other extension is treated as an image. Size is in KB to two places,
                    // e.g. 153600 bytes gives 150.00, which is over 100 and goes to the
                    // compression branch; files up to 100 KB are saved as they are whatever the
                    // document type.
                    decimal size = Math.Round(((decimal)file_Proof.PostedFile.ContentLength / 1024), 2);
                    if (size <= 100)
                    {
                        filename = DateTime.Now.Ticks.ToString() + "_" + GetUploadFileName();
                        file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + filename));
                        return (filename);
                    }
                    else
                    {
                        int scale = 40;
                        if (size > 5 && size <= 9)
                        {
                            scale = 10;
                        }
                        // The upload is first saved under a random GUID name, loaded, and
                        // re-encoded by Utility.SaveJpeg with the scale value into the final
                        // tick-prefixed name; the temporary copy is then deleted.
                        string uploadName = GetUploadFileName();
                        filename = DateTime.Now.Ticks.ToString() + "_" + uploadName;
                        string tempName = Guid.NewGuid().ToString("N") + Path.GetExtension(uploadName);
                        file_Proof.PostedFile.SaveAs(Server.MapPath("~/Document/PrincipalBusiness/" + tempName));
                        System.Drawing.Image img = System.Drawing.Image.FromFile(Server.MapPath("~/Document/PrincipalBusiness/") + tempName, true);
                        Utility.SaveJpeg(Server.MapPath("~/Document/PrincipalBusiness/" + filename), img, scale); //Function is defined in Utilty Class
                        // Image.FromFile keeps its source file locked until the image is disposed,
                        // so Dispose must come before File.Delete or the delete fails.
                        img.Dispose();
                        File.Delete(Server.MapPath("~/Document/PrincipalBusiness/" + tempName));
                        // The re-encoded file's size in whole KB (integer division) is then
                        // checked against the same document-type limits as PDFs; a type code
                        // outside these groups returns the new name without a size check.
                        long size1 = new System.IO.FileInfo(Server.MapPath("~/Document/PrincipalBusiness/" + filename)).Length / 1024;

                        if (drp_DocType.Value == "TAXR" || drp_DocType.Value == "CMUK" || drp_DocType.Value == "ELCB" || drp_DocType.Value == "CNLR" || drp_DocType.Value == "OCGD" || drp_DocType.Value == "OCRD" || drp_DocType.Value == "PASB")
                        {
                            if (size1 > 100)
                            {
                                error += "Document size must not be greater than 100KB";
                                return "";
                            }
                        }
                        else if (drp_DocType.Value == "RLAT")
                        {
                            if (size1 > 200)
                            {
                                error += "Document size must not be greater than 200KB";
                                return "";
                            }
                        }
                        else if (drp_DocType.Value == "BANS")
                        {
                            if (size1 > 500)
                            {
                                error += "Document size must not be greater than 500KB";
                                return "";
                            }
                        }
                        else if (drp_DocType.Value == "BLOS" || drp_DocType.Value == "MAAA" || drp_DocType.Value == "OTHD" || drp_DocType.Value == "OTSD" || drp_DocType.Value == "PARD" || drp_DocType.Value == "REGC")
                        {
                            if (size1 > 1024)
                            {
                                error += "Document size must not be greater than 1MB";
                                return "";
                            }
                        }
                        return (filename);
                    }
                }
            }
            // With no upload, the label set by BindData keeps the stored document name, so saving
            // without choosing a file keeps the existing document.
            return lbl_DocName.Text;
        }

        /// <summary>
        /// Keeps only the last path segment of the posted name, since some browsers send the full
        /// client path: "C:\docs\deed.pdf" becomes "C:/docs/deed.pdf" and then "deed.pdf".
        /// </summary>
        private string GetUploadFileName()
        {
            return Path.GetFileName(file_Proof.FileName.Replace('\\', '/').Split('/').Last());
        }

        /// <summary>
        /// Saves only when Validate passes; on failure Validate has already written the message to
        /// msg.
        /// </summary>
        protected void btnNext_Click(object sender, EventArgs e)
        {
            if (Validate())
            {
                AddData();
            }
        }

        /// <summary>
        /// Copies the form into the active premise row, storing trimmed text through
        /// Utility.RemoveWhiteSpace. When GetFilePath reports an error, only the message is shown
        /// and SaveChanges is not called here. Any exception, such as Convert.ToInt32 failing on a
        /// PIN that is not a number, is turned into the generic message in the catch.
        /// </summary>
        private void AddData()
        {
            try
            {
                decimal pid = Convert.ToDecimal(Session["PartyId"]);
                decimal ppid = Convert.ToDecimal(Session["PREMISEID"]);
                PartyPremise b = Entity.PartyPremises.Where(p => p.PartyMasterID == pid && p.ID == ppid && p.Delflag == 0).FirstOrDefault();
                if (b != null)
                {
                    b.BuildingNumber = Utility.RemoveWhiteSpace(txtBuilding.Value);
                    b.FloorNumber = Utility.RemoveWhiteSpace(txtFloor.Value);
                    b.PremiseName = Utility.RemoveWhiteSpace(txtPremise.Value);
                    b.Street = Utility.RemoveWhiteSpace(txtRoad.Value);
                    b.Locality = Utility.RemoveWhiteSpace(txtLocality.Value);
                    b.City = drp_Dis.Value;
                    b.StateCode = drp_state.Value;
                    // An empty PIN box is stored as 0, which Check_PartyPremise later treats as
                    // missing.
                    b.PIN = !string.IsNullOrEmpty(txtPin.Value) ? Convert.ToInt32(txtPin.Value) : 0;
                    b.Email = Utility.RemoveWhiteSpace(txtOfficeEmail.Value);
                    b.PhoneNo = Utility.RemoveWhiteSpace(txtOfficeTel.Value);
                    b.Mobile = Utility.RemoveWhiteSpace(txtMobile.Value);
                    b.FAXNo = Utility.RemoveWhiteSpace(txtOfficeFax.Value);
                    b.TypeOfDocument = drp_DocType.Value;
                    string error = string.Empty;
                    b.DocumentPath = GetFilePath(ref error);
                    // An empty possession value is stored as "0", the same value as the list
                    // placeholder.
                    b.NatureofPossessionID = string.IsNullOrEmpty(drp_Possession.Value) ? "0" : drp_Possession.Value;


                    var lstNature = Entity.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == ppid && n.delflag == 0).ToList();
                    if (error.Length > 0)
                    {
                        msg.InnerHtml = error;
                    }
                    else
                    {
                        if (lstNature != null)
                        {
                            // Existing active activity rows are marked deleted (delflag 1) before
                            // the new set is added, so the delflag 0 queries in BindData and
                            // Check_PartyPremise see only the current selection.
                            foreach (var item in lstNature)
                            {
                                item.delflag = 1;
                                Entity.SaveChanges();
                            }
                            // One new active row is added for each ticked box; they are written,
                            // together with the premise edits, by the SaveChanges after this
                            // block.
                            foreach (ListItem li in chkNature.Items)
                            {
                                if (li.Selected)
                                {
                                    PartyPremiseNatureBusiness objUserData = new PartyPremiseNatureBusiness();
                                    objUserData.NatureofBusinessId = li.Value;
                                    objUserData.PartyPremiseId = ppid;
                                    objUserData.delflag = 0;
                                    Entity.PartyPremiseNatureBusinesses.AddObject(objUserData);
                                }
                            }
                        }
                        Entity.SaveChanges();
                        // Runs after SaveChanges, so the premise and activity changes are already
                        // written when the Validation checks are called.
                        SetIsVerified(pid, ppid);
                        msg.InnerText = "";
                        if (Request.QueryString["url"] != null)
                        {
                            // In the "url" mode saving returns to pricipalbussiness.aspx with
                            // url=Validate; otherwise it moves on to AdditionalBusiness.aspx. Both
                            // go through an alert produced by Utility.AlertAndGo.
                            Page.ClientScript.RegisterStartupScript(GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "pricipalbussiness.aspx?url=Validate"), true);
                        }
                        else
                        {
                            Page.ClientScript.RegisterStartupScript(GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "AdditionalBusiness.aspx"), true);
                        }
                    }
                }
                else
                {
                    msg.InnerText = "Invalid request.";
                }

            }
            catch (Exception) { msg.InnerText = "Data could not be saved. Please check the entered details and try again."; }

        }
        /// <summary>
        /// Stops at the first failing check, writes its message to msg and returns false. Empty
        /// email, mobile and PIN boxes pass; only filled-in values are checked.
        /// </summary>
        private bool Validate()
        {
            if (txtOfficeEmail.Value.Trim() != "" && !isValidEmail(txtOfficeEmail.Value))
            {
                msg.InnerHtml = "Enter Correct Email Id";
                txtOfficeEmail.Focus();
                return false;
            }
            // Only the length is tested: a mobile number of fewer than 10 characters is rejected,
            // and 10 or more characters pass without a digit check.
            if (txtMobile.Value.Trim() != "" && txtMobile.Value.Trim().Length < 10)
            {
                msg.InnerHtml = "Enter Correct Mobile Number";
                txtMobile.Focus();
                return false;
            }
            // Likewise a PIN shorter than 6 characters is rejected; longer or non-numeric input
            // passes here and is handled by Convert.ToInt32 in AddData.
            if (txtPin.Value.Trim() != "" && txtPin.Value.Trim().Length < 6)
            {
                msg.InnerHtml = "Enter Correct Pin Code";
                txtPin.Focus();
                return false;
            }
            if (file_Proof.HasFile)
            {
                // Size in KB to two places: a 1,100,000-byte PDF gives 1074.22, which is over 1024
                // and is refused. Images have no size limit here because GetFilePath compresses
                // them.
                decimal size = Math.Round(((decimal)file_Proof.PostedFile.ContentLength / 1024), 2);
                string ext = Path.GetExtension(file_Proof.FileName);
                if (drp_DocType.Value == "0")
                {
                    msg.InnerHtml = "Select Document Type";
                    return false;
                }
                else if (size > 1024 && ext.ToLower() == ".pdf")
                {
                    msg.InnerHtml = "Maximum file size for upload is 1 MB";
                    return false;
                }
                else if (!((ext.ToLower() == ".pdf") || (ext.ToLower() == ".jpg") || (ext.ToLower() == ".jpeg")))
                {
                    msg.InnerHtml = "File with PDF or JPEG format is only allowed";
                    return false;
                }
            }
            return true;
        }
        public static bool isValidEmail(string inputEmail)
        {
            string strRegex = @"^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}" + @"\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))" + @"([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$";
            Regex re = new Regex(strRegex);
            if (re.IsMatch(inputEmail))
                return (true);
            else
                return (false);
        }
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("Taxpayer.aspx");
        }
        /// <summary>
        /// Runs on postbacks where the state select changed; it rebuilds the district list for the
        /// new state and selects the "Select" placeholder.
        /// </summary>
        public void drp_state_ServerChange(object sender, EventArgs e)
        {
            BindDistrict(drp_state.Value, "Select");
        }
        /// <summary>
        /// Clears and rebinds the district list from Utility.GetDistrict, always puts a "Select"
        /// entry with value "Select" at the top, and selects the item whose value equals selected.
        /// If GetDistrict returns null, the list holds only the placeholder.
        /// </summary>
        private void BindDistrict(string state, string selected = "")
        {
            try
            {
                drp_Dis.Items.Clear();
                DataSet DistrictData = Utility.GetDistrict(state);
                if (DistrictData != null)
                {
                    drp_Dis.DataSource = DistrictData;
                    drp_Dis.DataValueField = "DistrictCode";
                    drp_Dis.DataTextField = "DistrictName";
                    drp_Dis.DataBind();
                }
                drp_Dis.Items.Insert(0, new ListItem("Select", "Select"));
                drp_Dis.SelectedIndex = GetSelectedIndex(selected);
            }
            catch (Exception) { drp_Dis.Items.Insert(0, new ListItem("Select", "Select")); }
        }

        /// <summary>
        /// Linear search for the first item whose value equals selected; with no match, including
        /// the default "" argument, it returns 0, the placeholder's index.
        /// </summary>
        private int GetSelectedIndex(string selected)
        {
            int index = 0;
            for (int i = 0; i < drp_Dis.Items.Count; i++)
            {
                if (drp_Dis.Items[i].Value == selected)
                {
                    index = i;
                    break;
                }
            }
            return index;
        }

        /// <summary>
        /// Reloads the active premise row, stores the result of Validation.Check_PartyPremise in
        /// IsVerified and saves. It then sets IsValidated on the matching VerificationGSTs row, if
        /// one exists, from Check_Validated and saves again. The first SaveChanges writes
        /// IsVerified before Check_Validated runs.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid)
        {
            objValidation = new Validation();
            var partypremiseverified = Entity.PartyPremises.Where(party => party.PartyMasterID == partyid && party.ID == partypremiseid && party.Delflag == 0).FirstOrDefault();
            if (partypremiseverified != null)
            {
                partypremiseverified.IsVerified = objValidation.Check_PartyPremise(partyid, partypremiseid);
                Entity.SaveChanges();
                var verification = Entity.VerificationGSTs.Where(p => p.PartyMasterID == partyid && p.PremiseID == partypremiseid).FirstOrDefault();
                if (verification != null)
                {
                    verification.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                Entity.SaveChanges();
            }
        }
    }
}
