/*
 * Manages the primary authorized signatories (KMP rows with KMPType 1) of the party and premise
 * held in session. It lists them in a grid, adds, edits and soft-deletes them, and keeps a
 * DocumentMaster row for each one's profile image and proof document. Page_PreInit creates the
 * entity context and picks the master page. Page_Load checks the login session and fills the
 * dropdowns and grid on first load, and the Add and Next buttons run Validate before AddData or
 * UpdateData. The label lbl_KMPID carries the chosen signatory across postbacks and decides
 * between insert and update. With a "url" query string the page runs in review mode, where
 * Check_PrimaryAuthorized finds incomplete signatories and SetIsVerified recomputes verification
 * flags after each save.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Drawing;
using System.IO;
using Telerik.Web.UI;
using Telerik.Web;
using System.Data;
using System.Text.RegularExpressions;
using System.Data.EntityClient;

namespace GstRegistration
{
    public class WebForm10 : System.Web.UI.Page
    {
        /// <summary>
        /// Party and premise keys are read from session at the start of each Page_Load.
        /// Convert.ToDecimal turns a missing session value into 0, so queries then match no party.
        /// Several methods read the session again into same-named locals rather than using these
        /// fields.
        /// </summary>
        decimal partyid = 0;
        decimal partypremiseid = 0;
        // Connection

        gstrcomp2Entities1 Entity;
        /// <summary>
        /// Created afresh in SetIsVerified each time it runs; it supplies the verification flags
        /// written there.
        /// </summary>
        Validation objValidation;

        protected ScriptManager ScriptManager1;
        protected HtmlInputHidden hdn1;
        protected RadPanelBar RadPanelBar1;
        protected HtmlGenericControl div_Show;
        protected HtmlGenericControl msgShow;
        protected RadGrid RadGrid1;
        protected HtmlGenericControl div_Add;
        protected HtmlGenericControl msg;
        protected HtmlGenericControl div_image;
        protected System.Web.UI.WebControls.Image Image1;
        protected FileUpload FileUpload1;
        protected CheckBox chk_Primary;
        protected HtmlInputText txt_FirstName;
        protected HtmlInputText txt_MiddleName;
        protected HtmlInputText txt_LastName;
        protected HtmlInputText txt_FH_FN;
        protected HtmlInputText txt_FH_MN;
        protected HtmlInputText txt_FH_LN;
        protected HtmlInputText txt_DOB;
        protected RadioButton rdo_Male;
        protected RadioButton rdo_FeMale;
        protected RadioButton rdo_Other;
        protected HtmlInputText txt_Mobile;
        protected HtmlInputText txt_Email;
        protected HtmlInputText txt_Telephone;
        protected HtmlInputText txt_Designation;
        protected HtmlInputText txt_PAN;
        protected HtmlInputText txt_DIN;
        protected HtmlInputText txt_Passport;
        protected RadioButton rdo_Yes;
        protected RadioButton rdo_No;
        protected HtmlInputText txt_Aadhar;
        protected HtmlInputText txt_Flat;
        protected HtmlInputText txt_Floor;
        protected HtmlInputText txt_Building;
        protected HtmlInputText txt_Road;
        protected HtmlInputText txt_Village;
        protected HtmlInputText txt_Pincode;
        protected HtmlSelect drp_state;
        protected HtmlSelect drp_Dis;
        protected HtmlGenericControl divpropmsg;
        protected HtmlGenericControl divprop;
        protected HtmlSelect drp_docType;
        protected FileUpload FileUpload2;
        protected HtmlGenericControl dvFile;
        protected HyperLink hlFile;
        protected Button btnPrevious;
        protected Button btnShowList;
        protected Button btnAdd;
        protected Button btnNext;
        protected Label lbl_KMPID;
        protected Label lbl_ImagePath;
        protected Label lbl_DocName;
        protected RadWindowManager RadWindowManager2;

        /// <summary>
        /// Comma-separated IDs of authorized signatories with incomplete data, built by
        /// Check_PrimaryAuthorized and read by RadGrid1_ItemDataBound. As an instance field it
        /// lives for one request only, so rows are coloured from it only when both run in the same
        /// request; otherwise it is empty and no ID matches.
        /// </summary>
        private string PrimaryAuthorizedID = "";

        /// <summary>
        /// The connection is built when the page object is constructed, and Page_PreInit wraps it
        /// in the entity context, so the context exists before any later handler queries it.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// The master page can only be set in PreInit. Staff users (admin or employee, compared
        /// case-insensitively) get an admin master, everyone else a main master, and
        /// Utility.IsDealerSite picks the dealer variant of either. With no USERTYPE in session the
        /// master named in the markup is kept.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {

            Entity = new gstrcomp2Entities1(connection);

            if (Session["USERTYPE"] != null)
            {
                if ((Session["USERTYPE"].ToString().ToLower() == "admin") || (Session["USERTYPE"].ToString().ToLower() == "employee"))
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
            // Event handlers are not kept between requests, so the ServerChange handler is
            // attached on every load. It has to be attached here because postback change events
            // are raised after Load.
            drp_state.ServerChange += new EventHandler(this.drp_state_ServerChange);

            partyid = Convert.ToDecimal(Session["PartyId"]);
            partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);

            // All three session values must be present; otherwise the user is sent to the login
            // page and none of the page setup runs.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {

                // Dropdowns and the grid are filled only on the first request; on postbacks their
                // items come back from view state.
                if (!IsPostBack)
                {
                    BindData();

                    BindGrid_onPageLod();

                    // When the premise is already verified (IsVerified returns 1), a startup
                    // script calls RadWindowOpen once the client application has loaded. The
                    // script removes its own handler, so the window opens only on that first load.
                    if (Utility.IsVerified(partyid, partypremiseid) == 1)
                    {
                        string script = "<script language='javascript'>function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);</script>";
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", script);
                    }

                }

                // A session flag "upload" equal to 1 hides Add and Next so no new entries can be
                // made. This runs on every request, not only the first.
                if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                {
                    btnAdd.Visible = false;
                    btnNext.Visible = false;
                }

                // Looks up the party's constitution ID through PartyPremises joined to
                // PartyMasters. FirstOrDefault on the nullable column yields null when the party
                // has no premise row.
                int? i = (from p in Entity.PartyPremises
                          join pm in Entity.PartyMasters
                          on p.PartyMasterID equals pm.ID
                          where p.PartyMasterID == partyid
                          select pm.ConstitutionMasterID).FirstOrDefault();

                if (i.HasValue)
                {

                    int? _i = i;
                    // Constitution ID 8 hides both divprop blocks. Any other value, or no value,
                    // leaves them as the markup set them.
                    if (_i.GetValueOrDefault() == 8 && _i.HasValue)
                    {
                        divprop.Style.Add(HtmlTextWriterStyle.Display, "none");
                        divpropmsg.Style.Add(HtmlTextWriterStyle.Display, "none");

                    }
                }

                string pan = (from p in Entity.PartyMasters
                              where p.ID == partyid
                              select p.PANNo).FirstOrDefault();

                // The party's PAN goes into the hidden field hdn1 only when it is non-blank;
                // otherwise hdn1 keeps its posted value.
                if (pan != null && pan.Trim() != "")
                {
                    hdn1.Value = pan;
                }

            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }

        /// <summary>
        /// Reads the session again rather than the fields. It counts the party and premise's
        /// non-deleted KMPType 1 rows and writes the count into the panel header, so three rows
        /// give "[ Total Record : 3 ]". Only when the count is above zero are the edit labels and
        /// message cleared and the grid rebound. With zero rows the grid is not rebound.
        /// </summary>
        private void BindGrid_onPageLod()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

            var _kmp = from p in Entity.KMPs
                       where p.KMPType == 1 && p.PartyMasterID == partyid
                       && p.PremiseID == PremiseID && p.delflag == 0
                       select p;

            // The query is deferred, so Count, the later Count and the bind each run it against
            // the database.
            int TotalRecord = _kmp.Count();

            RadPanelBar1.Items[0].Text = "Primary Authorized Signatory - [ Total Record : " + TotalRecord + " ] Click Here To Expand ";

            if (_kmp.Count() > 0)
            {
                lbl_KMPID.Text = string.Empty;
                lbl_ImagePath.Text = string.Empty;
                msg.InnerHtml = string.Empty;

                RadGrid1.DataSource = _kmp;
                RadGrid1.DataBind();
            }
        }

        /// <summary>
        /// Rebuilds the district list for the newly chosen state and selects the "Select"
        /// placeholder.
        /// </summary>
        public void drp_state_ServerChange(object sender, EventArgs e)
        {
            BindDistrict(drp_state.Value, "Select");
        }

        /// <summary>
        /// Clears drp_Dis and binds the districts of the given state from Utility.GetDistrict,
        /// using DistrictCode as value and DistrictName as text. It then puts a "Select" item at
        /// index 0 and selects the item whose value equals selected. A null DataSet leaves only the
        /// placeholder. If anything throws, the catch inserts the placeholder so the list still
        /// offers "Select".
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
                drp_Dis.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "Select"));

                // A value not found in the list falls back to index 0, the placeholder.
                drp_Dis.SelectedIndex = GetSelectedIndex(selected);

            }
            catch (Exception)
            {
                drp_Dis.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "Select"));
            }
        }

        /// <summary>
        /// Linear scan that returns the index of the first item whose value equals selected, or 0
        /// when none does. Since index 0 is the placeholder, a missing value selects "Select". For
        /// example, items Select, 01, 02 and selected "02" give 2.
        /// </summary>
        private int GetSelectedIndex(string selected)
        {
            int selectedIndex = 0;
            for (int i = 0; i < drp_Dis.Items.Count; i++)
            {
                if (drp_Dis.Items[i].Value == selected)
                {
                    selectedIndex = i;
                    break;
                }
            }
            return selectedIndex;
        }

        /// <summary>
        /// Fills the document-type list with category 2 types and adds a "Select" item. Its value
        /// "0" is what Validate and btnNext_Click test for "no type chosen". The state list is
        /// bound without a placeholder, and whatever drp_state.Value holds right after binding
        /// decides which districts are loaded.
        /// </summary>
        private void BindData()
        {
            var docType = from p in Entity.DocumentTypes
                          where p.DocumentCategory == 2
                          select p;

            drp_docType.DataTextField = "TypeOfDocument";
            drp_docType.DataValueField = "DocValue";
            drp_docType.DataSource = docType;
            drp_docType.DataBind();
            drp_docType.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "0"));

            drp_state.DataTextField = "State";
            drp_state.DataValueField = "StateCode";
            drp_state.DataSource = Entity.StateMas;
            drp_state.DataBind();
            this.BindDistrict(drp_state.Value, "Select");

            // Any "url" query string switches the page to review mode. The edit buttons are hidden
            // and Check_PrimaryAuthorized decides what to show.
            if (Request.QueryString["url"] != null)
            {
                btnNext.Visible = false;
                btnAdd.Text = "Save";
                btnPrevious.Visible = false;
                btnShowList.Visible = false;
                btnAdd.Visible = false;
                Check_PrimaryAuthorized();
            }
        }

        /// <summary>
        /// Review-mode check of every non-deleted authorized signatory of this party and premise.
        /// Each one is tested against its first non-deleted document row for the required fields,
        /// and IDs of incomplete ones are appended to PrimaryAuthorizedID. With at least one
        /// signatory the grid is shown in list mode; with none, the required inputs get red borders
        /// and Save is offered.
        /// </summary>
        private void Check_PrimaryAuthorized()
        {
            var _kmp = from p in Entity.KMPs
                       where p.PartyMasterID == partyid
                       && p.PremiseID == partypremiseid
                       && p.IsAuthrorizedSignatory == 1
                       && p.delflag == 0
                       select p;

            List<KMP> lstKMP = _kmp.ToList();

            if (lstKMP.Count > 0)
            {
                foreach (KMP objKMPP in lstKMP)
                {
                    var DocumentMaster = (from p in Entity.DocumentMasters
                                          where p.kmpid == objKMPP.ID
                                          && p.delflag == 0
                                          select p).FirstOrDefault();

                    // The constitution ID does not depend on the signatory, so each pass of the
                    // loop gets the same value. Null is treated as 0 below.
                    int? constitutioncheck = (from p in Entity.PartyPremises
                                              join pm in Entity.PartyMasters
                                              on p.PartyMasterID equals pm.ID

                                              where p.PartyMasterID == partyid
                                              select pm.ConstitutionMasterID).FirstOrDefault();

                    int? _constitution = constitutioncheck;
                    if (constitutioncheck.HasValue)
                    {
                        if (_constitution.GetValueOrDefault() == 8)
                        {
                            divprop.Style.Add(HtmlTextWriterStyle.Display, "none");
                            divpropmsg.Style.Add(HtmlTextWriterStyle.Display, "none");
                        }
                    }
                    else
                    {
                        constitutioncheck = 0;
                    }

                    // For constitution IDs other than 8, a complete record needs first names, date
                    // of birth, mobile, designation, email, and a PAN when nationality converts to
                    // 1. It also needs flat, road, village, pin, a state other than "0", a
                    // district other than "Select", and a document row with a chosen type, an
                    // image and a proof file. Any gap adds the ID followed by ", ".
                    if (constitutioncheck != 8)
                    {
                        if (objKMPP.FirstName != null
                                                && objKMPP.FirstName.Trim() != ""
                                                && objKMPP.FatherFirstName != null
                                                && objKMPP.FatherFirstName.Trim() != ""
                                                && objKMPP.dob != null && objKMPP.dob != null
                                                && objKMPP.dob != 0 && objKMPP.mobno != null
                                                && objKMPP.mobno.Trim() != ""
                                                && objKMPP.desig != null
                                                && objKMPP.desig.Trim() != ""
                                                && objKMPP.email != null
                                                && objKMPP.email.Trim() != ""

                                                && (Convert.ToInt32(objKMPP.nationality) != 1
                                                || (objKMPP.PAN != null && objKMPP.PAN.Trim() != ""))

                                                && objKMPP.flatno != null
                                                && objKMPP.flatno.Trim() != ""
                                                && objKMPP.roadno != null
                                                && objKMPP.roadno.Trim() != ""
                                                && objKMPP.village != null
                                                && objKMPP.village.Trim() != ""
                                                && objKMPP.pinno != null
                                                && objKMPP.pinno != 0
                                                && objKMPP.statecode != null
                                                && objKMPP.statecode.Trim() != ""
                                                && objKMPP.statecode != "0"
                                                && objKMPP.city != null
                                                && objKMPP.city.Trim() != ""
                                                && objKMPP.city != "Select"
                                                && DocumentMaster != null
                                                && DocumentMaster.DocType != null
                                                && DocumentMaster.DocType.Trim() != "0"
                                                && DocumentMaster.imagefl != null
                                                && DocumentMaster.imagefl.Trim() != ""
                                                && DocumentMaster.filepdf != null
                                                && DocumentMaster.filepdf.Trim() != ""
                                                )
                        {

                        }
                        else
                        {
                            PrimaryAuthorizedID += objKMPP.ID + ", ";
                        }
                    }
                    else
                    {
                        // Constitution 8 asks for the same personal and address fields. From the
                        // document row it needs only the profile image, not the document type or
                        // proof file.
                        if (objKMPP.FirstName != null
                                                && objKMPP.FirstName.Trim() != ""
                                                && objKMPP.FatherFirstName != null
                                                && objKMPP.FatherFirstName.Trim() != ""
                                                && objKMPP.dob != null && objKMPP.dob != null
                                                && objKMPP.dob != 0 && objKMPP.mobno != null
                                                && objKMPP.mobno.Trim() != ""
                                               && objKMPP.desig != null
                                                && objKMPP.desig.Trim() != ""
                                                && objKMPP.email != null
                                                && objKMPP.email.Trim() != ""

                                                && (Convert.ToInt32(objKMPP.nationality) != 1
                                                || (objKMPP.PAN != null && objKMPP.PAN.Trim() != ""))

                                                && objKMPP.flatno != null
                                                && objKMPP.flatno.Trim() != ""
                                                && objKMPP.roadno != null
                                                && objKMPP.roadno.Trim() != ""
                                                && objKMPP.village != null
                                                && objKMPP.village.Trim() != ""
                                                && objKMPP.pinno != null
                                                && objKMPP.pinno != 0
                                                && objKMPP.statecode != null
                                                && objKMPP.statecode.Trim() != ""
                                                && objKMPP.statecode != "0"
                                                && objKMPP.city != null
                                                && objKMPP.city.Trim() != ""
                                                && objKMPP.city != "Select"
                                                && DocumentMaster != null
                                                && DocumentMaster.imagefl != null
                                                && DocumentMaster.imagefl.Trim() != "")
                        {

                        }
                        else
                        {
                            PrimaryAuthorizedID += objKMPP.ID + ", ";
                        }
                    }
                }
                // Removes the trailing separator. For example, "12, 15, " becomes "12, 15, *" and
                // then "12, 15". With no incomplete signatories the string is just "*", which the
                // second Replace empties.
                PrimaryAuthorizedID += "*";
                PrimaryAuthorizedID = PrimaryAuthorizedID.Replace(", *", "");
                PrimaryAuthorizedID = PrimaryAuthorizedID.Replace("*", "");
                // An empty list means every signatory is complete, so a startup script calls
                // CloseModal on the client.
                if (PrimaryAuthorizedID.Trim() == "")
                {
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "close", "CloseModal();", true);
                }
                // Shows only the grid, expanded, and binds it to the same list that was checked.
                // This lets RadGrid1_ItemDataBound colour rows from PrimaryAuthorizedID within
                // this request.
                RadPanelBar1.ExpandMode = PanelBarExpandMode.SingleExpandedItem;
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
                // No authorized signatory exists yet, so the form stays visible and the fields a
                // complete record needs are outlined in red.
                txt_FirstName.Attributes.Add("style", "border:1px solid red;");
                txt_FH_FN.Attributes.Add("style", "border:1px solid red;");
                txt_DOB.Attributes.Add("style", "border:1px solid red;");
                txt_Mobile.Attributes.Add("style", "border:1px solid red;");
                txt_Email.Attributes.Add("style", "border:1px solid red;");
                txt_Designation.Attributes.Add("style", "border:1px solid red;");
                txt_PAN.Attributes.Add("style", "border:1px solid red;");
                txt_Flat.Attributes.Add("style", "border:1px solid red;");
                txt_Road.Attributes.Add("style", "border:1px solid red;");
                txt_Village.Attributes.Add("style", "border:1px solid red;");
                txt_Pincode.Attributes.Add("style", "border:1px solid red;");
                drp_state.Attributes.Add("style", "border:1px solid red;");
                drp_Dis.Attributes.Add("style", "border:1px solid red;");
                div_image.Attributes.Add("style", "border:1px solid red;");
                drp_docType.Attributes.Add("style", "border:1px solid red;");
                FileUpload2.Attributes.Add("style", "border:1px solid red;");

                btnAdd.Visible = true;
                btnAdd.Text = "Save";
            }
        }

        /// <summary>
        /// While the list is shown, this acts as Back and restores the form view and its buttons.
        /// When the form is already visible it leaves for ProprietorPartners.aspx.
        /// </summary>
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            msg.InnerHtml = string.Empty;

            if (!div_Add.Visible)
            {
                RadPanelBar1.ExpandMode = PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;
                btnAdd.Visible = true;
                btnNext.Visible = true;
                btnShowList.Visible = true;
                btnPrevious.Text = "Previous";
                div_Add.Visible = true;
            }
            else
            {
                Response.Redirect("ProprietorPartners.aspx");
            }
        }

        /// <summary>
        /// Continue to the next step. It passes c = 1, so a successful save alerts and then goes to
        /// Verification.aspx.
        /// </summary>
        protected void btnNext_Click(object sender, EventArgs e)
        {
            int c = 1;

            // An entirely empty form skips saving and goes straight to Verification.aspx.
            // Response.Redirect ends the response, so Validate is not reached. The form counts as
            // empty only with state "0", district "Select", document type "0" and no uploaded
            // files.
            if (txt_FirstName.Value.Trim() == string.Empty
                && txt_MiddleName.Value.Trim() == string.Empty
                && txt_LastName.Value.Trim() == string.Empty
                && txt_FH_FN.Value.Trim() == string.Empty
                && txt_FH_MN.Value.Trim() == string.Empty
                && txt_FH_LN.Value.Trim() == string.Empty
                && txt_DOB.Value.Trim() == string.Empty
                && txt_Mobile.Value.Trim() == string.Empty
                && txt_Email.Value.Trim() == string.Empty
                && txt_Telephone.Value.Trim() == string.Empty
                && txt_Designation.Value.Trim() == string.Empty
                && txt_PAN.Value.Trim() == string.Empty
                && txt_Passport.Value.Trim() == string.Empty
                && txt_Aadhar.Value.Trim() == string.Empty
                && txt_Designation.Value.Trim() == string.Empty
                && txt_PAN.Value.Trim() == string.Empty
                && txt_Floor.Value.Trim() == string.Empty
                && txt_Floor.Value.Trim() == string.Empty
                && txt_Building.Value.Trim() == string.Empty
                && txt_Road.Value.Trim() == string.Empty
                && txt_Village.Value.Trim() == string.Empty
                && drp_state.Value == "0"
                && drp_Dis.Value == "Select"
                && txt_Pincode.Value.Trim() == string.Empty
                && drp_docType.Value == "0"
                && !FileUpload1.HasFile
                && !FileUpload2.HasFile
                )
            {
                Response.Redirect("Verification.aspx");
            }

            if (Validate())
            {
                // An empty lbl_KMPID means no grid row was picked for editing, so a new row is
                // inserted; otherwise that row is updated.
                if (lbl_KMPID.Text.Trim() == "")
                {
                    AddData(c);
                   
                }
                else
                {
                    UpdateData(c);
                }
            }
        }

        /// <summary>
        /// The next KMP ID is the highest existing ID plus 1, or 1 for an empty table. For example,
        /// highest ID 41 gives 42.
        /// </summary>
        private decimal GetId()
        {
            decimal k = 0;
            if (Entity.KMPs.Count() > 0)
            {
                k = Entity.KMPs.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                k += 1;
            }
            else
            {
                k = 1;
            }
            return k;
        }

        /// <summary>
        /// Same scheme for DocumentMaster IDs: highest plus 1, or 1 when there are none.
        /// </summary>
        private decimal GetDocId()
        {
            decimal k = 0;
            if (Entity.DocumentMasters.Count() > 0)
            {
                k = Entity.DocumentMasters.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                k += 1;
            }
            else
            {
                k = 1;
            }
            return k;
        }

        /// <summary>
        /// Checks the form in a fixed order and stops at the first failure, writing its message
        /// into msg and usually focusing the offending input. It returns true only when every check
        /// passes. Red bold styling is applied first so any message it writes shows that way.
        /// </summary>
        private bool Validate()
        {

            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");

            // PAN pattern: five letters, four digits, then an optional letter, so it accepts 9 or
            // 10 characters. The length checks below decide which lengths get through;
            // "ABCDE1234F" matches.
            Regex regex = new Regex("^([a-zA-Z]){5}([0-9]){4}([a-zA-Z]){1}?$");

            // Mobile is optional, but a non-blank value needs at least 10 characters. Only the
            // length is checked, so "98765" fails.
            if (txt_Mobile.Value.Trim() != "" && txt_Mobile.Value.Trim().Length < 10)
            {
                msg.InnerHtml = "Enter Correct Mobile Number";
                txt_Mobile.Focus();
                return false;
            }
            // Email must be non-empty here; the format test below runs only on a non-blank value.
            if (string.IsNullOrEmpty(txt_Email.Value))
            {
                msg.InnerHtml = "Email id is mandatory for Authorized Signatory";
                txt_Email.Focus();
                return false;
            }
            if (txt_Email.Value.Trim() != "" && !isValidEmail(txt_Email.Value))
            {
                msg.InnerHtml = "Enter Correct Email Id";
                txt_Email.Focus();
                return false;
            }
            // With rdo_Yes checked, PAN is mandatory. Under 10 characters fails and the pattern
            // allows at most 10, so only a matching 10-character PAN passes. It must also not
            // already belong to a primary signatory of this premise.
            if (rdo_Yes.Checked)
            {
                if (txt_PAN.Value.Trim().Length < 10)
                {
                    msg.InnerHtml = "Enter Correct PAN Number";
                    txt_PAN.Focus();
                    return false;
                }
                if (!regex.IsMatch(txt_PAN.Value.Trim()))
                {
                    msg.InnerHtml = "Enter Correct PAN Number";
                    txt_PAN.Focus();
                    return false;
                }

                if (CheckPanCard() > 0)
                {
                    msg.InnerHtml = "Existing Primary Authorized Signatory";
                    txt_PAN.Focus();
                    return false;
                }
            }
            else if (rdo_No.Checked && !string.IsNullOrEmpty(txt_PAN.Value))
            {
                if (txt_PAN.Value.Trim().Length != 10)
                {
                    msg.InnerHtml = "Enter Correct PAN Number";
                    txt_PAN.Focus();
                    return false;
                }
                if (!regex.IsMatch(txt_PAN.Value.Trim()))
                {
                    msg.InnerHtml = "Enter Correct PAN Number";
                    txt_PAN.Focus();
                    return false;
                }

                if (CheckPanCard() > 0)
                {
                    msg.InnerHtml = "Existing Primary Authorized Signatory";
                    txt_PAN.Focus();
                    return false;
                }
            }

            // Pin code is optional; a non-blank value shorter than 6 characters fails. The numeric
            // conversion happens later, on save.
            if (txt_Pincode.Value.Trim() != "" && txt_Pincode.Value.Trim().Length < 6)
            {
                msg.InnerHtml = "Enter Correct Pin Code";
                txt_Pincode.Focus();
                return false;
            }

           
            // Size in KB is bytes / 1024 rounded to two places, so 102,500 bytes gives 100.10. A
            // chosen proof file needs a document type. Only a PDF is rejected here for exceeding
            // 100 KB, since larger images go on to GetFilePath, which recompresses them. The
            // allowed extensions are .jpg, .jpeg and .pdf in any letter case.
            if (FileUpload2.HasFile)
            {
                decimal fileSize1 = decimal.Round(Convert.ToDecimal(this.FileUpload2.PostedFile.ContentLength) / 1024, 2);
                string type1 = System.IO.Path.GetExtension(this.FileUpload2.FileName);

                if (drp_docType.Value == "0")
                {
                    msg.InnerHtml = "Select Document Type";
                    return false;
                }

                if (fileSize1 > 100 && type1.ToLower() == ".pdf")
                {
                    msg.InnerHtml = "Maximum file size for upload is 100KB";
                    return false;
                }

                if (type1.ToLower() != ".jpg" && type1.ToLower() != ".jpeg" && type1.ToLower() != ".pdf")
                {
                    msg.InnerHtml = "File with PDF or JPEG format is only allowed";
                    return false;
                }
            }

            // The profile image must be .jpg or .jpeg; its size is handled later by GetImagePath.
            if (FileUpload1.HasFile)
            {
                string type = System.IO.Path.GetExtension(this.FileUpload1.FileName);

                if (type.ToLower() != ".jpg" && type.ToLower() != ".jpeg")
                {
                    msg.InnerHtml = "Image with JPEG format is only allowd";
                    return false;
                }
            }


            return true;
        }

        /// <summary>
        /// Counts non-deleted primary signatories (KMPType 1) of this party and premise that have
        /// the entered PAN. It checks only when adding (lbl_KMPID empty). While editing it returns
        /// 0, so a signatory keeping its own PAN does not trip the check.
        /// </summary>
        private int CheckPanCard()
        {
            int count = 0;

            if (lbl_KMPID.Text.Trim() == string.Empty)
            {
                count = Entity.KMPs.Where(kmp => kmp.PAN == txt_PAN.Value.Trim()
                    && kmp.PartyMasterID == partyid
                    && kmp.PremiseID == partypremiseid
                    && kmp.KMPType == 1
                    && kmp.delflag == 0).Count();
            }
            return count;
        }

        /// <summary>
        /// Inserts a new signatory and its document row. c is 1 when called from Next and 0 from
        /// Add. It decides whether an empty form redirects or shows "Enter Valid Data", and whether
        /// success goes to Verification.aspx or stays, refreshes the grid and clears the form. Any
        /// exception shows a generic save-failed message.
        /// </summary>
        private void AddData(int c)
        {
            try
            {
                if (txt_FirstName.Value.Trim() == string.Empty
                && txt_MiddleName.Value.Trim() == string.Empty
                && txt_LastName.Value.Trim() == string.Empty
                && txt_FH_FN.Value.Trim() == string.Empty
                && txt_FH_MN.Value.Trim() == string.Empty
                && txt_FH_LN.Value.Trim() == string.Empty
                && txt_DOB.Value.Trim() == string.Empty
                && txt_Mobile.Value.Trim() == string.Empty
                && txt_Email.Value.Trim() == string.Empty
                && txt_Telephone.Value.Trim() == string.Empty
                && txt_Designation.Value.Trim() == string.Empty
                && txt_PAN.Value.Trim() == string.Empty
                && txt_Passport.Value.Trim() == string.Empty
                && txt_Aadhar.Value.Trim() == string.Empty
                && txt_Designation.Value.Trim() == string.Empty
                && txt_PAN.Value.Trim() == string.Empty
                && txt_Floor.Value.Trim() == string.Empty
                && txt_Floor.Value.Trim() == string.Empty
                && txt_Building.Value.Trim() == string.Empty
                && txt_Road.Value.Trim() == string.Empty
                && txt_Village.Value.Trim() == string.Empty
                && drp_state.Value == "0"
                && drp_Dis.Value == "Select"
                && txt_Pincode.Value.Trim() == string.Empty
                && drp_docType.Value == "0"
                && !FileUpload1.HasFile
                && !FileUpload2.HasFile
                )
                {
                    if (c == 1)
                    {
                        Response.Redirect("Verification.aspx");
                    }
                    else
                    {
                        msg.InnerText = "Enter Valid Data";
                        return;
                    }
                }

                KMP table = new KMP();

                int IsExit = 0;

                // Duplicate test: any non-deleted KMP of this party and premise with the same PAN
                // blocks the insert, whatever its KMPType. A blank PAN skips the test.
                if (txt_PAN.Value.Trim() != "")
                {
                    IsExit = Entity.KMPs.Where(
                        k => k.PAN == txt_PAN.Value
                        && k.PartyMasterID == partyid
                        && k.PremiseID == partypremiseid
                        && k.delflag == 0).Count();
                }

                if (IsExit == 0)
                {
                    //For Upload Table
                    DocumentMaster tbldoc = new DocumentMaster();
                    decimal partyid = Convert.ToDecimal(Session["PartyId"]);
                    decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

                    // Both IDs are taken now so the document row can point at the new KMP through
                    // kmpid before either row is saved.
                    decimal id = GetId();
                    decimal docid = GetDocId();

                    table.ID = id;
                    table.PartyMasterID = partyid;
                    table.PremiseID = PremiseID;
                    table.IsPrimary = chk_Primary.Checked ? 1 : 0;
                    table.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value);
                    table.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value);
                    table.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value);
                    // New signatories are always stored as authorized, inactive and KMPType 1.
                    table.IsAuthrorizedSignatory = 1;
                    table.IsActive = 0;
                    table.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value);
                    table.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value);
                    table.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value);

                    table.dob = GetDOB();
                    table.gender = GetGender();
                    table.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value);
                    table.email = Utility.RemoveWhiteSpace(txt_Email.Value);
                    table.desig = Utility.RemoveWhiteSpace(txt_Designation.Value);
                    table.Din = Utility.RemoveWhiteSpace(txt_DIN.Value);
                    table.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value);
                    table.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value);
                    table.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value);
                    table.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value);
                    table.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);
                    table.village = Utility.RemoveWhiteSpace(txt_Village.Value);
                    table.city = drp_Dis.Value;
                    table.statecode = drp_state.Value;
                    // A blank pin is stored as 0, which Check_PrimaryAuthorized treats as missing.
                    table.pinno = txt_Pincode.Value.Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.Trim());
                    table.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                    table.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                    table.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                    table.nationality = GetNationality();
                    table.KMPType = 1;

                    tbldoc.ID = docid;

                    tbldoc.kmpid = id;
                    string error = string.Empty;
                    // Both helpers append to the same error string and may already have written
                    // files to disk. With a non-empty error the method returns before adding rows
                    // to the context, so nothing is inserted.
                    tbldoc.imagefl = GetImagePath(ref error);

                    tbldoc.filepdf = GetFilePath(ref error);

                    tbldoc.DocType = drp_docType.Value;

                    if (error.Length > 0)
                    {
                        msg.InnerHtml = error;
                        msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                        msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                        return;
                    }

                    // Both rows are written in one SaveChanges call. SetIsVerified runs afterwards
                    // because it queries the table for the saved KMP.
                    Entity.KMPs.AddObject(table);
                    Entity.DocumentMasters.AddObject(tbldoc);
                    Entity.SaveChanges();

                    SetIsVerified(partyid, PremiseID, id);

                    msg.InnerText = "";

                    // From Next, an alert is shown and the browser goes to Verification.aspx. From
                    // Add, a success message appears and the form is reset for another entry.
                    if (c == 1)
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "Verification.aspx"), true);
                    }
                    else
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", "showMessage('Data has been saved.', 'success');", true);
                        BindGrid_onPageLod();
                        ClearBox();
                    }
                   
                }
                else
                {
                    msg.InnerText = "This user is already exist in list.";
                }
            }
            catch
            {
                msg.InnerHtml = "Data could not be saved. Please check the entered details.";
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
            }
        }

        /// <summary>
        /// Reads the date as dd-MM-yyyy by position: day at 0, month at 3 and year at 6. So
        /// "05-11-1990" becomes 5 November 1990, which is then converted with Utility.DateToNumber.
        /// Blank gives 0, which the completeness check treats as missing. Only character positions
        /// are used; the separators are not checked.
        /// </summary>
        private decimal GetDOB()
        {
            if (txt_DOB.Value.Trim() != "")
            {
                return (decimal)Utility.DateToNumber(new DateTime(Convert.ToInt32(txt_DOB.Value.Substring(6, 4)), Convert.ToInt32(txt_DOB.Value.Substring(3, 2)), Convert.ToInt32(txt_DOB.Value.Substring(0, 2))));
            }
            else
            {
                return 0;
            }

        }

        /// <summary>
        /// Updates the KMP row selected in the grid and its first non-deleted document row from the
        /// form. The row ID comes from lbl_KMPID and the lookup is scoped to this party and
        /// premise. If either row is missing, the property assignments throw and the catch shows
        /// the update-failed message. IsActive is reset to 0 on every update.
        /// </summary>
        private void UpdateData(int c)
        {
            try
            {
                decimal partyid = Convert.ToDecimal(Session["PartyId"]);
                decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
                decimal id = Convert.ToInt32(lbl_KMPID.Text);


                var info = from p in Entity.KMPs
                           where p.PartyMasterID == partyid
                           && p.PremiseID == PremiseID
                           && p.ID == id
                           && p.delflag == 0
                           select p;

                var objKMP = info.FirstOrDefault();

                var tbldoc = from p in Entity.DocumentMasters
                             where p.kmpid == objKMP.ID
                             && p.delflag == 0
                             select p;

                var objDoc = tbldoc.FirstOrDefault();

                objKMP.PartyMasterID = partyid;
                objKMP.PremiseID = PremiseID;
                objKMP.IsPrimary = chk_Primary.Checked ? 1 : 0;
                objKMP.FirstName = Utility.RemoveWhiteSpace(txt_FirstName.Value);
                objKMP.MiddleName = Utility.RemoveWhiteSpace(txt_MiddleName.Value);
                objKMP.LastName = Utility.RemoveWhiteSpace(txt_LastName.Value);
                objKMP.IsAuthrorizedSignatory = 1;
                objKMP.IsActive = 0;
                objKMP.FatherFirstName = Utility.RemoveWhiteSpace(txt_FH_FN.Value);
                objKMP.FatherMiddleName = Utility.RemoveWhiteSpace(txt_FH_MN.Value);
                objKMP.FatherLastName = Utility.RemoveWhiteSpace(txt_FH_LN.Value);
                objKMP.dob = GetDOB();
                objKMP.gender = GetGender();
                objKMP.mobno = Utility.RemoveWhiteSpace(txt_Mobile.Value);
                objKMP.email = Utility.RemoveWhiteSpace(txt_Email.Value);
                objKMP.desig = Utility.RemoveWhiteSpace(txt_Designation.Value);
                objKMP.Din = Utility.RemoveWhiteSpace(txt_DIN.Value);
                objKMP.aadharno = Utility.RemoveWhiteSpace(txt_Aadhar.Value);
                objKMP.PAN = Utility.RemoveWhiteSpace(txt_PAN.Value);
                objKMP.flatno = Utility.RemoveWhiteSpace(txt_Flat.Value);
                objKMP.floorno = Utility.RemoveWhiteSpace(txt_Floor.Value);
                objKMP.roadno = Utility.RemoveWhiteSpace(txt_Road.Value);

                objKMP.village = Utility.RemoveWhiteSpace(txt_Village.Value);

                objKMP.city = drp_Dis.Value;
                objKMP.statecode = drp_state.Value;
                objKMP.pinno = txt_Pincode.Value.Trim() == "" ? 0 : Convert.ToInt32(txt_Pincode.Value.Trim());
                objKMP.phone = Utility.RemoveWhiteSpace(txt_Telephone.Value);
                objKMP.premisename = Utility.RemoveWhiteSpace(txt_Building.Value);
                objKMP.passportno = Utility.RemoveWhiteSpace(txt_Passport.Value);
                objKMP.nationality = GetNationality();

                string error = string.Empty;

                // With no new upload, the helpers return the names kept in lbl_ImagePath and
                // lbl_DocName, so existing files stay linked. A new upload replaces the stored
                // name.
                objDoc.imagefl = GetImagePath(ref error);

                objDoc.filepdf = GetFilePath(ref error);

                objDoc.DocType = drp_docType.Value;

                // On an upload error the method returns before SaveChanges, so none of the edits
                // are written.
                if (error.Length > 0)
                {
                    msg.InnerHtml = error;
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    return;
                }

                Entity.SaveChanges();

                SetIsVerified(partyid, PremiseID, id);


                if (c == 1)
                {
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been updated.", "Verification.aspx"), true);
                }
                else
                {
                    // In review mode the alert returns to PrimaryAuthorized.aspx?url=Validate, so
                    // the completeness check runs again.
                    if (Request.QueryString["url"] != null)
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been updated.", "PrimaryAuthorized.aspx?url=Validate"), true);
                    }
                    else
                    {
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", "showMessage('Data has been updated.', 'success');", true);
                    }

                    ClearBox();
                }

            }
            catch
            {
                msg.InnerHtml = "Data could not be updated. Please check the entered details.";
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
            }
        }

        /// <summary>
        /// Saves the profile upload under ~/ProfileImage as tick count, underscore and original
        /// name, and returns that name. Files up to 100 KB are saved as they are. Larger ones are
        /// saved under the original name, re-encoded as JPEG at quality 25 (10 above 500 KB) into
        /// the tick-prefixed name, and the original is deleted. If the result is still over 100 KB,
        /// an error is appended and "" returned. Without an upload it returns the name kept from
        /// the edit.
        /// </summary>
        private string GetImagePath(ref string error)
        {
            string filepath = "";

            if (FileUpload1.HasFile)
            {

                decimal fileSize = decimal.Round(Convert.ToDecimal(FileUpload1.PostedFile.ContentLength) / 1024, 2);
                if (fileSize <= 100)
                {
                    filepath = DateTime.Now.Ticks.ToString() + "_" + FileUpload1.FileName.ToString();
                    FileUpload1.PostedFile.SaveAs(Server.MapPath("~/ProfileImage/" + filepath));
                }
                else
                {
                    int quality = 25;
                    if (fileSize > 500)
                    {
                        quality = 10;
                    }
                    filepath = DateTime.Now.Ticks.ToString() + "_" + FileUpload1.FileName.ToString();
                    FileUpload1.PostedFile.SaveAs(Server.MapPath("~/ProfileImage/" + FileUpload1.FileName.ToString()));
                    using (System.Drawing.Image imgPhoto = System.Drawing.Image.FromFile(Server.MapPath("~/ProfileImage/") + FileUpload1.FileName.ToString(), true))
                    {
                        Utility.SaveJpeg(Server.MapPath("~/ProfileImage/" + filepath), imgPhoto, quality);
                    }
                    System.IO.File.Delete(Server.MapPath("~/ProfileImage/" + FileUpload1.FileName.ToString()));

                    FileInfo fi = new FileInfo(Server.MapPath("~/ProfileImage/" + filepath));

                    // fi.Length / 1024 is integer division and drops the remainder, so files up to
                    // 103,423 bytes count as 100 KB and pass.
                    if (fi.Length / 1024 > 100)
                    {
                        error = error + "Profile image size must not be greater than 100KB <br/>";
                        return "";
                    }
                }
            }
            else
            {
                return lbl_ImagePath.Text;
            }
            return filepath;
        }

        /// <summary>
        /// Uses the same naming for proof documents under ~/Document/PrimaryAuthorized. A PDF is
        /// saved only if it is at most 102,400 bytes (100 × 1024); it cannot be shrunk, so anything
        /// larger is an error. Other files are handled as images. Up to 100 KB they are saved as
        /// they are. Above that they are re-encoded as JPEG at quality 40 (10 above 500 KB) and
        /// rejected if still over 100 KB.
        /// </summary>
        private string GetFilePath(ref string error)
        {
            string filepath = "";

            if (FileUpload2.HasFile)
            {
                string ext = System.IO.Path.GetExtension(FileUpload2.FileName);
                if (ext.ToLower() == ".pdf")
                {
                    if (FileUpload2.PostedFile.ContentLength <= 102400)
                    {
                        filepath = DateTime.Now.Ticks.ToString() + "_" + FileUpload2.FileName.ToString();
                        FileUpload2.PostedFile.SaveAs(Server.MapPath("~/Document/PrimaryAuthorized/" + filepath));
                        return filepath;
                    }
                    else
                    {
                        error = error + "Document size must not be greater than 100KB";
                        return "";
                    }
                }
                else
                {
                    decimal fileSize = decimal.Round(Convert.ToDecimal(this.FileUpload2.PostedFile.ContentLength) / 1024, 2);
                    if (fileSize <= 100)
                    {
                        filepath = DateTime.Now.Ticks.ToString() + "_" + FileUpload2.FileName.ToString();
                        FileUpload2.PostedFile.SaveAs(Server.MapPath("~/Document/PrimaryAuthorized/" + filepath));
                        return filepath;
                    }
                    else
                    {
                        int quality = 40;
                        if (fileSize > 500)
                        {
                            quality = 10;
                        }
                        // The upload is written under its plain name first because Image.FromFile
                        // needs a file on disk. The using block disposes the image, releasing the
                        // file so it can be deleted.
                        filepath = DateTime.Now.Ticks.ToString() + "_" + FileUpload2.FileName.ToString();
                        FileUpload2.PostedFile.SaveAs(Server.MapPath("~/Document/PrimaryAuthorized/" + FileUpload2.FileName.ToString()));
                        using (System.Drawing.Image imgPhoto = System.Drawing.Image.FromFile(Server.MapPath("~/Document/PrimaryAuthorized/") + FileUpload2.FileName.ToString(), true))
                        {
                            Utility.SaveJpeg(Server.MapPath("~/Document/PrimaryAuthorized/" + filepath), imgPhoto, quality);
                        }
                        System.IO.File.Delete(Server.MapPath("~/Document/PrimaryAuthorized/" + FileUpload2.FileName.ToString()));

                        FileInfo fi = new FileInfo(Server.MapPath("~/Document/PrimaryAuthorized/" + filepath));

                        if (fi.Length / 1024 > 100)
                        {
                            error = error + "Document size must not be greater than 100KB";
                            return "";
                        }
                        return filepath;
                    }
                }
            }
            else
            {
                return lbl_DocName.Text;
            }
        }

        /// <summary>
        /// Resets the form for a new entry. Clearing lbl_KMPID switches the next save from
        /// UpdateData back to AddData. Clearing the two name labels stops the previous files from
        /// being reused. Nationality defaults back to rdo_Yes.
        /// </summary>
        private void ClearBox()
        {
            chk_Primary.Checked = false;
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
            drp_docType.Value = "0";
            lbl_KMPID.Text = string.Empty;
            lbl_ImagePath.Text = string.Empty;
            lbl_DocName.Text = string.Empty;
            Image1.ImageUrl = "~/images/default.png";
            dvFile.Visible = false;
            drp_Dis.SelectedIndex = 0;
            rdo_Yes.Checked = true;
        }

        /// <summary>
        /// Stores 1 for male, 2 for female, 3 for other and 0 if none is checked.
        /// RadGrid1_ItemCommand maps the same codes back to the radio buttons.
        /// </summary>
        private int GetGender()
        {
            int gender = 0;

            if (rdo_Male.Checked)
                gender = 1;
            else if (rdo_FeMale.Checked)
                gender = 2;
            else if (rdo_Other.Checked)
                gender = 3;

            return gender;
        }

        /// <summary>
        /// Nationality code as a string: "1" for rdo_Yes, "2" for rdo_No, "" if neither is checked.
        /// The completeness check requires a PAN only when this converts to 1.
        /// </summary>
        private string GetNationality()
        {
            string nationality = "";

            if (rdo_Yes.Checked)
                nationality = "1";
            else if (rdo_No.Checked)
                nationality = "2";

            return nationality;
        }

        /// <summary>
        /// Switches to list view: the grid is expanded, the form and its buttons are hidden, and
        /// Previous is relabelled Back. btnPrevious_Click then sees the hidden form and restores
        /// it.
        /// </summary>
        protected void btnShowList_Click(object sender, EventArgs e)
        {
            RadPanelBar1.ExpandMode = PanelBarExpandMode.SingleExpandedItem;
            RadPanelBar1.Items[0].Expanded = true;
            btnAdd.Visible = false;
            btnNext.Visible = false;
            btnShowList.Visible = false;
            btnPrevious.Text = "Back";
            div_Add.Visible = false;

            msg.InnerHtml = string.Empty;
        }

        /// <summary>
        /// Same flow as btnNext_Click but with c = 0, so a successful save keeps the user on this
        /// page.
        /// </summary>
        protected void btnAdd_Click(object sender, EventArgs e)
        {
            int c = 0;
            if (Validate())
            {
                if (lbl_KMPID.Text.Trim() == "")
                {
                    AddData(c);
                }
                else
                {
                    UpdateData(c);
                }
            }
        }

        /// <summary>
        /// Returns to PrimaryAuthorized.aspx without the review query string.
        /// </summary>
        protected void btnBack_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/PrimaryAuthorized.aspx");
        }

        /// <summary>
        /// Handles grid row commands. The row's ID is written to lbl_KMPID before the command name
        /// is checked, so it is set for both edit and delete. DeleteData reads it, and after an
        /// edit it makes the next save an update.
        /// </summary>
        protected void RadGrid1_ItemCommand(object source, GridCommandEventArgs e)
        {
            GridDataItem item = (GridDataItem)e.Item;
            // The ID is read from the table view's DataKeyValues using the row's index.
            int KMPID = Convert.ToInt32(item.OwnerTableView.DataKeyValues[item.ItemIndex]["ID"]);
            lbl_KMPID.Text = KMPID.ToString();

            if (e.CommandName == "EditPartners")
            {
                KMP objKMP;
                DocumentMaster objDoc;

                decimal partyid = Convert.ToDecimal(Session["PartyId"]);
                decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);

                objKMP = (from d in Entity.KMPs
                          where d.ID == KMPID
                          && d.PremiseID == PremiseID
                          && d.PartyMasterID == partyid
                          select d
                             ).FirstOrDefault();

                objDoc = (from d in Entity.DocumentMasters
                          where d.kmpid == KMPID
                          select d).FirstOrDefault();

                chk_Primary.Checked = (objKMP.IsPrimary == 1 ? true : false);
                txt_FirstName.Value = objKMP.FirstName;
                txt_MiddleName.Value = objKMP.MiddleName;
                txt_LastName.Value = objKMP.LastName;
                txt_FH_FN.Value = objKMP.FatherFirstName;
                txt_FH_MN.Value = objKMP.FatherMiddleName;
                txt_FH_LN.Value = objKMP.FatherLastName;
                // The stored date is turned back into dd-MM-yyyy, the format GetDOB parses; 0
                // shows as blank.
                txt_DOB.Value = objKMP.dob == 0 ? "" : Utility.NumberToDate(objKMP.dob.ToString()).ToString("dd-MM-yyyy");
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

                string pan = (from p in Entity.PartyMasters
                              where p.ID == partyid
                              select p.PANNo).FirstOrDefault();

                // When the party has a PAN that differs from this signatory's, hdn1 holds the
                // party PAN and the divprop blocks are shown. When the two match, hdn1 is cleared.
                // A blank party PAN leaves both as they were.
                if (pan != null && pan.Trim() != "")
                {
                    if (pan.Trim() != objKMP.PAN)
                    {
                        hdn1.Value = pan;
                        divprop.Style.Add(HtmlTextWriterStyle.Display, "block");
                        divpropmsg.Style.Add(HtmlTextWriterStyle.Display, "block");
                    }
                    else
                    {
                        hdn1.Value = "";
                    }
                }

                txt_Aadhar.Value = objKMP.aadharno;
                txt_Flat.Value = objKMP.flatno;
                txt_Floor.Value = objKMP.floorno;
                txt_Building.Value = objKMP.premisename;
                txt_Road.Value = objKMP.roadno;
                txt_Village.Value = objKMP.village;

                // The state is set and its districts rebound before the saved district is
                // assigned, so drp_Dis already contains that district's value.
                drp_state.Value = objKMP.statecode;

                this.BindDistrict(drp_state.Value, "Select");

                drp_Dis.Value = objKMP.city;

                txt_Pincode.Value = objKMP.pinno == 0 ? "" : Convert.ToString(objKMP.pinno);

                if (objKMP.nationality == "1")
                {
                    rdo_Yes.Checked = true;
                }
                else if (objKMP.nationality == "2")
                {
                    rdo_No.Checked = true;
                }

                txt_Passport.Value = objKMP.passportno;

                // The preview is set only when an image name is stored. The name is always copied
                // to lbl_ImagePath, so GetImagePath can reuse it when no new image is uploaded.
                if (!string.IsNullOrEmpty(objDoc.imagefl))
                {
                    Image1.ImageUrl = "~/ProfileImage/" + objDoc.imagefl;
                }

                lbl_ImagePath.Text = objDoc.imagefl;

                drp_docType.Value = objDoc.DocType;

                lbl_DocName.Text = objDoc.filepdf;

                if (!string.IsNullOrEmpty(objDoc.filepdf))
                {
                    hlFile.NavigateUrl = "~/Document/PrimaryAuthorized/" + ((objDoc.filepdf));

                    // The display name drops the tick prefix. With no slash in the name,
                    // LastIndexOf gives -1, so the text starts at index 19, just after an 18-digit
                    // tick count and its underscore. For example, "638000000000000000_pan.pdf"
                    // shows "pan.pdf".
                    hlFile.Text = objDoc.filepdf.Substring(objDoc.filepdf.LastIndexOf("/") + 20);

                    dvFile.Visible = true;
                }

                RadPanelBar1.ExpandMode = PanelBarExpandMode.MultipleExpandedItems;
                RadPanelBar1.Items[0].Expanded = false;

                // In review mode only Save and the form are shown; otherwise the full set of form
                // buttons comes back.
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
        /// Soft delete: sets delflag to 1 on the KMPType 1 row whose ID is in lbl_KMPID and on each
        /// of its non-deleted document rows. It then reloads PrimaryAuthorized.aspx, keeping the
        /// review query when present. Files on disk are left in place. An empty label gives ID 0.
        /// </summary>
        private void DeleteData()
        {
            decimal KMPId = string.IsNullOrEmpty(lbl_KMPID.Text) ? 0 : Convert.ToDecimal(lbl_KMPID.Text);

            var objDataOld = (from p in Entity.KMPs
                              where p.ID == KMPId
                              && p.delflag == 0
                              && p.KMPType == 1
                              select p).FirstOrDefault();
            objDataOld.delflag = 1;
            Entity.SaveChanges();

            foreach (DocumentMaster objKMP in (from p in Entity.DocumentMasters
                                               where p.kmpid == KMPId
                                               && p.delflag == 0
                                               select p).ToList())
            {
                objKMP.delflag = 1;
                Entity.SaveChanges();
            }
            if (Request.QueryString["url"] != null)
            {
                Response.Redirect("~/PrimaryAuthorized.aspx?url=Validate");
            }
            else
            {
                Response.Redirect("PrimaryAuthorized.aspx");
            }
        }

        public static bool isValidEmail(string inputEmail)
        {
            string strRegex = @"^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}" +
            @"\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))" +
            @"([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$";
            Regex re = new Regex(strRegex);
            if (re.IsMatch(inputEmail))
                return (true);
            else
                return (false);
        }

        /// <summary>
        /// Splits the list on commas and trims each part, so "12, 15" yields "12" and "15". It
        /// returns true if any part equals strID. An empty list gives one empty part, which matches
        /// no ID.
        /// </summary>
        private bool CheckID(string strID, string PrimaryAuthorizedID)
        {
            bool _check = false;

            string[] sArray = PrimaryAuthorizedID.Split(new Char[] { ',' });

            foreach (string rowID in sArray)
            {
                if (rowID.Trim() == strID)
                {
                    _check = true;
                }
            }
            return _check;
        }

        /// <summary>
        /// In review mode, colours each data row light red when its ID is in PrimaryAuthorizedID
        /// and light green otherwise. Any exception while reading the key or setting the colour is
        /// swallowed, leaving that row uncoloured.
        /// </summary>
        protected void RadGrid1_ItemDataBound(object sender, GridItemEventArgs e)
        {
            try
            {
                if (e.Item is GridDataItem && Request.QueryString["url"] != null)
                {
                    GridDataItem dataItem = (GridDataItem)e.Item;

                    string strId = dataItem.GetDataKeyValue("ID").ToString();

                    if (CheckID(strId, PrimaryAuthorizedID))
                    {
                        dataItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ffcccc");
                    }
                    else
                    {
                        dataItem.BackColor = System.Drawing.ColorTranslator.FromHtml("#ebfaeb");
                    }

                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Recomputes verification after a save. The KMP row, matched on party, premise, ID,
        /// KMPType 1 and not deleted, gets IsVerified from Validation.Check_PrimaryAuthorized, and
        /// the master page's img_Primary is shown only when that value is 1. The first SaveChanges
        /// writes the flag before Check_Validated supplies IsValidated for the premise's
        /// VerificationGSTs row. Nothing happens when the KMP row is not found.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid, decimal kmpId)
        {


            objValidation = new Validation();

            KMP objKMP = Entity.KMPs.Where(kmp => kmp.PartyMasterID == partyid
                && kmp.PremiseID == partypremiseid
                && kmp.ID == kmpId
                && kmp.KMPType == 1
                && kmp.delflag == 0).FirstOrDefault();

            if (objKMP != null)
            {
                objKMP.IsVerified = objValidation.Check_PrimaryAuthorized(partyid, partypremiseid, kmpId);

                if (objKMP.IsVerified == 1)
                {
                    HtmlImage imgprim = (HtmlImage)this.Page.Master.FindControl("img_Primary");
                    imgprim.Visible = true;
                }
                else
                {
                    HtmlImage imgprim = (HtmlImage)this.Page.Master.FindControl("img_Primary");
                    imgprim.Visible = false;
                }

                Entity.SaveChanges();

                var objIsValidate = (from p in Entity.VerificationGSTs
                                     where p.PartyMasterID == partyid
                                     && p.PremiseID == partypremiseid
                                     select p).FirstOrDefault();

                // Without a VerificationGSTs row for this party and premise, only the signatory
                // flag is updated.
                if (objIsValidate != null)
                {
                    objIsValidate.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                Entity.SaveChanges();


            }
        }

    }
}
