/*
 * Adds a premise record for the party held in session, with either a state ward or a central
 * jurisdiction (commissionerate, division and range). Page_Load checks the login session keys and
 * redirects if any is missing. It wires the cascading dropdown handlers and, on first load, fills
 * the state, ward and commissionerate lists. The state choice drives the ward list, fetched as
 * JSON from the GST portal, and commissionerate drives division, which drives range, through
 * Utility data sets. Saving validates the inputs, inserts a PartyPremise with the next free ID,
 * emails the party a link carrying encrypted ids, clears the inputs and opens a confirmation
 * window.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Net;
using Newtonsoft.Json;
using System.Data.Entity;
using Newtonsoft.Json.Linq;

namespace GstRegistration
{
    public class PartyPremises : System.Web.UI.Page
    {
        /// <summary>
        /// Entity context, created anew in every Page_Load over the connection below; all queries
        /// and the insert on this page go through it.
        /// </summary>
        gstrcomp2Entities1 ent;
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());

        /// <summary>
        /// Loaded from session only when both PartyId and PREMISEID exist; if it stays 0,
        /// btnSave_Click does not save.
        /// </summary>
        decimal partyid;
        decimal partypremiseid;
        /// <summary>
        /// ID given to the premise saved last; it is also copied to ViewState under the same name.
        /// </summary>
        decimal premiseid_RunTime;

        protected HtmlHead Head1;
        protected HtmlForm form1;
        protected Telerik.Web.UI.RadScriptManager RadScriptManager1;
        protected HtmlGenericControl msg;
        protected HtmlSelect drp_state;
        protected CheckBox chkIsCenter;
        protected HtmlGenericControl dvWard;
        protected HtmlSelect drp_ward;
        protected HtmlGenericControl dvJuris;
        protected HtmlSelect drp_CommCode;
        protected HtmlSelect drp_Division;
        protected HtmlSelect drp_Range;
        protected HtmlInputText txt_ProvisinalNumber;
        protected HtmlInputText txt_GstLogin;
        protected HtmlInputPassword txt_GstPwd;
        protected Button btnSave;
        protected Button btnBack;
        protected Telerik.Web.UI.RadWindowManager RadWindowManager1;
        protected Telerik.Web.UI.RadWindow RW_ConfirmMsg;
        protected Button Button1;
        protected Button Button2;

        protected void Page_Load(object sender, EventArgs e)
        {
            ent = new gstrcomp2Entities1(connection);
            // Server-side handlers are not kept between requests, so they are attached again on
            // every load, before the postback change events are raised.
            drp_CommCode.ServerChange += new EventHandler(drp_CommCode_ServerChange);
            drp_Division.ServerChange += new EventHandler(drp_Division_ServerChange);

            // All three login keys must be present; otherwise the user is sent to the login page.
            if ((Session["LOGINNAME"] != null) && (Session["PASSWORD"] != null) && (Session["USERTYPE"] != null))
            {
                if (!IsPostBack) {
                    BindCommCode();
                }
            }
            else {
                Response.Redirect(Utility.GetPageUrl("login"));
            }

            drp_state.ServerChange += new EventHandler(drp_state_ServerChange);

            // Clears any message from the previous request so that only this request's outcome is
            // shown.
            msg.InnerText = "";
            if ((Session["PartyId"] != null) && (Session["PREMISEID"] != null))
            {
                partyid = Convert.ToDecimal(Session["PartyId"]);
                partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
                PremiseName = Convert.ToString(Session["PremiseName"]);
            }
            if (!(IsPostBack)) {
                BindData();
            }
        }

        private void BindData()
        {
            drp_state.DataTextField = "State";
            drp_state.DataValueField = "StateCode";
            drp_state.DataSource = ent.StateMas;
            drp_state.DataBind();
            // On first load, wards are bound for whichever state the list selects after binding.
            BindWard(drp_state.Value, "Select");
        }

        public void drp_state_ServerChange(Object sender, EventArgs e)
        {
            BindWard(drp_state.Value, "Select");
        }
        private void drp_Division_ServerChange(object sender, EventArgs e)
        {
            BindRange(drp_Division.Value);
        }

        private void drp_CommCode_ServerChange(object sender, EventArgs e)
        {
            BindDivision(drp_CommCode.Value);
        }

        /// <summary>
        /// Each of the three Bind methods fills its list from a Utility data set, puts a "Select"
        /// placeholder at index 0 and then selects the item whose value equals selected. If the
        /// data set is null, only the placeholder remains.
        /// </summary>
        private void BindCommCode(string selected = "") {
            DataSet ds = Utility.GetCommCode();
            if (ds != null)
            {
                drp_CommCode.DataTextField = "CommText";
                drp_CommCode.DataValueField = "CommValue";
                drp_CommCode.DataSource = ds;
                drp_CommCode.DataBind();
            }
            // The placeholder is inserted after binding so that it stays first; ValidateData
            // treats its value "Select" as no choice.
            drp_CommCode.Items.Insert(0, new ListItem("Select Commissionerate", "Select"));
            drp_CommCode.SelectedIndex = GetSelectedIndex(selected, drp_CommCode);
        }

        private void BindDivision(string commCode, string selected = "") {
            DataSet ds = Utility.GetDivision(commCode);
            if (ds != null)
            {
                drp_Division.DataTextField = "DivText";
                drp_Division.DataValueField = "DivValue";
                drp_Division.DataSource = ds;
                drp_Division.DataBind();
            }
            drp_Division.Items.Insert(0, new ListItem("Select Division", "Select"));
            drp_Division.SelectedIndex = GetSelectedIndex(selected, drp_Division);
        }

        private void BindRange(string divisionCode, string selected = "") {
            DataSet ds = Utility.GetRange(divisionCode);
            if (ds != null)
            {
                drp_Range.DataTextField = "RangeText";
                drp_Range.DataValueField = "RangeValue";
                drp_Range.DataSource = ds;
                drp_Range.DataBind();
            }
            drp_Range.Items.Insert(0, new ListItem("Select Range", "Select"));
            drp_Range.SelectedIndex = GetSelectedIndex(selected, drp_Range);
        }

        /// <summary>
        /// Linear search by value that falls back to 0, the placeholder. With items [Select, C1,
        /// C2], "C2" gives 2 and an unmatched value gives 0.
        /// </summary>
        private int GetSelectedIndex(string selected, HtmlSelect ddl) {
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

        private void BindWard(string state, string selected = "")
        {
            try
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                drp_ward.Items.Clear();
                // Re-read here because CheckState filters on partyid.
                partyid = Convert.ToDecimal(Session["PartyId"]);
                // If the party already has a live premise in this state, the ward list is left
                // holding only the placeholder and a warning is shown.
                if (CheckState() > 0)
                {
                    msg.InnerText = "Party has already premise related to this state.!!!";
                }
                else
                {
                    drp_ward.Items.Clear();
                    WebClient wc = new WebClient();
                    // The URL is the GstPortal app setting plus "master/jursd/state/" plus the
                    // state code; ward names are read from data[0].n of the parsed JSON.
                    dynamic data = JsonConvert.DeserializeObject(wc.DownloadString(System.Configuration.ConfigurationManager.AppSettings["GstPortal"] + "master/jursd/state/" + state));
                    if (data != null && data.data[0].n != null)
                    {
                        // Each name becomes both the text and the value of an item, and the one
                        // equal to selected is marked selected.
                        foreach (string wrdCircle in data.data[0].n)
                        {
                            ListItem lstItm = new ListItem(wrdCircle, wrdCircle);
                            lstItm.Selected = wrdCircle == selected;
                            drp_ward.Items.Add(lstItm);                            
                        }
                    }
                }
                // The placeholder is added in both branches, so the list always starts with
                // "Select".
                drp_ward.Items.Insert(0, new ListItem("Select", "Select"));
            }
            catch (Exception ex)
            {
                drp_ward.Items.Insert(0, new ListItem("Select", "Select"));
            }
        }

        private int CheckState() {
            // Counts the party's non-deleted premises (Delflag 0) in the state currently selected.
            var result = ent.PartyPremises.Where(p => p.StateCode == drp_state.Value && p.PartyMasterID == partyid && p.Delflag == 0).Count();
            return result;
        }

        protected void btnSave_Click(object sender, EventArgs e)
        {
            // On a validation failure, ValidateData's red message stays in msg.
            if (ValidateData() && (partyid != 0))
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "green");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");

                PartyPremise obj = new PartyPremise();
                // Computed from the current maximum just before the insert; see GetId.
                premiseid_RunTime = GetId();
                ViewState["premiseid_RunTime"] = premiseid_RunTime;
                obj.ID = premiseid_RunTime;
                obj.PartyMasterID = Convert.ToDecimal(partyid);
                obj.StateCode = drp_state.Value;
                // Ward and the three jurisdiction codes are all stored whatever the checkbox says,
                // so the side not chosen may hold the "Select" placeholder.
                obj.WardCircle = drp_ward.Value;
                obj.PremiseName = PremiseName;
                obj.Delflag = 0;

                // The checkbox is stored as 1 for central jurisdiction and 0 otherwise.
                obj.IsUnderCenterJuris = chkIsCenter.Checked ? 1 : 0;
                obj.CommissionerateCode = drp_CommCode.Value;
                obj.DivisionCode = drp_Division.Value;
                obj.RangeCode = drp_Range.Value;

                obj.ProvisinalNumber = txt_ProvisinalNumber.Value.Trim();
                obj.GSTLogin = txt_GstLogin.Value.Trim();
                obj.GSTPassword = txt_GstPwd.Value.Trim();

                ent.PartyPremises.AddObject(obj);
                ent.SaveChanges();
                // Looked up after the save; its name and email address fill the registration mail.
                var party = ent.PartyMasters.Where(p => p.ID == partyid && p.Delflag == 0).FirstOrDefault();

                //sending mail

                Encryption64 enc = new Encryption64();
                // The link is host plus path, with the premise ID and the party ID each encrypted
                // with Utility.LinkKey; the string holds no scheme.
                var url = Request.Url.Host.ToString() + "/partyregistration.aspx?id=" + enc.Encrypt(obj.ID.ToString(), Utility.LinkKey) + "&partyid=" + enc.Encrypt(partyid.ToString(), Utility.LinkKey);
                Utility.SendMailtoContact(Utility.GetRegMessageTemplate(party.PartyName, url), party.email, "GST Registration");
                msg.InnerText = "Data has been saved.";
                ClearBox();
                // Shows RW_ConfirmMsg once the client application has loaded, then removes the
                // handler so it runs only once.
                string script = "function f(){$find(\"" + RW_ConfirmMsg.ClientID + "\").show(); Sys.Application.remove_load(f);}Sys.Application.add_load(f);";
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "key", script, true);
            }
        }
        protected void btnNO_Click(object sender, EventArgs e)
        {
            // Runs the page's client-side Close() function on the next render.
            ScriptManager.RegisterStartupScript(this, this.GetType(), "close", "Close();", true); 
        }

        private void ClearBox()
        {
            // Resets only state, ward and the text inputs; the checkbox and jurisdiction lists
            // keep their values.
            drp_state.SelectedIndex = 0;
            drp_ward.SelectedIndex = 0;
            txt_GstLogin.Value = string.Empty;
            txt_GstPwd.Value = string.Empty;
            txt_ProvisinalNumber.Value = string.Empty;
        }

        private decimal GetId()
        {
            var Id = default(decimal);
            // Next ID is the highest existing ID plus one, or 1 for an empty table. With IDs 3 and
            // 7 it returns 8. Rows with any Delflag are counted.
            if (ent.PartyPremises.Count() > 0)
            {
                Id = Convert.ToDecimal(ent.PartyPremises.OrderByDescending(p => p.ID).FirstOrDefault().ID);
                Id = Id + 1;
            }
            else
            {
                Id = 1;
            }

            return Id;
        }

        /// <summary>
        /// Checks run in order and the first failure sets a red message and returns false.
        /// </summary>
        public bool ValidateData() {
            msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
            msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");

            // Only "0" counts as no state here.
            if (drp_state.Value == "0")
            {
                msg.InnerHtml = "Please Select State";
                return false;
            }
            // Ward is required only when the premise is not under central jurisdiction; the three
            // codes are required only when it is.
            if (!chkIsCenter.Checked)
            {
                if (drp_ward.Value == "Select" || string.IsNullOrEmpty(drp_ward.Value))
                {
                    msg.InnerHtml = "Please Select Ward";
                    return false;
                }
            }
            if (chkIsCenter.Checked)
            {
                if (drp_CommCode.Value == "Select" || string.IsNullOrEmpty(drp_CommCode.Value))
                {
                    msg.InnerHtml = "Please Select Commissionerate code";
                    return false;
                }
                if (drp_Division.Value == "Select" || string.IsNullOrEmpty(drp_Division.Value))
                {
                    msg.InnerHtml = "Please Select Division code";
                    return false;
                }
                if (drp_Range.Value == "Select" || string.IsNullOrEmpty(drp_Range.Value))
                {
                    msg.InnerHtml = "Please Select Range code";
                    return false;
                }
            }
            if (string.IsNullOrEmpty(txt_ProvisinalNumber.Value))
            {
                msg.InnerHtml = "Provisional number is mandatory.";
                return false;
            }
            if (!String.IsNullOrEmpty(txt_ProvisinalNumber.Value))
            {
                // Rejects a provisional number already used by a non-deleted premise, compared
                // without regard to letter case.
                if (ent.PartyPremises.Where(p => p.ProvisinalNumber.ToLower() == txt_ProvisinalNumber.Value.ToLower() && p.Delflag == 0).Count() > 0)
                {
                    msg.InnerText = "This provisional number is already exist....";
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Filled from Session["PremiseName"] in Page_Load and saved with the premise.
        /// </summary>
        string PremiseName = "";

        protected void chkIsCenter_CheckedChanged(object sender, EventArgs e) {
            // The checkbox state decides which jurisdiction section is visible.
            SetJurisdictionDiv(chkIsCenter.Checked);
        }

        public void SetJurisdictionDiv(bool IsUnderCenterJuris) {
            if (IsUnderCenterJuris)
            {
                dvWard.Visible = false;
                dvJuris.Visible = true;
            }
            else{
                // When unchecked and the party already has a premise in this state, it shows the
                // warning and returns early, leaving section visibility as it was.
                if (CheckState() > 0) {
                    msg.InnerText = "Party has already premise related to this state.!!!";
                    return;
                }
                // Rebinding resets the commissionerate list to its placeholder before the ward
                // section is shown again.
                BindCommCode();
                dvWard.Visible = true;
                dvJuris.Visible = false;
            }
        }
    }
}
