/*
 * Code-behind for the page where a party's proprietor or partners are entered: each person is
 * stored as a KMP row with KMPType 0 and one DocumentMaster row for the profile image, scoped to
 * the party and premise ids held in session. Page_PreInit picks the master page, and Page_Load
 * checks the login session and binds the state, district and grid controls. The Add and Next
 * buttons run Validate, then AddData or UpdateData, depending on whether lbl_KMPID holds a record
 * id; grid commands fill that label for editing or soft-delete. A "url" query string switches the
 * page into a review mode, where Check_ProprietorAllPartners lists incomplete rows and
 * RadGrid1_ItemDataBound colours them. Every save ends in SetIsVerified, which recomputes the
 * verification flags.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data;
using System.Data.EntityClient;
using System.Data.SqlClient;
using System.Text.RegularExpressions;
using System.IO;

namespace GstRegistration
{
    public partial class WebForm9 : System.Web.UI.Page
    {
        /// <summary>
        /// Both ids are reloaded from session on every Page_Load and are read by CheckPanCard,
        /// CheckPanCardAuthoorized and Check_ProprietorAllPartners; several methods declare locals
        /// of the same name that hide these fields.
        /// </summary>
        private decimal partyid;
        private decimal partypremiseid;
        /// <summary>
        /// Comma-separated ids of incomplete proprietor/partner rows, filled only by
        /// Check_ProprietorAllPartners and read by RadGrid1_ItemDataBound. A page instance lives
        /// for one request, so the list is empty in any request where that method did not run.
        /// </summary>
        private string ProprietorPartnersID = "";
        /// <summary>
        /// Created in Page_PreInit over the connection below; SetIsVerified replaces it with a
        /// fresh context, and every later query in that request uses the new one.
        /// </summary>
        gstrcomp2Entities1 Entity;
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        Validation objValidation;
        /// <summary>
        /// The master page may only be set while PreInit runs. Admin and employee users (compared
        /// in lower case) get the admin masters, any other logged-in user type gets the main
        /// masters, and with no USERTYPE in session the markup's own master is kept.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            Entity = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null && (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee"))
            {
                if (Utility.IsDealerSite())
                {
                    this.MasterPageFile = "~/adminIris.master";
                }
                else
                {
                    this.MasterPageFile = "~/admin.master";
                }
            }
            else
            {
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
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            // Event handlers are not kept across requests, so the state list's change handler is
            // attached on every load; postback change events are raised after Load, so it still
            // fires on the same request.
            drp_state.ServerChange += new EventHandler(drp_state_ServerChange);
            // Convert.ToDecimal returns 0 for a null object, so a missing session key gives id 0
            // rather than an exception.
            partyid = Convert.ToDecimal(Session["PartyId"]);
            partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            // All three login keys must be in session; otherwise the user is sent to the login
            // page and nothing is bound.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                // Lists and grid are bound only on the first request; on postbacks the controls
                // keep their values through view state.
                if (!IsPostBack)
                {
                    BindData();
                    BindGrid_onPageLod();
                    if (Utility.IsVerified(partyid, partypremiseid) == 1)
                    {
                        // The startup function detaches itself after its first run, so the window
                        // opens once per full page load even if the client application fires load
                        // again.
                        string myscript = @"<script language='javascript'>function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);</script>";
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", myscript, false);
                    }
                }
                // The upload flag hides the add and next buttons on every request, postbacks
                // included, because this check sits outside the IsPostBack block.
                if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                {
                    btnAdd.Visible = false;
                    btnNext.Visible = false;
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        /// <summary>
        /// Lists the active (delflag 0) proprietor/partner rows of the session's party and premise
        /// in the grid and shows their count in the panel header.
        /// </summary>
        private void BindGrid_onPageLod()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

            var Results = (from p in Entity.KMPs where p.KMPType == 0 && p.PartyMasterID == partyid && p.PremiseID == PremiseID && p.delflag == 0 select p);

            RadPanelBar1.Items[0].Text = "Proprietor / All Partners List - [ Total Record : " + Results.Count() + " ] Click Here To Expand ";
            // Only a non-empty result clears the edit labels and rebinds the grid; with zero rows
            // the grid is not rebound and lbl_KMPID keeps whatever id it held.
            if (Results.Count() > 0)
            {
                // Clearing lbl_KMPID puts the next Save back into add mode, and clearing
                // lbl_ImagePath stops a later save from reusing the old image name.
                lbl_KMPID.Text = string.Empty;
                lbl_ImagePath.Text = string.Empty;
                msg.InnerHtml = string.Empty;
                RadGrid1.DataSource = Results;
                RadGrid1.DataBind();
            }


        }
        /// <summary>
        /// Changing the state reloads the district list for the new state with the placeholder
        /// selected.
        /// </summary>
        public void drp_state_ServerChange(object sender, EventArgs e)
        {
            BindDistrict(drp_state.Value, "Select");
        }

        /// <summary>
        /// Rebuilds the district list for a state code, always placing a "Select" placeholder at
        /// index 0, then selects the item whose value equals the selected argument.
        /// </summary>
        private void BindDistrict(string state, string selected = "")
        {
            try
            {
                drp_Dis.Items.Clear();
                DataSet ds = Utility.GetDistrict(state);
                if (ds != null)
                {
                    drp_Dis.DataSource = ds;
                    drp_Dis.DataValueField = "DistrictCode";
                    drp_Dis.DataTextField = "DistrictName";
                    drp_Dis.DataBind();
                }
                // The placeholder is inserted after DataBind, because DataBind would otherwise
                // replace the list's items and remove it.
                drp_Dis.Items.Insert(0, new ListItem("Select", "Select"));
                drp_Dis.SelectedIndex = GetSelectedIndex(selected);
            }
            catch (Exception ex)
            {
                // If loading districts throws, the list is left with only the placeholder.
                drp_Dis.Items.Insert(0, new ListItem("Select", "Select"));
            }
        }
        /// <summary>
        /// Returns the index of the first item whose value equals the argument, or 0 (the
        /// placeholder) when none does. Example: items "Select", "D1", "D2" with "D2" returns 2;
        /// with "X" returns 0.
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
        /// Binds the state list from StateMas, then districts for whichever state is selected after
        /// binding. A "url" query string turns on review mode, which hides the navigation buttons
        /// and checks the saved rows.
        /// </summary>
        private void BindData()
        {
            drp_state.DataTextField = "State";
            drp_state.DataValueField = "StateCode";
            drp_state.DataSource = Entity.StateMas;
            drp_state.DataBind();
            BindDistrict(drp_state.Value, "Select");
            if (Request.QueryString["url"] != null)
            {
                btnAdd.Text = "Save";
                btnNext.Visible = false;
                btnPrevious.Visible = false;
                btnShowList.Visible = false;
                btnAdd.Visible = false;
                Check_ProprietorAllPartners();
            }
        }
        /// <summary>
        /// Review mode: checks each active proprietor/partner row for completeness and builds
        /// ProprietorPartnersID from the incomplete ones before binding the grid, so
        /// RadGrid1_ItemDataBound can colour the rows while they bind.
        /// </summary>
        private void Check_ProprietorAllPartners()
        {
            var lstKMP = Entity.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == partypremiseid && kmp.KMPType == 0 && kmp.delflag == 0).ToList();
            if (lstKMP.Count > 0)
            {

                foreach (var objKMPP in lstKMP)
                {
                    // The image is taken from the first non-deleted document row linked to this
                    // person; with no such row the person counts as incomplete.
                    var objDoc = Entity.DocumentMasters.Where(doc => doc.kmpid == objKMPP.ID && doc.delflag == 0).FirstOrDefault();
                    // A row is complete only if all three nested tests pass: first name, father's
                    // first name, a nonzero date of birth and mobile here; PAN in the next test;
                    // and designation, flat, road, village, pin, a state other than "0", a
                    // district other than "Select" and an image name in the last.
                    if (objKMPP.FirstName != null && objKMPP.FirstName.Trim() != "" && objKMPP.FatherFirstName != null && objKMPP.FatherFirstName.Trim() != ""
                        && objKMPP.dob != null && objKMPP.dob != 0 && objKMPP.mobno != null && objKMPP.mobno.Trim() != "")
                    {
                        // PAN is required only when nationality converts to 1; any other value
                        // waives it.
                        if (Convert.ToInt32(objKMPP.nationality) != 1 || (objKMPP.PAN != null && objKMPP.PAN.Trim() != ""))
                        {
                            if (objKMPP.desig != null && objKMPP.desig.Trim() != "" && objKMPP.flatno != null && objKMPP.flatno.Trim() != "" &&
                                objKMPP.roadno != null && objKMPP.roadno.Trim() != "" && objKMPP.village != null && objKMPP.village.Trim() != "" &&
                                objKMPP.pinno != null && objKMPP.pinno != 0 && objKMPP.statecode != null && objKMPP.statecode.Trim() != "" && objKMPP.statecode != "0" &&
                                objKMPP.city != null && objKMPP.city.Trim() != "" && objKMPP.city != "Select"
                                && objDoc != null && objDoc.imagefl != null && objDoc.imagefl.Trim() != "")
                            {
                                // Complete rows skip the append below, so only incomplete rows
                                // reach it.
                                continue;
                            }
                        }
                    }
                    // Each incomplete id is appended with a trailing ", ". Example: ids 4 and 7
                    // incomplete give "4, 7, ".
                    ProprietorPartnersID = ProprietorPartnersID + objKMPP.ID + ", ";
                }
                // Adding "*" and then removing ", *" strips the trailing separator: "4, 7, "
                // becomes "4, 7, *" and then "4, 7". With no incomplete rows, "" becomes "*" and
                // then "", which the next test detects.
                ProprietorPartnersID = ProprietorPartnersID + "*";
                ProprietorPartnersID = ProprietorPartnersID.Replace(", *", "");
                ProprietorPartnersID = ProprietorPartnersID.Replace("*", "");
                if (ProprietorPartnersID.Trim() == "")
                {
                    // Every row complete: the client modal is closed by script.
                    ScriptManager.RegisterStartupScript(this.Page, this.GetType(), "close", "CloseModal();", true);
                }
                // Shows only the expanded list; the entry form and the add/next/list buttons are
                // hidden, and Previous becomes Back so btnPrevious_Click can restore the form.
                RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.SingleExpandedItem;
                RadPanelBar1.Items[0].Expanded = true;
                btnAdd.Visible = false;
                btnNext.Visible = false;
                btnShowList.Visible = false;
                btnPrevious.Text = "Back";
                div_Add.Visible = false;


                RadGrid1.DataSource = lstKMP;
                RadGrid1.DataBind();
            }
            else
            {
                // No proprietor or partner saved yet: the required fields are outlined in red and
                // a Save button is shown so the first record can be entered in review mode.
                txt_FirstName.Attributes.Add("style", "border:1px solid red;");
                txt_FH_FN.Attributes.Add("style", "border:1px solid red;");
                txt_DOB.Attributes.Add("style", "border:1px solid red;");
                txt_Mobile.Attributes.Add("style", "border:1px solid red;");
                txt_Designation.Attributes.Add("style", "border:1px solid red;");
                txt_PAN.Attributes.Add("style", "border:1px solid red;");
                txt_Flat.Attributes.Add("style", "border:1px solid red;");
                txt_Road.Attributes.Add("style", "border:1px solid red;");
                txt_Village.Attributes.Add("style", "border:1px solid red;");
                txt_Pincode.Attributes.Add("style", "border:1px solid red;");
                drp_state.Attributes.Add("style", "border:1px solid red;");
                drp_Dis.Attributes.Add("style", "border:1px solid red;");
                div_image.Attributes.Add("style", "border:1px solid red;");
                txt_Aadhar.Attributes.Add("style", "border:1px solid red;");

                btnAdd.Visible = true;
                btnAdd.Text = "Save";
            }
        }
        /// <summary>
        /// In list view (form hidden) this restores the form and buttons; when the form is already
        /// visible it leaves for BankAccountDetail.aspx.
        /// </summary>
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            msg.InnerText = string.Empty;
            if (div_Add.Visible == false)
            {
                RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;
                btnAdd.Visible = true;
                btnNext.Visible = true;
                btnShowList.Visible = true;
                btnPrevious.Text = "Previous";
                div_Add.Visible = true;
            }
            else
            {
                Response.Redirect("BankAccountDetail.aspx");
            }
        }
        protected void btnNext_Click(object sender, EventArgs e)
        {
            // Passing 1 makes Validate gate the PAN checks on CheckData, lets AddData treat an
            // all-blank form as "move on", and sends a successful save to PrimaryAuthorized.aspx.
            int i = 1;

            if (Validate(i) == true)
            {
                // An empty lbl_KMPID means a new record; RadGrid1_ItemCommand fills it when a row
                // is chosen for editing.
                if (lbl_KMPID.Text.Trim() == "")
                {
                    AddData(i);
                }
                else
                {
                    UpdateData(i);
                }
                BindGrid_onPageLod();
            }
        }
        /// <summary>
        /// Next KMP id as the current highest id plus one, or 1 for an empty table. Example:
        /// highest id 12 gives 13. Each call queries the database, so a call after SaveChanges sees
        /// the row just inserted.
        /// </summary>
        private decimal GetId()
        {
            decimal intId = 0;
            if (Entity.KMPs.Count() > 0)
            {
                intId = Entity.KMPs.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                intId = intId + 1;
            }
            else
            {
                intId = 1;
            }
            return intId;
        }
        /// <summary>
        /// Same scheme for DocumentMaster ids: highest id plus one, or 1 when the table is empty.
        /// </summary>
        private decimal GetDocId()
        {
            decimal intId = 0;
            if (Entity.DocumentMasters.Count() > 0)
            {
                intId = Entity.DocumentMasters.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                intId = intId + 1;
            }
            else
            {
                intId = 1;
            }
            return intId;
        }
        /// <summary>
        /// Inserts the form as a new proprietor/partner row (KMPType 0) with its document row, and
        /// when the person is an authorized signatory also a second copy with KMPType 1 and its own
        /// document row. Then it shows a success message and moves to the next page or reloads this
        /// one.
        /// </summary>
        private void AddData(int i)
        {
            KMP objKMP;
            try
            {
                // This test matches an entirely blank form with no file (the same test as
                // CheckData). With i == 1 the user moves on without saving; with i == 0 an error
                // is shown and nothing is inserted.
                if (txt_FirstName.Value.Trim() == string.Empty && txt_MiddleName.Value.Trim() == string.Empty && txt_LastName.Value.Trim() == string.Empty
                    && txt_FH_FN.Value.Trim() == string.Empty && txt_FH_MN.Value.Trim() == string.Empty && txt_FH_LN.Value.Trim() == string.Empty
                    && txt_DOB.Value.Trim() == string.Empty && txt_Mobile.Value.Trim() == string.Empty && txt_Email.Value.Trim() == string.Empty 
                    && txt_Telephone.Value.Trim() == string.Empty
                    && txt_Designation.Value.Trim() == string.Empty && txt_PAN.Value.Trim() == string.Empty && txt_Passport.Value.Trim() == string.Empty
                    && txt_Aadhar.Value.Trim() == string.Empty
                    && txt_Designation.Value.Trim() == string.Empty && txt_PAN.Value.Trim() == string.Empty
                    && txt_Floor.Value.Trim() == string.Empty && txt_Floor.Value.Trim() == string.Empty
                    && txt_Building.Value.Trim() == string.Empty && txt_Road.Value.Trim() == string.Empty && txt_Village.Value.Trim() == string.Empty
                    && drp_Dis.Value == "Select" && drp_state.Value == "0" && txt_Pincode.Value.Trim() == string.Empty && !FileUpload1.HasFile)
                {
                    if (i == 1)
                    {
                        Response.Redirect("PrimaryAuthorized.aspx");
                    }
                    else
                    {
                        msg.InnerText = "Enter Valid Data";
                        return;
                    }
                }
                // The object is only built here; it is not added to the context until the image
                // step below succeeds.
                objKMP = new KMP();
                DocumentMaster objDoc = new DocumentMaster();
                decimal intPartyid = Convert.ToDecimal(Session["PartyId"]);
                decimal intPremiseid = Convert.ToDecimal(Session["PREMISEID"]);
                // Ids are assigned by hand, so the document row can point at the person (kmpid)
                // before either row is saved.
                decimal intId = GetId();
                decimal docId = GetDocId();
                objKMP.ID = intId;
                objKMP.PartyMasterID = intPartyid;
                objKMP.PremiseID = intPremiseid;
                // New rows always start with IsPrimary 0 and IsActive 0.
                objKMP.IsPrimary = 0;
                objKMP.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value.Trim());
                objKMP.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value.Trim());
                objKMP.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value.Trim());
                // Stored as 1 for "Yes" and 0 otherwise; the edit command maps it back onto the
                // two radio buttons.
                objKMP.IsAuthrorizedSignatory = rdo_Authorized_Yes.Checked == true ? 1 : 0;
                objKMP.IsActive = 0;
                objKMP.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value.Trim());
                objKMP.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value.Trim());
                objKMP.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value.Trim());
                objKMP.dob = GetDOB();
                objKMP.gender = GetGender();
                objKMP.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value.Trim());
                objKMP.email = Utility.RemoveWhiteSpace(txt_Email.Value.Trim());
                objKMP.desig = Utility.RemoveWhiteSpace(txt_Designation.Value.Trim());
                objKMP.Din= Utility.RemoveWhiteSpace(txt_DIN.Value);
                objKMP.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value.Trim());
                objKMP.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value.Trim());
                objKMP.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value.Trim());
                objKMP.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value.Trim());
                objKMP.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);
                objKMP.village = Utility.RemoveWhiteSpace(txt_Village.Value);
                objKMP.city = drp_Dis.Value;
                objKMP.statecode = drp_state.Value;
                // A blank pin is stored as 0, which the completeness check treats as missing;
                // non-numeric text makes Convert.ToInt32 throw, and the catch below shows the
                // "could not be saved" message.
                objKMP.pinno = (txt_Pincode.Value.ToString().Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.ToString().Trim()));
                objKMP.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                objKMP.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                objKMP.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                objKMP.nationality = GetNationality();
                // KMPType 0 marks a proprietor/partner row; the grid, completeness check and
                // delete only look at type 0.
                objKMP.KMPType = 0;
                objKMP.delflag = 0;

                objDoc.ID = docId;
                objDoc.kmpid = intId;
                objDoc.delflag = 0;

                string error = string.Empty;
                // The image is resolved before anything is added to the context, so a size error
                // returns without inserting either row.
                objDoc.imagefl = GetImagePath(ref error);
                if (error.Length > 0)
                {
                    msg.InnerHtml = error;
                    return;
                }

                Entity.KMPs.AddObject(objKMP);
                Entity.DocumentMasters.AddObject(objDoc);
                // A single SaveChanges inserts the person and the document row together.
                Entity.SaveChanges();

                // Recomputes this row's verification flag and the party's GST validation after the
                // insert.
                SetIsVerified(intPartyid, intPremiseid, intId);


                // An authorized signatory is stored a second time as a separate KMPType 1 row with
                // fresh ids, copying the same form values.
                if (rdo_Authorized_Yes.Checked == true)
                {
                    objKMP = new KMP();
                    objDoc = new DocumentMaster();
                    // New ids are fetched after the first save, so they follow the rows just
                    // inserted.
                    intId = GetId();
                    docId = GetDocId();
                    objKMP.ID = intId;
                    objKMP.PartyMasterID = intPartyid;
                    objKMP.PremiseID = intPremiseid;
                    objKMP.IsPrimary = 0;
                    objKMP.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value.Trim());
                    objKMP.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value.Trim());
                    objKMP.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value.Trim());
                    objKMP.IsAuthrorizedSignatory = rdo_Authorized_Yes.Checked == true ? 1 : 0;
                    objKMP.IsActive = 0;
                    objKMP.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value.Trim());
                    objKMP.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value.Trim());
                    objKMP.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value.Trim());
                    objKMP.dob = GetDOB();
                    objKMP.gender = GetGender();
                    objKMP.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value.Trim());
                    objKMP.email = Utility.RemoveWhiteSpace(txt_Email.Value.Trim());
                    objKMP.desig = Utility.RemoveWhiteSpace(txt_Designation.Value.Trim());
                    objKMP.Din=Utility.RemoveWhiteSpace(txt_DIN.Value);
                    objKMP.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value.Trim());
                    objKMP.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value.Trim());
                    objKMP.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value.Trim());
                    objKMP.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value.Trim());
                    objKMP.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);
                    objKMP.village = Utility.RemoveWhiteSpace(txt_Village.Value);
                    objKMP.city = drp_Dis.Value;
                    objKMP.statecode = drp_state.Value;
                    objKMP.pinno = (txt_Pincode.Value.ToString().Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.ToString().Trim()));
                    objKMP.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                    objKMP.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                    objKMP.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                    objKMP.nationality = GetNationality();
                    objKMP.KMPType = 1;
                    objKMP.delflag = 0;


                    objDoc.ID = docId;
                    objDoc.kmpid = intId;
                    objDoc.delflag = 0;
                    string error1 = string.Empty;
                    // GetImagePath runs again, so an uploaded file is written a second time under
                    // a new tick-based name, and each row points at its own file.
                    objDoc.imagefl = GetImagePath(ref error1);
                    if (error1.Length > 0)
                    {
                        msg.InnerHtml = error1;
                        // Returning here leaves the type-0 row saved above in the database.
                        return;
                    }

                    Entity.KMPs.AddObject(objKMP);
                    Entity.DocumentMasters.AddObject(objDoc);
                    Entity.SaveChanges();

                    SetIsVerified(intPartyid, intPremiseid, intId);
                }
                msg.InnerText = "";
                // With i == 1 (Next) the alert leads to PrimaryAuthorized.aspx; with i == 0 (Add)
                // it reloads this page.
                if (i == 1)
                {
                    ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "PrimaryAuthorized.aspx"), true);
                }
                else
                {
                    ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "ProprietorPartners.aspx"), true);
                }
            }
            catch (Exception)
            {
                // Any exception from parsing, image handling or saving ends here with a generic
                // message.
                msg.InnerText = "Data could not be saved. Please check the entered details.";
            }
        }
        private void CheckFormData(int i)
        {
        }

        /// <summary>
        /// Returns the image file name to store: with no upload, the name already held for the
        /// edited record (empty when adding). A file up to 100 KB is saved as is; a larger one is
        /// re-encoded as JPEG and rejected if it still exceeds 100 KB.
        /// </summary>
        private string GetImagePath(ref string error)
        {
            var ImagPath = "";
            if (FileUpload1.HasFile)
            {

                // Size in KB rounded to two places. Example: 102400 bytes gives 100.00, which is
                // not above 100 and is saved directly; 102500 bytes gives 100.10 and is
                // re-encoded.
                decimal FileSize = Math.Round(((decimal)FileUpload1.PostedFile.ContentLength / (decimal)1024), 2);
                if (FileSize > 100)
                {
                    // Files over 500 KB up to 1024 KB use quality 10; every other size above 100
                    // KB, including over 1024 KB, takes the else branch with quality 25. Example:
                    // 750 KB uses 10, 300 KB and 2048 KB use 25.
                    if (FileSize > 500 && FileSize <= 1024)
                    {
                        int quality = 10;
                        // The stored name is the current tick count, an underscore and the
                        // client's file name, so repeated uploads of the same file get distinct
                        // names.
                        ImagPath = DateTime.Now.Ticks + "_" + GetUploadFileName();
                        // The raw upload goes to a temporary GUID-named file in the same folder;
                        // only the re-encoded copy keeps the stored name.
                        string tempPath = Server.MapPath("~/ProfileImage/" + Guid.NewGuid().ToString("N") + "_" + GetUploadFileName());
                        FileUpload1.PostedFile.SaveAs(tempPath);
                        // Image.FromFile keeps the file locked until the image is disposed, so the
                        // temporary file is deleted only after this using block ends.
                        using (var img = System.Drawing.Image.FromFile(tempPath, true))
                        {
                            Utility.SaveJpeg(Server.MapPath("~/ProfileImage/" + ImagPath), img, quality);
                        }
                        System.IO.File.Delete(tempPath);
                        // Integer division of the byte length by 1024: 103000 bytes gives 100 and
                        // passes, 103424 bytes gives 101 and fails.
                        if (new FileInfo(Server.MapPath("~/ProfileImage/" + ImagPath)).Length / 1024 > 100)
                        {
                            // The message is appended to the caller's string; callers treat any
                            // non-empty error as failure and show it as HTML.
                            error += "Profile image size must not be greater than 100KB <br/>";
                            return "";
                        }
                    }
                    else
                    {
                        int quality = 25;
                        ImagPath = DateTime.Now.Ticks + "_" + GetUploadFileName();
                        string tempPath = Server.MapPath("~/ProfileImage/" + Guid.NewGuid().ToString("N") + "_" + GetUploadFileName());
                        FileUpload1.PostedFile.SaveAs(tempPath);
                        using (var img = System.Drawing.Image.FromFile(tempPath, true))
                        {
                            Utility.SaveJpeg(Server.MapPath("~/ProfileImage/" + ImagPath), img, quality);
                        }
                        System.IO.File.Delete(tempPath);
                        if (new FileInfo(Server.MapPath("~/ProfileImage/" + ImagPath)).Length / 1024 > 100)
                        {
                            error += "Profile image size must not be greater than 100KB <br/>";
                            return "";
                        }
                    }
                    return ImagPath;
                }
                else
                {
                    ImagPath = DateTime.Now.Ticks + "_" + GetUploadFileName();
                    // Files of 100 KB or less are written unchanged.
                    FileUpload1.PostedFile.SaveAs(Server.MapPath("~/ProfileImage/" + ImagPath));
                    return ImagPath;
                }
            }
            else
            {
                // lbl_ImagePath is filled when a grid row is opened for editing, so saving without
                // a new upload keeps the existing image.
                return lbl_ImagePath.Text;
            }
        }
        private string GetUploadFileName()
        {
            // Path.GetFileName drops any directory part of the client-supplied name.
            return Path.GetFileName(FileUpload1.FileName.ToString());
        }
        /// <summary>
        /// Reads the date as fixed positions, day at 0, month at 3 and year at 6. Example:
        /// "07-03-1985" gives year 1985, month 3, day 7, passed to Utility.DateToNumber. A blank
        /// field gives 0, which the completeness check treats as missing; text that does not fit
        /// throws into the caller's catch.
        /// </summary>
        private decimal GetDOB()
        {
            if (txt_DOB.Value.Trim() != "")
            {
                return Utility.DateToNumber(new DateTime(Convert.ToInt32(txt_DOB.Value.Substring(6, 4)), Convert.ToInt32(txt_DOB.Value.Substring(3, 2)), Convert.ToInt32(txt_DOB.Value.Substring(0, 2))));
            }
            return 0;
        }
        /// <summary>
        /// Overwrites the selected record (lbl_KMPID) from the form, limited to the session's party
        /// and premise, and updates its document row's image. A missing record or document row ends
        /// in the catch below.
        /// </summary>
        private void UpdateData(int i)
        {
            try
            {
                int Id = Convert.ToInt32(lbl_KMPID.Text);
                decimal partyid = Convert.ToDecimal(Session["PartyId"]);
                decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
                var objKMP = Entity.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == PremiseID && kmp.ID == Id && kmp.delflag == 0).FirstOrDefault();
                var objDoc = Entity.DocumentMasters.Where(doc => doc.kmpid == objKMP.ID && doc.delflag == 0).FirstOrDefault();

                objKMP.PartyMasterID = partyid;
                objKMP.PremiseID = PremiseID;
                objKMP.IsPrimary = 0;
                objKMP.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value);
                objKMP.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value);
                objKMP.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value);
                objKMP.IsAuthrorizedSignatory = rdo_Authorized_Yes.Checked == true ? 1 : 0;
                objKMP.IsActive = 0;
                objKMP.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value);
                objKMP.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value);
                objKMP.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value);
                objKMP.dob = GetDOB();
                objKMP.gender = GetGender();
                objKMP.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value);
                objKMP.email = Utility.RemoveWhiteSpace(txt_Email.Value);
                objKMP.desig = Utility.RemoveWhiteSpace(txt_Designation.Value);
                objKMP.Din= Utility.RemoveWhiteSpace(txt_DIN.Value);
                objKMP.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value);
                objKMP.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value);
                objKMP.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value);
                objKMP.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value);
                objKMP.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);
                objKMP.village = Utility.RemoveWhiteSpace(txt_Village.Value);
                objKMP.city = drp_Dis.Value;
                objKMP.statecode = drp_state.Value;
                objKMP.pinno = (txt_Pincode.Value.ToString().Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.ToString().Trim()));
                objKMP.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                objKMP.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                objKMP.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                objKMP.nationality = GetNationality();
                // Type is forced back to 0; delflag is left as loaded.
                objKMP.KMPType = 0;

                string error = string.Empty;
                objDoc.imagefl = GetImagePath(ref error);
                if (error.Length > 0)
                {
                    msg.InnerHtml = error;
                    return;
                }
                // The loaded rows are tracked by the context, so SaveChanges writes the
                // assignments above without an AddObject.
                Entity.SaveChanges();
                SetIsVerified(partyid, PremiseID, Id);
                // If the person is now an authorized signatory and no active type-1 row with this
                // PAN exists for the party and premise, a signatory copy is created. An existing
                // copy is neither updated nor removed here.
                if (rdo_Authorized_Yes.Checked == true)
                {
                    //Check Pan card
                    if (CheckPanCardAuthoorized() == 0)
                    {
                        KMP objKMP1 = new KMP();
                        DocumentMaster objDoc1 = new DocumentMaster();
                        decimal intId = GetId();
                        decimal docId = GetDocId();
                        objKMP1.ID = intId;
                        objKMP1.PartyMasterID = partyid;
                        objKMP1.PremiseID = PremiseID;
                        objKMP1.IsPrimary = 0;
                        objKMP1.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value.Trim());
                        objKMP1.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value.Trim());
                        objKMP1.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value.Trim());
                        objKMP1.IsAuthrorizedSignatory = rdo_Authorized_Yes.Checked == true ? 1 : 0;
                        objKMP1.IsActive = 0;
                        objKMP1.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value.Trim());
                        objKMP1.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value.Trim());
                        objKMP1.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value.Trim());
                        objKMP1.dob = GetDOB();
                        objKMP1.gender = GetGender();
                        objKMP1.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value.Trim());
                        objKMP1.email = Utility.RemoveWhiteSpace(txt_Email.Value.Trim());
                        objKMP1.desig = Utility.RemoveWhiteSpace(txt_Designation.Value.Trim());
                        objKMP1.Din=Utility.RemoveWhiteSpace(txt_DIN.Value);
                        objKMP1.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value.Trim());
                        objKMP1.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value.Trim());
                        objKMP1.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value.Trim());
                        objKMP1.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value.Trim());
                        objKMP1.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);
                        objKMP1.village = Utility.RemoveWhiteSpace(txt_Village.Value);
                        objKMP1.city = drp_Dis.Value;
                        objKMP1.statecode = drp_state.Value;
                        objKMP1.pinno = (txt_Pincode.Value.ToString().Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.ToString().Trim()));
                        objKMP1.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                        objKMP1.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                        objKMP1.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                        objKMP1.nationality = GetNationality();
                        objKMP1.KMPType = 1;
                        objKMP1.delflag = 0;

                        objDoc1.ID = docId;
                        objDoc1.kmpid = intId;
                        objDoc1.delflag = 0;
                        string error1 = string.Empty;
                        objDoc1.imagefl = GetImagePath(ref error1);
                        if (error1.Length > 0)
                        {
                            msg.InnerHtml = error1;
                            return;
                        }

                        Entity.KMPs.AddObject(objKMP1);
                        Entity.DocumentMasters.AddObject(objDoc1);
                        Entity.SaveChanges();


                        SetIsVerified(partyid, PremiseID, intId);
                    }
                }

                msg.InnerText = "";
                if (i == 1)
                {
                    ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been updated.", "PrimaryAuthorized.aspx"), true);
                }
                else
                {
                    // In review mode the page reloads with url=Validate so it stays in review
                    // mode; otherwise a client message is shown and the form is cleared for the
                    // next entry.
                    if (Request.QueryString["url"] != null)
                    {
                        ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been updated.", "ProprietorPartners.aspx?url=Validate"), true);
                    }
                    else
                    {
                        ClientScript.RegisterStartupScript(this.GetType(), "msg", "showMessage('Data has been updated.', 'success');", true);
                    }
                    // ClearBox empties lbl_KMPID, so the next Save adds a new record instead of
                    // updating this one.
                    ClearBox();
                }
            }
            catch (Exception)
            {
                msg.InnerText = "Data could not be updated. Please check the entered details.";
            }
        }
        /// <summary>
        /// Resets every input to its blank state, clears the edit labels so the next save is an
        /// add, restores the default image, and sets nationality to "Yes" and authorized signatory
        /// to "No".
        /// </summary>
        private void ClearBox()
        {
            txt_FirstName.Value = string.Empty;
            txt_MiddleName.Value = string.Empty;
            txt_LastName.Value = string.Empty;
            txt_FH_FN.Value = string.Empty;
            txt_FH_MN.Value = string.Empty;
            txt_FH_LN.Value = string.Empty;
            txt_DOB.Value = string.Empty;
            txt_Mobile.Value = string.Empty;
            txt_Telephone.Value = string.Empty;
            txt_Email.Value = string.Empty;
            txt_DIN.Value = string.Empty;
            txt_Designation.Value = string.Empty;
            // The district is set to "0" and then forced to index 0, the placeholder inserted by
            // BindDistrict.
            drp_Dis.Value = "0";
            txt_Aadhar.Value = string.Empty;
            txt_Building.Value = string.Empty;
            txt_Flat.Value = string.Empty;
            txt_Floor.Value = string.Empty;
            txt_PAN.Value = string.Empty;
            txt_Pincode.Value = string.Empty;
            txt_Road.Value = string.Empty;
            txt_Village.Value = string.Empty;
            drp_state.Value = "0";
            lbl_KMPID.Text = string.Empty;
            lbl_ImagePath.Text = string.Empty;
            Image1.ImageUrl = "~/images/default.png";
            rdo_Authorized_No.Checked = true;
            drp_Dis.SelectedIndex = 0;
            rdo_Yes.Checked = true;
            rdo_Authorized_No.Checked = true;
            txt_Passport.Value = "";
        }
        /// <summary>
        /// Gender codes: 1 male, 2 female, 3 other, 0 when nothing is checked; RadGrid1_ItemCommand
        /// maps the same codes back to the radio buttons.
        /// </summary>
        private int GetGender()
        {
            int gender = 0;
            if (rdo_Male.Checked == true)
            {
                gender = 1;
            }
            else if (rdo_FeMale.Checked == true)
            {
                gender = 2;
            }
            else if (rdo_Other.Checked == true)
            {
                gender = 3;
            }
            return gender;
        }

        /// <summary>
        /// Nationality is stored as the string "1" for the Yes button, "2" for No and "" when
        /// neither is checked; the completeness check requires PAN only for "1".
        /// </summary>
        private string GetNationality()
        {
            string gender = "";
            if (rdo_Yes.Checked == true)
            {
                gender = "1";
            }
            else if (rdo_No.Checked == true)
            {
                gender = "2";
            }
            return gender;
        }
        /// <summary>
        /// Checks the form in a fixed order and stops at the first failure, setting msg, focusing
        /// the field and returning false. i is 0 for the Add button and 1 for Next.
        /// </summary>
        private bool Validate(int i)
        {
            // Five letters, four digits and an optional final letter. Example: "ABCDE1234F"
            // matches; "ABCDE1234" also matches, but the length checks below reject it.
            var regexItem = new Regex("^([a-zA-Z]){5}([0-9]){4}([a-zA-Z]){1}?$");

            // A mobile number is optional, but if given it must have at least 10 characters after
            // trimming; longer values pass.
            if (txt_Mobile.Value.Trim() != "" && txt_Mobile.Value.Trim().Length < 10)
            {
                msg.InnerHtml = "Enter Correct Mobile Number";
                txt_Mobile.Focus();
                return false;
            }
            // An authorized signatory must give an email address, and any address entered must
            // match isValidEmail.
            if (rdo_Authorized_Yes.Checked == true && string.IsNullOrEmpty(txt_Email.Value))
            {
                msg.InnerHtml = "Email id is mandatory for Authorized Signatory";
                txt_Email.Focus();
                return false;
            }

            if (txt_Email.Value.Trim() != "")
            {
                if (!isValidEmail(txt_Email.Value))
                {
                    msg.InnerHtml = "Enter Correct Email Id";
                    txt_Email.Focus();
                    return false;
                }
            }

            // For Add, the PAN checks always run. With nationality Yes a PAN is required (10
            // characters and the pattern) and, when adding, must not already belong to an active
            // proprietor/partner of this party and premise. With No, an empty PAN is allowed, but
            // one that is entered must be exactly 10 characters and match.
            if (i == 0)
            {

                if(rdo_Yes.Checked == true)
                {
                    if (txt_PAN.Value.Trim().Length < 10)
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (!regexItem.IsMatch(txt_PAN.Value.Trim()))
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (CheckPanCard() > 0)
                    {
                        msg.InnerHtml = "Existing Proprietor";
                        txt_PAN.Focus();
                        return false;
                    }

                }
                else if(rdo_No.Checked == true && !string.IsNullOrEmpty(txt_PAN.Value))
                {
                    if (txt_PAN.Value.Trim().Length != 10)
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (!regexItem.IsMatch(txt_PAN.Value.Trim()))
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (CheckPanCard() > 0)
                    {
                        msg.InnerHtml = "Existing Proprietor";
                        txt_PAN.Focus();
                        return false;
                    }
                }
            }
            else
            {
                // For Next, the PAN checks run only when CheckData reports a non-blank form. The
                // else-if belongs to the inner if, so both nationality branches sit under this
                // test, and a blank form passes on to AddData, which moves to the next page.
                if (CheckData() > 0)
                    if (rdo_Yes.Checked == true)
                {
                    if (txt_PAN.Value.Trim().Length < 10)
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (!regexItem.IsMatch(txt_PAN.Value.Trim()))
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (CheckPanCard() > 0)
                    {
                        msg.InnerHtml = "Existing Proprietor";
                        txt_PAN.Focus();
                        return false;
                    }

                }
                else if (rdo_No.Checked == true && !string.IsNullOrEmpty(txt_PAN.Value))
                {
                    if (txt_PAN.Value.Trim().Length != 10)
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (!regexItem.IsMatch(txt_PAN.Value.Trim()))
                    {
                        msg.InnerHtml = "Enter Correct PAN Number";
                        txt_PAN.Focus();
                        return false;
                    }
                    if (CheckPanCard() > 0)
                    {
                        msg.InnerHtml = "Existing Proprietor";
                        txt_PAN.Focus();
                        return false;
                    }
                }

            }

            // A pin code is optional, but one that is entered needs at least 6 characters after
            // trimming.
            if (txt_Pincode.Value.Trim() != "")
            {
                if (txt_Pincode.Value.Trim().Length < 6)
                {
                    msg.InnerHtml = "Enter Correct Pin Code";
                    txt_Pincode.Focus();
                    return false;
                }
            }
            if (FileUpload1.HasFile)
            {
                Decimal FileSize = Math.Round(((decimal)FileUpload1.PostedFile.ContentLength / (decimal)1024),2);

                string fileExtension = Path.GetExtension(FileUpload1.FileName);
                // Only .jpg or .jpeg uploads are accepted, compared case-insensitively; size is
                // handled later by GetImagePath.
                if (!((fileExtension.ToLower() == ".jpg") || (fileExtension.ToLower() == ".jpeg")))
                {
                    msg.InnerHtml = "Image with JPEG format is only allowed";
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Returns 0 when every form field is blank and no file is chosen, and 1 otherwise; the
        /// test matches the blank check in AddData.
        /// </summary>
        private int CheckData()
        {
            int i = 1;
            if (txt_FirstName.Value.Trim() == string.Empty && txt_MiddleName.Value.Trim() == string.Empty && txt_LastName.Value.Trim() == string.Empty
                    && txt_FH_FN.Value.Trim() == string.Empty && txt_FH_MN.Value.Trim() == string.Empty && txt_FH_LN.Value.Trim() == string.Empty
                    && txt_DOB.Value.Trim() == string.Empty && txt_Mobile.Value.Trim() == string.Empty && txt_Email.Value.Trim() == string.Empty && txt_Telephone.Value.Trim() == string.Empty
                    && txt_Designation.Value.Trim() == string.Empty && txt_PAN.Value.Trim() == string.Empty && txt_Passport.Value.Trim() == string.Empty && txt_Aadhar.Value.Trim() == string.Empty
                    && txt_Designation.Value.Trim() == string.Empty && txt_PAN.Value.Trim() == string.Empty
                    && txt_Floor.Value.Trim() == string.Empty && txt_Floor.Value.Trim() == string.Empty
                    && txt_Building.Value.Trim() == string.Empty && txt_Road.Value.Trim() == string.Empty && txt_Village.Value.Trim() == string.Empty
                    && drp_Dis.Value == "Select" && drp_state.Value == "0" && txt_Pincode.Value.Trim() == string.Empty && !FileUpload1.HasFile)
            {
                i = 0;
            }
            return i;
        }
        /// <summary>
        /// Counts active proprietor/partner rows for this party and premise with the entered PAN,
        /// but only when adding; while editing it returns 0, so a record's own PAN is never
        /// reported as a duplicate.
        /// </summary>
        private int CheckPanCard()
        {
            int i = 0;
            if (lbl_KMPID.Text.Trim() == string.Empty)
            {
                i = Entity.KMPs.Where(kmp => kmp.PAN == txt_PAN.Value.Trim() && kmp.PartyMasterID == partyid && kmp.PremiseID == partypremiseid && kmp.KMPType == 0 && kmp.delflag == 0).Count();
            }
            return i;
        }
        /// <summary>
        /// Counts active authorized-signatory rows (KMPType 1) with the entered PAN; UpdateData
        /// creates a new signatory copy only when this is 0.
        /// </summary>
        private int CheckPanCardAuthoorized()
        {
            return Entity.KMPs.Where(kmp => kmp.PAN == txt_PAN.Value.Trim() && kmp.PartyMasterID == partyid && kmp.PremiseID == partypremiseid && kmp.KMPType == 1 && kmp.delflag == 0).Count();
        }
        /// <summary>
        /// Switches to list view; btnPrevious_Click switches back when the form is hidden.
        /// </summary>
        protected void btnShowList_Click(object sender, EventArgs e)
        {
            RadPanelBar1.ExpandMode = Telerik.Web.UI.PanelBarExpandMode.SingleExpandedItem;
            RadPanelBar1.Items[0].Expanded = true;
            btnAdd.Visible = false;
            btnNext.Visible = false;
            btnShowList.Visible = false;
            btnPrevious.Text = "Back";
            div_Add.Visible = false;
        }
        protected void btnAdd_Click(object sender, EventArgs e)
        {
            // Passing 0 applies the full PAN checks in Validate, and a successful add reloads this
            // page instead of moving on.
            int i = 0;
            if (Validate(i) == true)
            {
                if (lbl_KMPID.Text.Trim() == "")
                {
                    AddData(i);
                }
                else
                {
                    UpdateData(i);
                }
                BindGrid_onPageLod();
            }
        }
        /// <summary>
        /// Handles the grid's edit and delete commands. The row id goes into lbl_KMPID before the
        /// command is checked, so DeleteData reads it there and a later Save updates that record.
        /// </summary>
        protected void RadGrid1_ItemCommand(object source, Telerik.Web.UI.GridCommandEventArgs e)
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
            Telerik.Web.UI.GridDataItem dataItem = (Telerik.Web.UI.GridDataItem)e.Item;
            int KMPID = Convert.ToInt32(dataItem.OwnerTableView.DataKeyValues[dataItem.ItemIndex]["ID"]);
            this.lbl_KMPID.Text = KMPID.ToString();


            if (e.CommandName == "EditPartners")
            {
                // The record is matched by id, premise and party; the document row is matched only
                // by kmpid and may be a deleted one.
                var objKMP = Entity.KMPs.FirstOrDefault(d => d.ID == KMPID && d.PremiseID == PremiseID && d.PartyMasterID == partyid);
                var docMas = Entity.DocumentMasters.FirstOrDefault(d => d.kmpid == KMPID);


                txt_FirstName.Value = objKMP.FirstName;
                txt_MiddleName.Value = objKMP.MiddleName;
                txt_LastName.Value = objKMP.LastName;
                txt_FH_FN.Value = objKMP.FatherFirstName;
                txt_FH_MN.Value = objKMP.FatherMiddleName;
                txt_FH_LN.Value = objKMP.FatherLastName;
                // Dates are shown as dd-MM-yyyy, the layout GetDOB reads back on save.
                txt_DOB.Value = (objKMP.dob == 0 ? "" : Utility.NumberToDate(objKMP.dob.ToString()).ToString("dd-MM-yyyy"));
                if (objKMP.gender == 1)
                {
                    rdo_Male.Checked = true;
                }
                else if (objKMP.gender == 2)
                {
                    rdo_FeMale.Checked = true;
                }
                else if (objKMP.gender == 3)
                {
                    rdo_Other.Checked = true;
                }
                txt_Mobile.Value = objKMP.mobno;
                txt_Email.Value = objKMP.email;
                txt_Telephone.Value = objKMP.phone;
                txt_Designation.Value = objKMP.desig;
                txt_DIN.Value = objKMP.Din;
                txt_PAN.Value = objKMP.PAN;
                txt_Aadhar.Value = objKMP.aadharno;
                txt_Flat.Value = objKMP.flatno;
                txt_Floor.Value = objKMP.floorno;
                txt_Building.Value = objKMP.premisename;
                txt_Road.Value = objKMP.roadno;
                txt_Village.Value = objKMP.village;
                // The state is set first and its districts are rebound before the district value
                // is assigned, so the saved district is in the list.
                drp_state.Value = objKMP.statecode;
                BindDistrict(drp_state.Value, "Select");
                drp_Dis.Value = objKMP.city;
                txt_Pincode.Value = (objKMP.pinno == 0 ? "" : Convert.ToString(objKMP.pinno));
                if (objKMP.nationality == "1")
                {
                    rdo_Yes.Checked = true;
                }
                else if (objKMP.nationality == "2")
                {
                    rdo_No.Checked = true;
                }

                txt_Passport.Value = objKMP.passportno;
                rdo_Authorized_Yes.Checked = (objKMP.IsAuthrorizedSignatory == 1 ? true : false);
                rdo_Authorized_No.Checked = (objKMP.IsAuthrorizedSignatory == 0 ? true : false);
                // An empty image name shows the default picture; either way the name is kept in
                // lbl_ImagePath so a save without a new upload keeps it.
                Image1.ImageUrl = docMas.imagefl == "" ? "~/images/default.png" : "~/ProfileImage/" + docMas.imagefl;
                lbl_ImagePath.Text = docMas.imagefl;

                // In review mode only the form and Save are shown; otherwise the normal navigation
                // buttons return.
                if (Request.QueryString["url"] != null)
                {
                    btnAdd.Visible = true;
                    div_Add.Visible = true;
                }
                else
                {

                    btnAdd.Visible = true;
                    btnNext.Visible = true;
                    btnShowList.Visible = true;
                    btnPrevious.Text = "Previous";

                    div_Add.Visible = true;
                }
            }
            else if (e.CommandName == "DeletePartners")
            {
                DeleteData();

            }
        }
        /// <summary>
        /// Soft-deletes the proprietor/partner in lbl_KMPID by setting delflag to 1, then does the
        /// same for its active document rows, and reloads the page (still in review mode when "url"
        /// is present). Only KMPType 0 is matched, so a signatory copy is left untouched.
        /// </summary>
        private void DeleteData()
        {
            decimal kmpid = string.IsNullOrEmpty(lbl_KMPID.Text) ? 0 : Convert.ToDecimal(lbl_KMPID.Text);
            var objKMPP = Entity.KMPs.Where(p => p.ID == kmpid && p.delflag == 0 && p.KMPType == 0).FirstOrDefault();

            objKMPP.delflag = 1;
            Entity.SaveChanges();

            foreach (var objKMPDoc in Entity.DocumentMasters.Where(p => p.kmpid == kmpid && p.delflag == 0).ToList())
            {
                objKMPDoc.delflag = 1;
                Entity.SaveChanges();
            }

            if (Request.QueryString["url"] != null)
            {
                Response.Redirect("~/ProprietorPartners.aspx?url=Validate");
            }
            else
            {
                Response.Redirect("ProprietorPartners.aspx");
            }
        }
        public static bool isValidEmail(string inputEmail)
        {
            var re = new Regex("^([a-zA-Z0-9_\\-\\.]+)@((\\[[0-9]{1,3}" +
                  @"\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\" +
                  @".)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");
            if (re.IsMatch(inputEmail))
                return (true);
            return (false);
        }

        /// <summary>
        /// Splits the list on commas, trims each part and reports whether any equals the id.
        /// Example: "4, 7" with "7" gives parts "4" and " 7", and " 7" trims to "7", so the result
        /// is true; an empty list never matches.
        /// </summary>
        private bool CheckID(string strID, string ProprietorPartnersID)
        {
            bool rslt = false;
            string[] arrID = ProprietorPartnersID.Split(',');
            foreach (string str in arrID)
            {
                if (str.Trim() == strID)
                {
                    rslt = true;
                }
            }

            return rslt;
        }
        protected void RadGrid1_ItemDataBound(object sender, Telerik.Web.UI.GridItemEventArgs e)
        {
            try
            {
                // Colouring happens only in review mode: rows listed as incomplete are tinted red
                // and all others green. If the list was not built in this request, every row shows
                // green.
                if (e.Item is Telerik.Web.UI.GridDataItem && Request.QueryString["url"] != null)
                {
                    Telerik.Web.UI.GridDataItem gridItem = (Telerik.Web.UI.GridDataItem)e.Item;
                    var strID = gridItem.GetDataKeyValue("ID").ToString();

                    //Color background red if not as per policies 
                    if (CheckID(strID, ProprietorPartnersID) == true)
                    {
                        gridItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ffcccc");
                    }
                    //Color Green if as per policies 
                    else
                    {
                        gridItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ebfaeb");
                    }
                }
            }
            catch (Exception ex) { }
        }

        /// <summary>
        /// Recomputes the verification flag of one person row through Validation, shows or hides
        /// the matching tick image on the master page, saves, then recomputes the party's overall
        /// IsValidated flag on its VerificationGST row and saves again.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid, decimal kmpId)
        {
            // A fresh context is created over the same connection, so the row read next reflects
            // what was just saved; it also replaces Entity for the rest of the request.
            Entity = new gstrcomp2Entities1(connection);
            objValidation = new Validation();

            var objKMP = Entity.KMPs.Where(kmp => kmp.PartyMasterID == partyid && kmp.PremiseID == partypremiseid && kmp.ID == kmpId && kmp.delflag == 0).FirstOrDefault();
            if (objKMP != null)
            {
                // Type 0 rows are checked as proprietor/partners and drive img_Proprietor; any
                // other type is checked as primary authorized and drives img_Primary.
                if (objKMP.KMPType == 0)
                {
                    objKMP.IsVerified = objValidation.Check_ProprietorAllPartners(partyid, partypremiseid, kmpId);
                    if (objKMP.IsVerified == 1)
                    {
                        ((HtmlImage)this.Page.Master.FindControl("img_Proprietor")).Visible = true;
                    }
                    else
                    {
                        ((HtmlImage)this.Page.Master.FindControl("img_Proprietor")).Visible = false;
                    }
                }
                else
                {
                    objKMP.IsVerified = objValidation.Check_PrimaryAuthorized(partyid, partypremiseid, kmpId);
                    if (objKMP.IsVerified == 1)
                    {
                        ((HtmlImage)this.Page.Master.FindControl("img_Primary")).Visible = true;
                    }
                    else
                    {
                        ((HtmlImage)this.Page.Master.FindControl("img_Primary")).Visible = false;
                    }
                }
                // IsVerified is written before the GST flag is computed; IsValidated is updated
                // only if the party already has a VerificationGST row.
                Entity.SaveChanges();

                var gstverify = Entity.VerificationGSTs.FirstOrDefault(p => p.PartyMasterID == partyid && p.PremiseID == partypremiseid);
                if (gstverify != null)
                {
                    gstverify.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                Entity.SaveChanges();
            }
        }
    }
}
