/*
 * Loads a party, one of its premises and that premise's existing registrations into an editable
 * taxpayer form, and writes the edits back through one entity context. On a first, non-postback
 * load BindData fills the dropdowns and text boxes and builds the repeating registration rows as
 * raw HTML. Dropdown change events rebind the lists that depend on them: state to ward,
 * commissionerate to division to range, and constitution to proof documents. On submit
 * btnNext_Click validates the PAN and the upload, copies form values onto the tracked party and
 * premise, and replaces all of the premise's registrations with the posted rows. It then saves and
 * recomputes the verification flags. When a url query string is present, BindData also calls
 * Check_TaxPayerDetail, which outlines empty fields in red and closes the modal if none are found.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Text.RegularExpressions;
using System.Security.Cryptography;
using System.Data;
using Telerik.Web.UI;
using System.Security.Cryptography.X509Certificates;

namespace GstRegistration
{
    public partial class WebForm1 : System.Web.UI.Page
    {
        /// <summary>
        /// One entity connection per page instance, built from the configured connection string;
        /// every context this page creates shares it.
        /// </summary>
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());


        /// <summary>
        /// Entity context used by every query and save on this page; Page_PreInit creates it and
        /// Page_Load replaces it with a new one over the same connection, so all later tracking
        /// happens in the Page_Load instance.
        /// </summary>
        gstrcomp2Entities1 ent;
        /// <summary>
        /// Set only inside SetIsVerified, which uses it to recompute the verification flags after a
        /// save.
        /// </summary>
        Validation objValidation;
        /// <summary>
        /// Chooses the master page, which ASP.NET only allows before or during PreInit. Admin and
        /// employee users get an admin layout and all other logged-in user types get the main
        /// layout, each with a separate variant for the dealer site. With no USERTYPE in session
        /// the markup's own master page is left in place.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null)
            {

                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower()=="employee")
                {
                    if (Utility.IsDealerSite())
                    {
                        this.MasterPageFile = "~/adminIris.master";
                    }
                    else
                        this.MasterPageFile = "~/admin.master";
                    // The return stops the second block from overwriting the admin master page
                    // with the main one.
                    return;
                }
            }

            if (Session["USERTYPE"] != null)
            {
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
        /// <summary>
        /// Wires the dropdown change handlers, checks the session and, on the first GET, binds the
        /// form. Handlers are attached on every request because delegate subscriptions are not kept
        /// between postbacks, and HtmlSelect raises ServerChange after Load, so wiring them here is
        /// early enough.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            this.drp_state.ServerChange += new EventHandler(this.drp_state_ServerChange);
            this.drp_constitution.ServerChange += new EventHandler(this.drp_constitution_ServerChange);
            this.drp_CommCode.ServerChange += new EventHandler(this.drp_CommCode_ServerChange);
            this.drp_Division.ServerChange += new EventHandler(this.drp_Division_ServerChange);
            // All five session keys must be present; PartyId and PREMISEID identify the party and
            // premise that every query on the page filters by.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null && Session["PARTYID"] != null && Session["PREMISEID"] != null)
            {
                // Binding only on the first request lets view state keep the user's edits across
                // dropdown postbacks instead of reloading database values over them.
                if (!this.IsPostBack)
                {
                    this.BindData();
                    // When the helper reports this party and premise as verified (value 1), a
                    // startup script opens the RadWindow once the client page has loaded. The
                    // script removes its own load handler after the first call, so the window
                    // opens only once per page load.
                    if (Utility.IsVerified(Convert.ToDecimal(this.Session["PartyId"]), Convert.ToDecimal(Session["PREMISEID"])) == 1)
                    {
                        string script = "<script language='javascript'>function f(){RadWindowOpen(); Sys.Application.remove_load(f);}; Sys.Application.add_load(f);</script>";
                        Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", script);
                    }
                }
                if (this.Session["upload"] != null)
                {
                    // An upload flag of 1 in session hides the submit button, so the form cannot
                    // be saved in that state.
                    if (Convert.ToInt32(Session["upload"]) == 1)
                    {
                        btnNext.Visible = false;
                    }
                }

                // Runs on every request, postbacks included, so the ward or central-jurisdiction
                // section always matches the stored premise flag.
                this.SetJurisdictionDiv();
            }
            else
            {
                // Response.Redirect with one argument ends the response, so FileDownload below is
                // not reached for visitors without a session.
                Response.Redirect(Utility.GetPageUrl("login"));
            }

            // Relies on lbl_DocName keeping its text in view state after BindData set it on the
            // first load.
            this.FileDownload();
        }

        /// <summary>
        /// Rebuilds the range list for the newly chosen division with nothing preselected, so the
        /// list falls back to its "Select" placeholder.
        /// </summary>
        private void drp_Division_ServerChange(object sender, EventArgs e)
        {
            this.BindRange(this.drp_Division.Value, "");
        }
        /// <summary>
        /// Rebuilds only the division list for the new commissionerate; the range list keeps its
        /// old items until the division changes too.
        /// </summary>
        private void drp_CommCode_ServerChange(object sender, EventArgs e)
        {
            this.BindDivision(this.drp_CommCode.Value, "");
        }

        /// <summary>
        /// Reloads the proof-document list because constitution 14 has its own single-option list
        /// (see BindProof).
        /// </summary>
        private void drp_constitution_ServerChange(object sender, EventArgs e)
        {
            BindProof();
        }
        /// <summary>
        /// Returns true only when a non-deleted premise (Delflag 0) for the session party and
        /// premise exists and its IsUnderCenterJuris value is exactly 1. A missing premise, a
        /// deleted one, or any other flag value gives false.
        /// </summary>
        public bool IsUnderCenterJuris()
        {
            bool flag = false;
            decimal partyid = Convert.ToDecimal(this.Session["PartyId"]);
            decimal partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            var premise = ent.PartyPremises.Where(p =>
                      p.PartyMasterID == partyid
                      && p.ID == partypremiseid
                      && p.Delflag == 0).FirstOrDefault();
            if (premise != null)
            {
                if (premise.IsUnderCenterJuris == 1)
                    flag = true;
            }
            return flag;
        }
        /// <summary>
        /// Shows exactly one of the two jurisdiction sections: the commissionerate/division/range
        /// block for centrally administered premises, otherwise the ward block.
        /// </summary>
        public void SetJurisdictionDiv()
        {
            if (this.IsUnderCenterJuris())
            {
                this.dvWard.Visible = false;
                this.dvJuris.Visible = true;
            }
            else
            {
                this.dvWard.Visible = true;
                this.dvJuris.Visible = false;
            }

        }

        /// <summary>
        /// Shows the download area only when a stored document name exists. BindData fills
        /// lbl_DocName from the party's DocumentPath, and an empty path keeps the area hidden.
        /// </summary>
        public void FileDownload()
        {

            if (!string.IsNullOrEmpty(this.lbl_DocName.Text))
            {
                this.dvFile.Visible = true;
            }
            else
            {
                this.dvFile.Visible = false;
            }

        }

        /// <summary>
        /// A new state selects the "Select" placeholder in the rebuilt ward list, because that
        /// placeholder's value is "Select".
        /// </summary>
        public void drp_state_ServerChange(object sender, EventArgs e)
        {
            this.BindWard(this.drp_state.Value, "Select");
        }

        /// <summary>
        /// Replaces the ward list with the wards for the given state, puts a "Select" placeholder
        /// first and preselects the matching ward code. If the dataset is null only the placeholder
        /// remains. Any exception is swallowed, leaving the list in whatever partial state it
        /// reached.
        /// </summary>
        private void BindWard(string state, string selected = "")
        {
            try
            {
                this.drp_Ward.Items.Clear();

                DataSet ds = Utility.GetWard(state);
                if (ds != null)
                {
                    this.drp_Ward.DataSource = ds;
                    this.drp_Ward.DataValueField = "WardCode";
                    this.drp_Ward.DataTextField = "WardName";
                    this.drp_Ward.DataBind();
                }
                // Inserted after DataBind so that the binding does not remove it; at index 0 it is
                // also the fallback chosen by GetSelectedIndex.
                this.drp_Ward.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "Select"));
                this.drp_Ward.SelectedIndex = GetSelectedIndex(selected, this.drp_Ward);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns the index of the first item whose value equals the given string, or 0 when none
        /// match. Each bind method inserts its placeholder at 0, so a miss selects the placeholder.
        /// Example: with items Select, 01, 02 and selected "02" the result is 2; with "" or an
        /// unknown code it is 0.
        /// </summary>
        private int GetSelectedIndex(string selected, HtmlSelect ddl)
        {
            int index = 0;
            for (int i = 0; i < ddl.Items.Count; i++)
            {
                if (ddl.Items[i].Value == selected)
                {
                    index = i;
                    break;
                }

            }
            return index;
        }

        /// <summary>
        /// Fills the whole form from the database on the first load. Party and premise are looked
        /// up by the session ids, the state and constitution lists are bound, the stored values are
        /// copied into the controls, and the dependent lists are rebuilt in order. The registration
        /// rows are rendered as HTML into dvRow. A missing party or premise leaves the fields empty
        /// but still binds the lists and renders any registrations.
        /// </summary>
        private void BindData()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            var party = ent.PartyMasters.Where(p => p.ID == partyid).FirstOrDefault();

            // Unlike IsUnderCenterJuris, this lookup does not filter on Delflag, so a deleted
            // premise still fills the form.
            var premise = ent.PartyPremises.Where(p =>
                        p.PartyMasterID == partyid
                        && p.ID == partypremiseid).FirstOrDefault();


            var existReg = ent.ExistingRegistrations.Where(r => r.PartyMasterID == partyid
                        && r.PartyPremiseId == partypremiseid).ToList();

            drp_state.DataTextField = "State";
            drp_state.DataValueField = "StateCode";
            drp_state.DataSource = ent.StateMas;
            drp_state.DataBind();


            this.drp_constitution.DataTextField = "Name";
            this.drp_constitution.DataValueField = "Id";
            this.drp_constitution.DataSource = this.ent.Constitutions;
            this.drp_constitution.DataBind();
            // The constitution placeholder has value "0", which Check_TaxPayerDetail treats as no
            // constitution chosen.
            this.drp_constitution.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select One Business Area", "0"));

            if ((party != null) && (premise != null))
            {
                this.txt_tradename.Value = party.TradeName;
                // Constitution 8 shows the proprietor name in the first legal-name box; every
                // other constitution shows the legal name as per state there. txt_legalname1
                // always gets the state legal name.
                if (party.ConstitutionMasterID == 8)
                {
                    txt_legalname.Value = party.ProprietorName;
                }
                else
                {
                    this.txt_legalname.Value = party.LegalNameasperState;
                }
                this.txt_legalname1.Value = party.LegalNameasperState;
                this.txt_pan.Value = party.PANNo;
                this.drp_constitution.Value = party.ConstitutionMasterID.ToString();

                // Constitution 7 is the "other" choice, which is the only case that stores free
                // text in ConstitutionOther.
                if (Convert.ToInt32(party.ConstitutionMasterID) == 7)// other is selected
                {
                    this.txt_otherConst.Value = party.ConstitutionOther;
                }

                // drp_state is assigned before BindWard so that BindWard reads the stored state
                // code from it.
                this.drp_state.Value = premise.StateCode.ToString();
                this.drp_Ward.Value = premise.WardCircle;
                this.txt_jurisdiction.Value = premise.CenterJurisdiction;

                // BindProof must run before the proof value is assigned, because the value can
                // only select an option that already exists.
                BindProof();
                drp_Proof.Value = party.TypeOfDocument;

                if (!string.IsNullOrEmpty(party.DocumentPath))
                {
                    this.lbl_DocName.Text = party.DocumentPath;
                    // The stored path is a bare file name under the ConstitutionProof folder, as
                    // written by GetFilePath.
                    this.hlFile.NavigateUrl = "~/Document/ConstitutionProof/" + party.DocumentPath;
                    // When the name contains no "/", LastIndexOf returns -1 and the text starts at
                    // index 19. That removes the 18-digit tick count and underscore that
                    // GetFilePath puts in front of saved files. Example:
                    // "638000000000000000_deed.pdf" is shown as "deed.pdf".
                    this.hlFile.Text = party.DocumentPath.Substring(party.DocumentPath.LastIndexOf("/") + 20);
                }


                // Rebuilds the ward list for the stored state and reselects the stored ward, since
                // the earlier assignment to drp_Ward ran before its items existed.
                BindWard(this.drp_state.Value, premise.WardCircle);
                // The cascade has to run in this order. Each Bind call sets the control's
                // selection, and the next call reads that control's Value to fetch the child list.
                // If a stored code is not found, the parent falls back to "Select", and that value
                // is what the child query receives.
                BindCommCode(premise.CommissionerateCode);
                BindDivision(this.drp_CommCode.Value, premise.DivisionCode);
                BindRange(this.drp_Division.Value, premise.RangeCode);
            }

            // Every registration becomes one row of inputs that share the names ddlRegType, regno
            // and dtReg. The browser posts the rows as repeated fields, which ASP.NET joins with
            // commas and btnNext_Click splits again. The first row has visible labels with
            // required markers and no remove button. Later rows hide their labels and add a
            // removeButton, so at least one row always stays.
            if (existReg != null)
            {
                if (existReg.Count > 0)
                {
                    this.dvRow.InnerHtml = string.Empty;
                    string html = string.Empty;
                    for (int i = 0; i < existReg.Count; i++)
                    {
                        if (i == 0)
                        {
                            html = html + "" +
                                                "<div class=\"col-md-12\">" + Environment.NewLine +

                                                      "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                                      "<label class=\"\">Registration Type<span style=\"color:red;font-weight:bold;\">*</span></label>" + Environment.NewLine +
                                                      "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine +
                                                        "<option>Select</option>" + Environment.NewLine;

                            // Each flag is "selected" only for the option whose code equals the
                            // stored type. A type outside these eleven codes leaves every flag
                            // empty, so the browser shows the plain "Select" option.
                            string selsvat = (existReg[i].RegistrationType == "svat") ? "selected" : "";
                            string selcst = (existReg[i].RegistrationType == "cst") ? "selected" : "";
                            string seld = (existReg[i].RegistrationType == "et") ? "selected" : "";
                            string sele = (existReg[i].RegistrationType == "ent") ? "selected" : "";
                            string self = (existReg[i].RegistrationType == "hlt") ? "selected" : "";

                            string selcust = (existReg[i].RegistrationType == "ce") ? "selected" : "";
                            string selh = (existReg[i].RegistrationType == "svtax") ? "selected" : "";
                            string seli = (existReg[i].RegistrationType == "cin") ? "selected" : "";
                            string selj = (existReg[i].RegistrationType == "llp") ? "selected" : "";
                            string selk = (existReg[i].RegistrationType == "iec") ? "selected" : "";
                            string sell = (existReg[i].RegistrationType == "mnt") ? "selected" : "";

                            html = html +
                                                      "<option value=\"svat\"" + selsvat + ">TIN under Value Added Tax</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"cst\"" + selcst + ">Central Sales Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"et\"" + seld + ">Entry Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"ent\"" + sele + ">Entertainment Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"hlt\"" + self + ">Hotel and Luxury Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"ce\"" + selcust + ">Central Excise Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"svtax\"" + selh + ">Service Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"cin\"" + seli + ">Corporate Identity Number/Foreign Company Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"llp\"" + selj + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" +
                                                          Environment.NewLine;
                            html = html +
                                                        "<option value=\"iec\"" + selk + ">Importer/Exporter Code Number</option>" +
                                                          Environment.NewLine;
                            html = html +
                                                        "<option value=\"mnt\"" + sell + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                          "</select>" + Environment.NewLine +
                                                      "</div>" +
                                                      Environment.NewLine +

                                                      "<div class=\"col-md-3 text-lebal\">" +
                                                      Environment.NewLine +

                                                      "<label class=\"\">Registration Number<span style=\"color:red;font-weight:bold;\">*</span></label>";
                            // Registration numbers are HTML-encoded before being put into the
                            // value attribute, so quotes or angle brackets in stored data cannot
                            // break the generated markup.
                            html = html +

                                                         "<input type=\"text\" class=\"form-control\" " + "name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlEncode(existReg[i].RegistrationNumber) + "\"" + "/>" +
                                                          Environment.NewLine +
                                                      "</div>" +
                                                  Environment.NewLine;


                            html = html +
                                                  "<div class=\"col-md-3 text-lebal\">" +
                                                  Environment.NewLine +
                                                  "<label class=\"\">Date of Registration<span style=\"color:red;font-weight:bold;\">*</span></label>" + Environment.NewLine;
                            // The stored registration date is a number that
                            // Utility.NumberToDateString turns back into display text.
                            // btnNext_Click later reads that text by fixed character positions.
                            html = html +
                                                  "<input type=\"text\" id=\"Text2\" class=\"form-control csreg\" " + "name=\"dtReg\"" + " placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlEncode(Utility.NumberToDateString(existReg[i].RegistrationDate.ToString())) + "\"" + "/>" + Environment.NewLine +

                                              "</div>" + Environment.NewLine +
                                              "</div>";
                        }
                        else
                        {
                            html = html +
                                 "<div class=\"form-group col-md-12\">" +
                                              Environment.NewLine +
                                              "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                              "<label class=\"hide\">Registration Type</label>" + Environment.NewLine +
                                              "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine +
                                    "<option>Select</option>" + Environment.NewLine;

                            string selsvat = (existReg[i].RegistrationType == "svat") ? "selected" : "";
                            string selcst = (existReg[i].RegistrationType == "cst") ? "selected" : "";
                            string seld = (existReg[i].RegistrationType == "et") ? "selected" : "";
                            string sele = (existReg[i].RegistrationType == "ent") ? "selected" : "";
                            string self = (existReg[i].RegistrationType == "hlt") ? "selected" : "";

                            string selcust = (existReg[i].RegistrationType == "ce") ? "selected" : "";
                            string selh = (existReg[i].RegistrationType == "svtax") ? "selected" : "";
                            string seli = (existReg[i].RegistrationType == "cin") ? "selected" : "";
                            string selj = (existReg[i].RegistrationType == "llp") ? "selected" : "";
                            string selk = (existReg[i].RegistrationType == "iec") ? "selected" : "";
                            string sell = (existReg[i].RegistrationType == "mnt") ? "selected" : "";

                            html = html +
                                                      "<option value=\"svat\"" + selsvat + ">TIN under Value Added Tax</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"cst\"" + selcst + ">Central Sales Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"et\"" + seld + ">Entry Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"ent\"" + sele + ">Entertainment Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"hlt\"" + self + ">Hotel and Luxury Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"ce\"" + selcust + ">Central Excise Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"svtax\"" + selh + ">Service Tax Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"cin\"" + seli + ">Corporate Identity Number/Foreign Company Registration Number</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                        "<option value=\"llp\"" + selj + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" +
                                                          Environment.NewLine;
                            html = html +
                                                        "<option value=\"iec\"" + selk + ">Importer/Exporter Code Number</option>" +
                                                          Environment.NewLine;
                            html = html +
                                                        "<option value=\"mnt\"" + sell + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" +
                                                          Environment.NewLine;

                            html = html +
                                                          "</select>" + Environment.NewLine +
                                                      "</div>" +
                                                      Environment.NewLine +

                                                      "<div class=\"col-md-3 text-lebal\">" +
                                                      Environment.NewLine +
                                                      "<span class=\"hide\">Registration Number</span>";
                            html = html +

                                                         "<input type=\"text\" class=\"form-control\" " + "id=\"Text1\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlEncode(existReg[i].RegistrationNumber) + "\"" + "/>" +
                                                          Environment.NewLine +
                                                      "</div>" +
                                                  Environment.NewLine;


                            html = html +
                                                  "<div class=\"col-md-3 text-lebal\">" +
                                                  Environment.NewLine +
                                                   "<span class=\"hide\">Date of Registration</span>" + Environment.NewLine;
                            html = html +
                                                  "<input type=\"text\" class=\"form-control csreg\" " + "name=\"dtReg\"" + " placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlEncode(Utility.NumberToDateString(existReg[i].RegistrationDate.ToString())) + "\"" + "/>" + Environment.NewLine +

                                              "</div>" + Environment.NewLine +

                                                 "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                                 "<button type=\"button\" class=\"removeButton\" data-toggle=\"tooltip\" data-placement=\"top\" title=\"Remove Fields\"><i class=\"fa fa-times\"> Delete</i></button>" + Environment.NewLine +

                                                 "</div>" + Environment.NewLine +


                                              "</div>";
                        }
                    }

                    // The whole markup replaces dvRow's content in one assignment. When no
                    // registrations exist this line is skipped, and dvRow keeps whatever its
                    // markup declares.
                    this.dvRow.InnerHtml = html;

                }
            }

            // The url query parameter switches on completeness checking. It reuses the entities
            // loaded above instead of querying them again.
            if (Request.QueryString["url"] != null)
            {
                Check_TaxPayerDetail(party, premise, existReg);
            }
        }

        /// <summary>
        /// Rebuilds the proof-of-constitution list. Constitution 14 gets only "Partnership Deed"
        /// (PARD). Any other value, including the "0" placeholder, gets every document type in
        /// category 1 from the database. Both branches put "Select" first.
        /// </summary>
        private void BindProof()
        {
            try
            {
                this.drp_Proof.Items.Clear();
                // Convert.ToInt32 throws for an empty or non-numeric value; the catch below then
                // leaves the list empty, because it was cleared first.
                if (Convert.ToInt32(this.drp_constitution.Value) != 14)
                {
                    var proofDocumentTypes = from r in ent.DocumentTypes
                               where r.DocumentCategory == 1
                               select r;
                    this.drp_Proof.DataTextField = "TypeOfDocument";
                    this.drp_Proof.DataValueField = "DocValue";
                    this.drp_Proof.DataSource = proofDocumentTypes;
                    this.drp_Proof.DataBind();
                    this.drp_Proof.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "Select"));

                }
                else
                {

                    this.drp_Proof.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select", "Select"));
                    this.drp_Proof.Items.Insert(1, new System.Web.UI.WebControls.ListItem("Partnership Deed", "PARD"));
                }

            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Binds the commissionerate list from the helper's dataset, adds the "Select
        /// Commissionerate" placeholder with value "Select", and preselects the given code or the
        /// placeholder.
        /// </summary>
        private void BindCommCode(string selected = "")
        {
            DataSet ds = Utility.GetCommCode();
            if (ds != null)
            {
                this.drp_CommCode.DataTextField = "CommText";
                this.drp_CommCode.DataValueField = "CommValue";
                this.drp_CommCode.DataSource = ds;
                this.drp_CommCode.DataBind();
            }
            this.drp_CommCode.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select Commissionerate", "Select"));
            this.drp_CommCode.SelectedIndex = GetSelectedIndex(selected, this.drp_CommCode);
        }

        /// <summary>
        /// Binds the divisions for one commissionerate code. When the parent shows its placeholder,
        /// the code passed in is the literal "Select", and the result depends on what
        /// Utility.GetDivision returns for it.
        /// </summary>
        private void BindDivision(string commCode, string selected = "")
        {
            DataSet ds = Utility.GetDivision(commCode);
            if (ds != null)
            {
                this.drp_Division.DataTextField = "DivText";
                this.drp_Division.DataValueField = "DivValue";
                this.drp_Division.DataSource = ds;
                this.drp_Division.DataBind();
            }
            this.drp_Division.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select Division", "Select"));
            this.drp_Division.SelectedIndex = GetSelectedIndex(selected, this.drp_Division);
        }

        /// <summary>
        /// Binds the ranges for one division code. Like the other lists, it ends with a "Select"
        /// placeholder at index 0, and the saved premise and Check_TaxPayerDetail both treat that
        /// value as empty.
        /// </summary>
        private void BindRange(string divisionCode, string selected = "")
        {
            DataSet ds = Utility.GetRange(divisionCode);
            if (ds != null)
            {
                this.drp_Range.DataTextField = "RangeText";
                this.drp_Range.DataValueField = "RangeValue";
                this.drp_Range.DataSource = ds;
                this.drp_Range.DataBind();
            }
            this.drp_Range.Items.Insert(0, new System.Web.UI.WebControls.ListItem("Select Range", "Select"));
            this.drp_Range.SelectedIndex = GetSelectedIndex(selected, this.drp_Range);
        }

        /// <summary>
        /// Saves the form in five steps: validate, load the tracked party and premise, copy the
        /// posted values onto them, replace the premise's registrations with the posted rows, then
        /// save once and recompute verification. Any early return comes before SaveChanges, so
        /// nothing changed in memory reaches the database. Exceptions are caught and their message
        /// is shown in the msg element.
        /// </summary>
        protected void btnNext_Click(object sender, EventArgs e)
        {
            string error = string.Empty;
            if (Validate(ref error))
            {
                decimal partyid = Convert.ToDecimal(Session["PartyId"]);
                decimal partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
                try
                {
                    var party = ent.PartyMasters.Where(p => p.ID == partyid).FirstOrDefault();

                    var premise = ent.PartyPremises.Where(p =>
                        p.PartyMasterID == partyid
                        && p.ID == partypremiseid).FirstOrDefault();


                    Decimal ID = 0;
                    var existReg = ent.ExistingRegistrations.Where(r => r.PartyMasterID == partyid
                        && r.PartyPremiseId == partypremiseid).ToList();

                    if (existReg == null)
                    {
                        existReg = new List<ExistingRegistration>();
                    }

                    // These assignments only change tracked entities in memory; they are written
                    // by the single SaveChanges call further down.
                    party.TradeName = txt_tradename.Value;

                    // The proprietor name is only overwritten for constitution 8, which matches
                    // how BindData chooses which name to show in txt_legalname.
                    if (Convert.ToInt32(this.drp_constitution.Value) == 8)
                    {
                        party.ProprietorName = txt_legalname.Value;
                    }

                    party.LegalNameasperState = txt_legalname1.Value;
                    party.PANNo = txt_pan.Value;

                    party.ConstitutionMasterID = Convert.ToInt32(this.drp_constitution.Value);

                    if (Convert.ToInt32(this.drp_constitution.Value) == 7)
                    {
                        party.ConstitutionOther = txt_otherConst.Value;
                    }

                    party.TypeOfDocument = drp_Proof.Value;

                    string msg = string.Empty;
                    // Uploads the new proof file, or keeps the existing name from lbl_DocName when
                    // nothing was chosen. On a size failure it returns "" and appends a message to
                    // msg.
                    party.DocumentPath = GetFilePath(ref msg);

                    // The state code is written to both the party and the premise, so the two
                    // records always carry the same state after a save.
                    party.statecode = this.drp_state.Value;
                    premise.StateCode = this.drp_state.Value;

                    premise.WardCircle = this.drp_Ward.Value;
                    premise.CenterJurisdiction = this.txt_jurisdiction.Value;

                    premise.CommissionerateCode = this.drp_CommCode.Value;
                    premise.DivisionCode = this.drp_Division.Value;
                    premise.RangeCode = this.drp_Range.Value;

                    // Checked only after all the fields have been assigned, but returning here
                    // skips SaveChanges, so none of those assignments are stored.
                    if (msg.Length > 0)
                    {
                        this.msg.InnerHtml = msg;
                        return;
                    }

                    if (existReg != null)
                    {
                        // Every existing registration of this premise is marked for deletion, and
                        // only the rows posted back are added again. This makes the save a full
                        // replace. If all three posted fields are empty, the premise ends up with
                        // no registrations.
                        foreach (var row in existReg)
                        {
                            ent.ExistingRegistrations.DeleteObject(row);
                        }
                        if (!string.IsNullOrEmpty(Request.Form["ddlRegType"]) && !string.IsNullOrEmpty(Request.Form["regno"]) && !string.IsNullOrEmpty(Request.Form["dtReg"]))
                        {
                            // Repeated form fields arrive joined by commas, so index i in the
                            // three arrays refers to the same row. The loop runs over the
                            // registration-number array.
                            string[] regType = Request.Form["ddlRegType"].Split(',');
                            string[] rno = Request.Form["regno"].Split(',');
                            string[] dtReg = Request.Form["dtReg"].Split(',');

                            // New ids continue from the highest id in the whole table, including
                            // rows just marked for deletion, because they stay in the database
                            // until the save. Example: with a highest id of 41 and two kept rows,
                            // they get 42 and 43.
                            if (ent.ExistingRegistrations.Count() > 0)
                            {
                                ID = ent.ExistingRegistrations.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                            }
                            else
                            {
                                ID = 0;
                            }
                            for (int i = 0; i < rno.Length; i++)
                            {
                                // && binds tighter than ||, so a row is kept when it has a real
                                // type other than "Select", or a number, or a date. Only rows with
                                // all three empty are skipped.
                                if (
                                    regType[i] != "" && regType[i].ToLower() != "select" ||
                                    rno[i] != "" ||
                                    dtReg[i] != ""
                                )
                                {
                                    if (ValidateRegistration(rno[i], regType[i]))
                                    {
                                        ExistingRegistration reg = new ExistingRegistration();

                                        reg.PartyMasterID = partyid;
                                        reg.PartyPremiseId = partypremiseid;

                                        reg.RegistrationType = regType[i];

                                        reg.RegistrationNumber = rno[i];
                                        // The date text is read by position, as two-digit day,
                                        // two-digit month and four-digit year. Example:
                                        // "05/07/2015" becomes new DateTime(2015, 7, 5) before
                                        // Utility.DateToNumber. An empty date is stored as 0, and
                                        // text shorter than ten characters throws, which the outer
                                        // catch reports.
                                        reg.RegistrationDate = (dtReg[i] != "") ? Utility.DateToNumber(new DateTime(Convert.ToInt32(dtReg[i].Substring(6, 4)), Convert.ToInt32(dtReg[i].Substring(3, 2)), Convert.ToInt32(dtReg[i].Substring(0, 2)))) : 0;
                                        reg.ID = ++ID;

                                        ent.ExistingRegistrations.AddObject(reg);
                                    }
                                    else
                                    {
                                        // One invalid row stops the whole save. The posted rows
                                        // are rebuilt by BindHtml so the user does not lose them,
                                        // and the pending deletions are never saved.
                                        this.msg.InnerText = "Registration number of " + GetRegistrationType(regType[i]) + " is not valid.";
                                        BindHtml();
                                        return;
                                    }
                                }
                            }
                        }
                    }

                    // A single save applies the party and premise edits, the deletions and the new
                    // registrations together. SetIsVerified then runs against the data that was
                    // just stored.
                    ent.SaveChanges(System.Data.Objects.SaveOptions.AcceptAllChangesAfterSave);
                    SetIsVerified(partyid, partypremiseid);
                    this.msg.InnerText = "";
                    if (Request.QueryString["url"] != null)
                    {
                        // Both branches show an alert and then navigate. With the url parameter,
                        // the user returns to this page in validation mode; otherwise they
                        // continue to the principal business page.
                        Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "Taxpayer.aspx?url=Validate"), true);
                    }
                    else
                    {
                        Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "pricipalbussiness.aspx"), true);
                    }
                }
                catch (Exception ex)
                {
                    this.msg.InnerText = ex.Message;
                }
            }
            else
            {
                this.msg.InnerHtml = error;
            }

        }

        /// <summary>
        /// Checks the PAN and the uploaded file before anything is changed, and collects the
        /// messages as HTML in error. An empty PAN is accepted, and a missing file is accepted too.
        /// </summary>
        private bool Validate(ref string error)
        {
            bool flag = true;

            if (!string.IsNullOrEmpty(this.txt_pan.Value))
            {
                // The pattern has no anchors, so it passes when five letters, four digits and a
                // letter appear anywhere in the upper-cased text. Example: "abcde1234f" becomes
                // "ABCDE1234F" and matches.
                string reg = @"[A-Z]{5}\d{4}[A-Z]{1}";

                flag = Regex.IsMatch(this.txt_pan.Value.ToUpper(), reg);
                if (!flag)
                {
                    error = "PAN number is not valid.<br />";
                }
            }

            if (this.file_Proof.HasFile)
            {
                // Size in KB, rounded to two places. Example: 2,000,000 bytes / 1024 = 1953.13.
                // Only PDFs are rejected above 1024 KB here, because GetFilePath re-encodes large
                // JPEGs to shrink them.
                Decimal kb = Math.Round(((Decimal)this.file_Proof.PostedFile.ContentLength / 1024), 2);
                string ext = Path.GetExtension(this.file_Proof.FileName);
                if (kb > 1024 && ext.ToLower() == ".pdf")
                {
                    error = error + "Maximum file size for upload is 1 MB";
                    return false;
                }

                // The extension test compares in lower case, so ".JPG" and ".Pdf" pass as well.
                if (!(ext.ToLower() == ".pdf" || ext.ToLower() == ".jpg" || ext.ToLower() == ".jpeg"))
                {
                    error = error + "File with PDF or JPEG format is only allowed";
                    return false;
                }
            }


            return flag;
        }
        /// <summary>
        /// Decides which document file name the party will store. With no upload it returns the
        /// existing name from lbl_DocName. PDFs and small images are saved as they are, under a
        /// name made of the current tick count, "_" and the original file name. Images over 1024 KB
        /// are re-encoded as JPEG at lower quality. A returned "" together with text appended to
        /// error means the file was rejected.
        /// </summary>
        private string GetFilePath(ref string error)
        {
            string fileName = "";
            if (this.file_Proof.HasFile)
            {
                if (Path.GetExtension(this.file_Proof.FileName).ToLower() == ".pdf")
                {
                    // 1,048,576 bytes is 1 MB. PDFs are never compressed, so a larger one is
                    // rejected here and no file is written.
                    if (this.file_Proof.PostedFile.ContentLength <= 1048576)
                    {
                        fileName = (System.DateTime.Now.Ticks) + "_" + this.file_Proof.FileName.ToString();
                        this.file_Proof.PostedFile.SaveAs(base.Server.MapPath("~/Document/ConstitutionProof/" + fileName));
                        return fileName;
                    }
                    error = error + "Document size must not be greater than 1MB";
                    return "";
                }

                // Files that are not PDFs reach this point. Validate has already limited them to
                // .jpg or .jpeg, and they are saved unchanged when they are at most 1024 KB.
                Decimal kb = Math.Round(((Decimal)this.file_Proof.PostedFile.ContentLength / 1024), 2);
                if (kb <= 1024)
                {
                    fileName = (System.DateTime.Now.Ticks) + "_" + this.file_Proof.FileName.ToString();
                    this.file_Proof.PostedFile.SaveAs(base.Server.MapPath("~/Document/ConstitutionProof/" + fileName));
                    return fileName;
                }

                // Large images are compressed harder the bigger they are: quality 40 for 1024–1500
                // KB and 10 above 1500 KB. Example: a 1800 KB photo is re-encoded at quality 10.
                int quality = 40;
                if (kb > 1500)
                {
                    quality = 10;
                }
                fileName = (System.DateTime.Now.Ticks) + "_" + this.file_Proof.FileName.ToString();
                // The upload is first saved under its plain file name so that System.Drawing can
                // load it. The re-encoded copy is written under the tick-prefixed name, and the
                // temporary file is then deleted.
                this.file_Proof.PostedFile.SaveAs(base.Server.MapPath("~/Document/ConstitutionProof/" + this.file_Proof.FileName.ToString()));
                System.Drawing.Image img = System.Drawing.Image.FromFile(base.Server.MapPath("~/Document/ConstitutionProof/") + this.file_Proof.FileName.ToString(), true);

                Utility.SaveJpeg(base.Server.MapPath("~/Document/ConstitutionProof/" + fileName), img, quality);
                // The image is disposed before the delete because Image.FromFile keeps the source
                // file locked until it is disposed.
                img.Dispose();
                File.Delete(base.Server.MapPath("~/Document/ConstitutionProof/" + this.file_Proof.FileName.ToString()));
                // Integer division in whole megabytes, so the result must exceed 1 to fail.
                // Example: a 1,500,000-byte result gives 1 and passes, while 2,097,152 bytes gives
                // 2 and is rejected.
                if ((((new System.IO.FileInfo(base.Server.MapPath("~/Document/ConstitutionProof/" + fileName)).Length) / 1048576) > 1))
                {
                    error = error + "Document size must not be greater than 1MB";
                    return "";
                }
                return fileName;
            }
            else
            {
                // No new file was chosen, so the name shown on the form is kept. An empty label
                // keeps an empty path, which Check_TaxPayerDetail flags later.
                return lbl_DocName.Text;
            }
        }

        /// <summary>
        /// Maps a registration code to the same label the dropdown shows, for use in error
        /// messages. Unknown codes, including "Select", map to an empty string.
        /// </summary>
        private string GetRegistrationType(string regType)
        {
            switch (regType)
            {
                case "svat":
                    return "TIN under Value Added Tax";
                case "cst":
                    return "Central Sales Tax Registration Number";

                case "et":
                    return "Entry Tax Registration Number";

                case "ent":
                    return "Entertainment Tax Registration Number";

                case "hlt":
                    return "Hotel and Luxury Tax Registration Number";

                case "ce":
                    return "Central Excise Registration Number";

                case "svtax":
                    return "Service Tax Registration Number";

                case "cin":
                    return "Corporate Identity Number/Foreign Company Registration Number";

                case "llp":
                    return "Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number";

                case "iec":
                    return "Importer/Exporter Code Number";

                case "mnt":
                    return "Registration under Duty of Excise on Medicinal and Toilet Preparation Act";
            }
            return string.Empty;
        }


        /// <summary>
        /// Applies format rules to three groups of registration types. Every other type is accepted
        /// without checks. The party is loaded through the same context, so it returns the tracked
        /// entity whose PAN btnNext_Click has just set from the form.
        /// </summary>
        private bool ValidateRegistration(string regNo, string regType)
        {
            bool flag = true; decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            var party = ent.PartyMasters.Where(p => p.ID == partyid).FirstOrDefault();
            switch (regType)
            {
                case "svat":
                case "cst":
                    // VAT TIN and CST numbers must be exactly 11 digits. Example: "29123456789"
                    // passes and "2912345678A" fails.
                    if (regNo.Length != 11 || !(Regex.IsMatch(regNo, @"^\d+$")))
                    {
                        flag = false;
                    }
                    break;
                case "iec":
                    // Importer/exporter codes must be exactly 10 digits.
                    if (regNo.Length != 10 || !(Regex.IsMatch(regNo, @"^\d+$")))
                    {
                        flag = false;
                    }
                    break;
                case "ce":
                case "svtax":

                    // Central excise and service tax numbers must be 15 characters and begin with
                    // the party's PAN, compared case-insensitively. Example: PAN "ABCDE1234F"
                    // accepts "abcde1234fst001". This check dereferences PANNo, so it throws when
                    // the party has no PAN.
                    if (regNo.Length != 15 || regNo.ToLower().StartsWith(party.PANNo.ToLower()) == false)
                    {
                        flag = false;
                    }
                    break;

                default:
                    break;

            }

            return flag;
        }

        /// <summary>
        /// Rebuilds the registration rows from the posted form after a failed row check, so the
        /// user sees exactly what they submitted. It uses the same row layout as BindData, but
        /// takes dates as the raw posted text, not converted from stored numbers. It needs all
        /// three repeated fields to have been posted, and to split into at least as many parts as
        /// the regno field.
        /// </summary>
        private void BindHtml()
        {
            string[] regType = Request.Form["ddlRegType"].Split(',');
            string[] rno = Request.Form["regno"].Split(',');
            string[] dtReg = Request.Form["dtReg"].Split(',');


            this.dvRow.InnerHtml = string.Empty;
            string html = string.Empty;
            for (int i = 0; i < rno.Length; i++)
            {
                if (i == 0)
                {
                    html = html + "" +
                                        "<div class=\"col-md-12\">" + Environment.NewLine +

                                              "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                              "<label class=\"\">Registration Type</label>" + Environment.NewLine +
                                              "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine +
                                                "<option>Select</option>" + Environment.NewLine;

                    // Posted types are compared as they were submitted, so a row left on "Select"
                    // gets no "selected" flag and shows the first option.
                    string selsvat = (regType[i] == "svat") ? "selected" : "";
                    string selcst = (regType[i] == "cst") ? "selected" : "";
                    string seld = (regType[i] == "et") ? "selected" : "";
                    string sele = (regType[i] == "ent") ? "selected" : "";
                    string self = (regType[i] == "hlt") ? "selected" : "";

                    string selcust = (regType[i] == "ce") ? "selected" : "";
                    string selh = (regType[i] == "svtax") ? "selected" : "";
                    string seli = (regType[i] == "cin") ? "selected" : "";
                    string selj = (regType[i] == "llp") ? "selected" : "";
                    string selk = (regType[i] == "iec") ? "selected" : "";
                    string sell = (regType[i] == "mnt") ? "selected" : "";

                    html = html +
                                              "<option value=\"svat\"" + selsvat + ">TIN under Value Added Tax</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"cst\"" + selcst + ">Central Sales Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"et\"" + seld + ">Entry Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"ent\"" + sele + ">Entertainment Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"hlt\"" + self + ">Hotel and Luxury Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"ce\"" + selcust + ">Central Excise Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"svtax\"" + selh + ">Service Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"cin\"" + seli + ">Corporate Identity Number/Foreign Company Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"llp\"" + selj + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" +
                                                  Environment.NewLine;
                    html = html +
                                                "<option value=\"iec\"" + selk + ">Importer/Exporter Code Number</option>" +
                                                  Environment.NewLine;
                    html = html +
                                                "<option value=\"mnt\"" + sell + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                  "</select>" + Environment.NewLine +
                                              "</div>" +
                                              Environment.NewLine +

                                              "<div class=\"col-md-3 text-lebal\">" +
                                              Environment.NewLine +

                                              "<label class=\"\">Registration Number</label>";
                    html = html +

                                                 "<input type=\"text\" class=\"form-control\" " + "name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlEncode(rno[i]) + "\"" + "/>" +
                                                  Environment.NewLine +
                                              "</div>" +
                                          Environment.NewLine;


                    html = html +
                                          "<div class=\"col-md-3 text-lebal\">" +
                                          Environment.NewLine +
                                          "<label class=\"\">Date of Registration</label>" + Environment.NewLine;
                    html = html +
                                          "<input type=\"text\" id=\"Text2\" class=\"form-control csreg\" " + "name=\"dtReg\"" + " placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlEncode(dtReg[i]) + "\"" + "/>" + Environment.NewLine +

                                      "</div>" + Environment.NewLine +
                                      "</div>";
                }
                else
                {
                    html = html +
                         "<div class=\"form-group col-md-12\">" +
                                      Environment.NewLine +
                                      "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                      "<label class=\"hide\">Registration Type</label>" + Environment.NewLine +
                                      "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine +
                                      "<option>Select</option>" + Environment.NewLine;

                    string selsvat = (regType[i] == "svat") ? "selected" : "";
                    string selcst = (regType[i] == "cst") ? "selected" : "";
                    string seld = (regType[i] == "et") ? "selected" : "";
                    string sele = (regType[i] == "ent") ? "selected" : "";
                    string self = (regType[i] == "hlt") ? "selected" : "";

                    string selcust = (regType[i] == "ce") ? "selected" : "";
                    string selh = (regType[i] == "svtax") ? "selected" : "";
                    string seli = (regType[i] == "cin") ? "selected" : "";
                    string selj = (regType[i] == "llp") ? "selected" : "";
                    string selk = (regType[i] == "iec") ? "selected" : "";
                    string sell = (regType[i] == "mnt") ? "selected" : "";

                    html = html +
                                              "<option value=\"svat\"" + selsvat + ">TIN under Value Added Tax</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"cst\"" + selcst + ">Central Sales Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"et\"" + seld + ">Entry Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"ent\"" + sele + ">Entertainment Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"hlt\"" + self + ">Hotel and Luxury Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"ce\"" + selcust + ">Central Excise Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"svtax\"" + selh + ">Service Tax Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"cin\"" + seli + ">Corporate Identity Number/Foreign Company Registration Number</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                "<option value=\"llp\"" + selj + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" +
                                                  Environment.NewLine;
                    html = html +
                                                "<option value=\"iec\"" + selk + ">Importer/Exporter Code Number</option>" +
                                                  Environment.NewLine;
                    html = html +
                                                "<option value=\"mnt\"" + sell + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" +
                                                  Environment.NewLine;

                    html = html +
                                                  "</select>" + Environment.NewLine +
                                              "</div>" +
                                              Environment.NewLine +

                                              "<div class=\"col-md-3 text-lebal\">" +
                                              Environment.NewLine +
                                              "<span class=\"hide\">Registration Number</span>";
                    html = html +

                                                 "<input type=\"text\" class=\"form-control\" " + "id=\"Text1\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlEncode(rno[i]) + "\"" + "/>" +
                                                  Environment.NewLine +
                                              "</div>" +
                                          Environment.NewLine;


                    html = html +
                                          "<div class=\"col-md-3 text-lebal\">" +
                                          Environment.NewLine +
                                           "<span class=\"hide\">Date of Registration</span>" + Environment.NewLine;
                    html = html +
                                          "<input type=\"text\" class=\"form-control csreg\" " + "name=\"dtReg\"" + " placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlEncode(dtReg[i]) + "\"" + "/>" + Environment.NewLine +

                                      "</div>" + Environment.NewLine +

                                         "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine +
                                         "<button type=\"button\" class=\"removeButton\" data-toggle=\"tooltip\" data-placement=\"top\" title=\"Remove Fields\"><i class=\"fa fa-times\"> Delete</i></button>" + Environment.NewLine +

                                         "</div>" + Environment.NewLine +


                                      "</div>";
                }
            }

            this.dvRow.InnerHtml = html;
        }
        /// <summary>
        /// Outlines empty required fields with a red border and closes the modal only when none
        /// were found. Party fields are checked first, then the ward or the
        /// commissionerate/division/range depending on the premise flag, then the registrations.
        /// With a null party it only relabels the submit button.
        /// </summary>
        private void Check_TaxPayerDetail(PartyMaster objparty, PartyPremise objPartyPremise, List<ExistingRegistration> EReg)
        {
            if (objparty != null)
            {
                bool flag = true;
                // The proprietor name is required only for constitution 8, matching how BindData
                // and btnNext_Click treat that constitution.
                if (objparty.ConstitutionMasterID == 8)
                { // check fos proprietor constitution only.
                    if (objparty.ProprietorName == null || objparty.ProprietorName.Trim() == "")
                    {
                        txt_legalname.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }
                }
                if (objparty.LegalNameasperState == null || objparty.LegalNameasperState.Trim() == "")
                {
                    txt_legalname1.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }
                if (objparty.PANNo == null || objparty.PANNo.Trim() == "")
                {
                    txt_pan.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }
                if (objparty.ConstitutionMasterID == null || objparty.ConstitutionMasterID == 0)
                {
                    drp_constitution.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }
                if (objparty.ConstitutionMasterID == 7) // for other
                {
                    if (objparty.ConstitutionOther == null || objparty.ConstitutionOther.Trim() == "")
                    {
                        txt_otherConst.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }
                }


                if (objparty.statecode == null || objparty.statecode.Trim() == "")
                {
                    drp_state.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }
                // Empty, "0" and "Select" all count as no proof type chosen, because those are the
                // placeholder values the proof list can post.
                if (objparty.TypeOfDocument == null || objparty.TypeOfDocument.Trim() == "" || objparty.TypeOfDocument.Trim() == "0" || objparty.TypeOfDocument.Trim() == "Select")
                {
                    drp_Proof.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }
                if (objparty.DocumentPath == null || objparty.DocumentPath.Trim() == "")
                {
                    file_Proof.Attributes.Add("style", "border:1px solid red;");
                    flag = false;
                }

                // A null or 0 flag means the premise is under a ward, so the ward stored on the
                // party record is the one checked.
                if (objPartyPremise.IsUnderCenterJuris == null || objPartyPremise.IsUnderCenterJuris == 0) //ward
                {
                    if (objparty.ward == null || objparty.ward.Trim() == "" || objparty.ward.Trim() == "Select")
                    {
                        drp_Ward.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }
                }
                // Under central jurisdiction, all three codes must be real selections; the
                // "Select" placeholder value counts as missing.
                if (objPartyPremise.IsUnderCenterJuris != null && objPartyPremise.IsUnderCenterJuris == 1)// for center jurisdiction
                {
                    if (string.IsNullOrEmpty(objPartyPremise.CommissionerateCode) || objPartyPremise.CommissionerateCode.Trim() == "Select")
                    {
                        this.drp_CommCode.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }

                    if (string.IsNullOrEmpty(objPartyPremise.DivisionCode) || objPartyPremise.DivisionCode.Trim() == "Select")
                    {
                        this.drp_Division.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }

                    if (string.IsNullOrEmpty(objPartyPremise.RangeCode) || objPartyPremise.RangeCode.Trim() == "Select")
                    {
                        this.drp_Range.Attributes.Add("style", "border:1px solid red;");
                        flag = false;
                    }
                }
                // An empty registration list only gets the red outline and does not stop the modal
                // from closing. For constitutions 15 and 9, a list without a "cin" registration
                // also stops it from closing.
                if (EReg.Count <= 0)
                {
                    dvRow1.Attributes.Add("style", "border:1px solid red;");
                }
                else
                {
                    if (objparty.ConstitutionMasterID == 15 || objparty.ConstitutionMasterID == 9)
                    {
                        if (EReg.Where(r => r.RegistrationType == "cin").Count() <= 0)
                        {
                            dvRow1.Attributes.Add("style", "border:1px solid red;");
                            flag = false;
                        }
                    }
                }
                if (flag)
                {
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "close", "CloseModal();", true);
                }
            }
            // Runs whether or not the party was found, so the submit button reads "Save" in
            // validation mode.
            btnNext.Text = "Save";
        }
        /// <summary>
        /// Recomputes two flags after a save: IsVerified on the party and IsValidated on the
        /// premise's VerificationGST row. Both come from the Validation class, given the party and
        /// premise ids. The first SaveChanges stores IsVerified before Check_Validated runs. If no
        /// verification row exists, only the party flag is updated.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid)
        {
            objValidation = new Validation();
            var party = ent.PartyMasters.Where(p => p.ID == partyid).FirstOrDefault();
            party.IsVerified = objValidation.Check_TaxPayerDetail(partyid, partypremiseid);

            ent.SaveChanges();

            var verf = ent.VerificationGSTs.Where(p => p.PartyMasterID == partyid
                           && p.PremiseID == partypremiseid).FirstOrDefault();

            if (verf != null)
            {
                verf.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
            }

            ent.SaveChanges();
        }
    }
}
