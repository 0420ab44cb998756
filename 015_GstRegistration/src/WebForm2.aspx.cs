/*
 * Lets a logged-in party edit the existing tax and business registrations stored for one party and
 * premise, picked by the session values PartyId and PREMISEID. On first load BindData reads the
 * stored rows and writes them into dvRow as raw HTML rows whose fields share the names ddlRegType,
 * regno and dtReg. btnNext_Click splits the posted values back into arrays that line up by index
 * and marks the stored rows deleted. It then checks each non-blank row with ValidateRegistration,
 * adds new rows with fresh IDs, saves and moves to the next page. On a failed check or any
 * exception it writes the message into msg, and BindHtml redraws the rows from the posted values
 * so the user's input stays on screen. The Entity context created in Page_PreInit is shared by
 * every handler in the request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using System.Text.RegularExpressions;
using System.Web.UI.HtmlControls;
namespace GstRegistration
{
    public partial class WebForm2 : System.Web.UI.Page
    {
        /// <summary>
        /// The connection string comes from Utility.getconstr. A new connection object is made for
        /// every page instance, so one per request, and Page_PreInit wraps it in the Entity
        /// context.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// Object context used by BindData, btnNext_Click and ValidateRegistration. It stays null
        /// until Page_PreInit runs, which the page life cycle runs before Load and the click
        /// events.
        /// </summary>
        gstrcomp2Entities1 Entity;
        /// <summary>
        /// MasterPageFile can only be set in PreInit or earlier; ASP.NET throws if it is set later,
        /// so the master choice has to sit here.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            Entity = new gstrcomp2Entities1(connection);
            // With no USERTYPE, or a type other than admin or employee, the master page is left as
            // it is.
            if (Session["USERTYPE"] != null)
            {
                // The session value is lowered before comparing, so "Admin" and "ADMIN" both
                // match.
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    // Admin and employee users get one of two admin masters, chosen by
                    // Utility.IsDealerSite.
                    if (Utility.IsDealerSite())
                    {
                        Page.MasterPageFile = "~/adminIris.master";
                    }
                    else
                    {
                        Page.MasterPageFile = "~/admin.master";
                    }

                }
            }
        }
        /// <summary>
        /// All three session keys must be present, or the user is sent to the login page. Any value
        /// counts as present; nothing here checks the values themselves.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                // Rows are built from the database only on the first request. On postbacks the
                // click handlers decide what happens, and after a failure BindHtml redraws dvRow.
                if (!IsPostBack)
                {
                    BindData();
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        /// <summary>
        /// Fills dvRow with one editable HTML row for each stored registration of the session's
        /// party and premise.
        /// </summary>
        private void BindData()
        {
            // Convert.ToDecimal returns 0 for a null object, so a missing PartyId or PREMISEID
            // makes the query look for rows stored with 0.
            var partyid = Convert.ToDecimal(Session["PartyId"]);
            var partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            List<ExistingRegistration> lst = Entity.ExistingRegistrations.Where(r => r.PartyMasterID == partyid && r.PartyPremiseId == partypremiseid).ToList();
            // When there are no stored rows, dvRow is not touched and keeps whatever it already
            // contains.
            if (lst != null && lst.Count > 0)
            {
                dvRow.InnerHtml = string.Empty;
                string str = string.Empty;
                for (int j = 0; j < lst.Count; j++)
                {
                    // The first row has visible labels with a red asterisk and no remove button.
                    // Every later row hides its labels, adds the form-group class and gets a
                    // removeButton.
                    if (j == 0)
                    {
                        str += "<div class=\"col-md-12\">" + Environment.NewLine;
                        str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                        str += "<label class=\"\">Registration Type<span style=\"color:red;font-weight:bold;\">*</span></label>" + Environment.NewLine;
                        // Every row reuses the name ddlRegType, and likewise regno and dtReg. The
                        // browser posts all same-named fields, and Request.Form joins them with
                        // commas, which btnNext_Click splits into one entry per row.
                        str += "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine;
                        // This option has no value attribute, so under HTML rules it posts its
                        // text "Select". btnNext_Click treats that as no type chosen.
                        str += "<option>Select</option>" + Environment.NewLine;
                        // Each flag compares the stored code exactly and with case, so at most one
                        // option is marked. A code outside these eleven marks none, and the
                        // browser then shows "Select".
                        string sel1 = lst[j].RegistrationType == "svat" ? "selected" : "";
                        string sel2 = lst[j].RegistrationType == "cst" ? "selected" : "";
                        string sel3 = lst[j].RegistrationType == "et" ? "selected" : "";
                        string sel4 = lst[j].RegistrationType == "ent" ? "selected" : "";
                        string sel5 = lst[j].RegistrationType == "hlt" ? "selected" : "";
                        string sel6 = lst[j].RegistrationType == "ce" ? "selected" : "";
                        string sel7 = lst[j].RegistrationType == "svtax" ? "selected" : "";
                        string sel8 = lst[j].RegistrationType == "cin" ? "selected" : "";
                        string sel9 = lst[j].RegistrationType == "llp" ? "selected" : "";
                        string sel10 = lst[j].RegistrationType == "iec" ? "selected" : "";
                        string sel11 = lst[j].RegistrationType == "mnt" ? "selected" : "";
                        str += "<option value=\"svat\"" + sel1 + ">TIN under Value Added Tax</option>" + Environment.NewLine;
                        str += "<option value=\"cst\"" + sel2 + ">Central Sales Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"et\"" + sel3 + ">Entry Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"ent\"" + sel4 + ">Entertainment Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"hlt\"" + sel5 + ">Hotel and Luxury Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"ce\"" + sel6 + ">Central Excise Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"svtax\"" + sel7 + ">Service Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"cin\"" + sel8 + ">Corporate Identity Number/Foreign Company Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"llp\"" + sel9 + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" + Environment.NewLine;
                        str += "<option value=\"iec\"" + sel10 + ">Importer/Exporter Code Number</option>" + Environment.NewLine;
                        str += "<option value=\"mnt\"" + sel11 + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" + Environment.NewLine;
                        str += "</select>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                        str += "<label class=\"\">Registration Number<span style=\"color:red;font-weight:bold;\">*</span></label>";
                        // HtmlAttributeEncode stops a quote or ampersand in the stored number from
                        // breaking the value attribute. A null number ends up as an empty value.
                        str += "<input type=\"text\" class=\"form-control\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlAttributeEncode(lst[j].RegistrationNumber) + "\"/>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine;
                        str += "<label class=\"\">Date of Registration<span style=\"color:red;font-weight:bold;\">*</span></label>" + Environment.NewLine;
                        // RegistrationDate is stored as a number, written by Utility.DateToNumber
                        // in btnNext_Click. A null date becomes an empty string before
                        // Utility.NumberToDateString turns it back into display text.
                        str += "<input type=\"text\" id=\"Text2\" class=\"form-control csreg\" name=\"dtReg\" placeholder=\"Date of Registration\" required value=\"" + Utility.NumberToDateString(lst[j].RegistrationDate.ToString()) + "\"/>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "</div>";
                    }
                    else
                    {
                        str += "<div class=\"form-group col-md-12\">" + Environment.NewLine;
                        str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                        str += "<label class=\"hide\">Registration Type</label>" + Environment.NewLine;
                        str += "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine;
                        str += "<option>Select</option>" + Environment.NewLine;
                        string sel1 = lst[j].RegistrationType == "svat" ? "selected" : "";
                        string sel2 = lst[j].RegistrationType == "cst" ? "selected" : "";
                        string sel3 = lst[j].RegistrationType == "et" ? "selected" : "";
                        string sel4 = lst[j].RegistrationType == "ent" ? "selected" : "";
                        string sel5 = lst[j].RegistrationType == "hlt" ? "selected" : "";
                        string sel6 = lst[j].RegistrationType == "ce" ? "selected" : "";
                        string sel7 = lst[j].RegistrationType == "svtax" ? "selected" : "";
                        string sel8 = lst[j].RegistrationType == "cin" ? "selected" : "";
                        string sel9 = lst[j].RegistrationType == "llp" ? "selected" : "";
                        string sel10 = lst[j].RegistrationType == "iec" ? "selected" : "";
                        string sel11 = lst[j].RegistrationType == "mnt" ? "selected" : "";
                        str += "<option value=\"svat\"" + sel1 + ">TIN under Value Added Tax</option>" + Environment.NewLine;
                        str += "<option value=\"cst\"" + sel2 + ">Central Sales Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"et\"" + sel3 + ">Entry Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"ent\"" + sel4 + ">Entertainment Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"hlt\"" + sel5 + ">Hotel and Luxury Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"ce\"" + sel6 + ">Central Excise Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"svtax\"" + sel7 + ">Service Tax Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"cin\"" + sel8 + ">Corporate Identity Number/Foreign Company Registration Number</option>" + Environment.NewLine;
                        str += "<option value=\"llp\"" + sel9 + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" + Environment.NewLine;
                        str += "<option value=\"iec\"" + sel10 + ">Importer/Exporter Code Number</option>" + Environment.NewLine;
                        str += "<option value=\"mnt\"" + sel11 + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" + Environment.NewLine;
                        str += "</select>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                        str += "<span class=\"hide\">Registration Number</span>";
                        str += "<input type=\"text\" class=\"form-control\" id=\"Text1\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlAttributeEncode(lst[j].RegistrationNumber) + "\"/>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine;
                        str += "<span class=\"hide\">Date of Registration</span>" + Environment.NewLine;
                        str += "<input type=\"text\" class=\"form-control csreg\" name=\"dtReg\" placeholder=\"Date of Registration\" required value=\"" + Utility.NumberToDateString(lst[j].RegistrationDate.ToString()) + "\"/>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        // The remove button has type="button", so clicking it does not submit the
                        // form.
                        str += "<div class=\"col-md-1 btn-rmv\">" + Environment.NewLine;
                        str += "<button type=\"button\" class=\"removeButton\" data-toggle=\"tooltip\" data-placement=\"top\" title=\"Remove Fields\"><i class=\"fa fa-times\"></i></button>" + Environment.NewLine;
                        str += "</div>" + Environment.NewLine;
                        str += "</div>";
                    }
                }
                // The whole string is assigned once, after the loop, replacing dvRow's previous
                // content.
                dvRow.InnerHtml = str;
            }

        }
        /// <summary>
        /// Replaces the party's stored registrations with the posted rows. On failure it shows a
        /// message and redraws the posted rows instead.
        /// </summary>
        protected void btnNext_Click(object sender, EventArgs e)
        {
            // Same session reads as BindData; a missing key becomes 0.
            var partyid = Convert.ToDecimal(Session["PartyId"]);
            var partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            string str = string.Empty;
            decimal erid = 0;
            // ToList loads the rows fully, so each one can be marked deleted below without
            // enumerating a live query.
            List<ExistingRegistration> lst = Entity.ExistingRegistrations.Where(r => r.PartyMasterID == partyid && r.PartyPremiseId == partypremiseid).ToList();
            if (lst != null)
            {
                try
                {
                    foreach (ExistingRegistration obj in lst)
                    {
                        // The existing rows are deleted in the same save as the new rows, so the
                        // new set fully replaces the old one, and a refused row keeps the old set.
                        Entity.ExistingRegistrations.DeleteObject(obj);
                    }
                    // Each Split gives one entry per row in page order, so index i in all three
                    // arrays is the same row. Because values are joined with commas, a comma typed
                    // into a field splits it into two entries and shifts every later index.
                    var ddlRegType = Request.Form["ddlRegType"].Split(',');
                    var regNo = Request.Form["regno"].Split(',');
                    var dtReg = Request.Form["dtReg"].Split(',');
                    // Count and the max-ID query run against the database, which still holds the
                    // rows just marked deleted. So erid is the highest ID in the whole table
                    // across all parties, not just this one.
                    if (Entity.ExistingRegistrations.Count() > 0)
                    {
                        // For example, if the highest stored ID is 41, the new rows get 42, 43 and
                        // so on through ++erid below.
                        erid = Entity.ExistingRegistrations.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                    }
                    else
                    {
                        erid = 0;
                    }
                    // The bound stops one short of the posted count. With three regno values,
                    // indexes 0 and 1 are handled and the last entry is never saved.
                    for (int i = 0; i < regNo.Length - 1; i++)
                    {
                        // A row is taken when a real type is chosen, or a number or a date was
                        // typed. A row left at "Select" with both boxes empty is skipped without
                        // error.
                        if ((!string.IsNullOrEmpty(ddlRegType[i]) && ddlRegType[i].ToLower() != "select") || (!string.IsNullOrEmpty(regNo[i]) || !string.IsNullOrEmpty(dtReg[i])))
                        {
                            // Rows are checked in page order, and the first failing row ends the
                            // handler, so later rows are not checked.
                            if (ValidateRegistration(regNo[i], ddlRegType[i]))
                            {
                                ExistingRegistration obj = new ExistingRegistration();
                                obj.PartyMasterID = partyid;
                                obj.PartyPremiseId = partypremiseid;
                                obj.RegistrationType = ddlRegType[i];
                                obj.RegistrationNumber = regNo[i];
                                // The date text is read at fixed positions as dd?mm?yyyy: day from
                                // characters 0-1, month from 3-4 and year from 6-9. Any separator
                                // characters are accepted. Text shorter than 10 characters,
                                // non-digits or an impossible date throws into the catch below. An
                                // empty date stores 0.
                                obj.RegistrationDate = !string.IsNullOrEmpty(dtReg[i]) ? Utility.DateToNumber(new DateTime(Convert.ToInt32(dtReg[i].Substring(6, 4)), Convert.ToInt32(dtReg[i].Substring(3, 2)), Convert.ToInt32(dtReg[i].Substring(0, 2)))) : 0;
                                // Pre-increment, so the first new row gets one more than the
                                // highest stored ID, and each later row one more again.
                                obj.ID = ++erid;
                                Entity.ExistingRegistrations.AddObject(obj);
                            }
                            else
                            {
                                // GetRegistrationType turns the posted code into the same label
                                // the dropdown shows.
                                msg.InnerText = "Registration number of " + GetRegistrationType(ddlRegType[i]) + " is not valid.";
                                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                                // BindHtml redraws what the user posted rather than the stored
                                // rows, so their edits survive the failed attempt.
                                BindHtml();
                                return;
                            }
                        }
                    }
                    // The old rows are deleted and the new rows inserted in a single save after
                    // every row has passed validation.
                    Entity.SaveChanges();
                    msg.InnerText = "Data has been saved.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "green");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    // The next page is reached only after SaveChanges has succeeded; its URL comes
                    // from Utility.GetPageUrl.
                    Response.Redirect(Utility.GetPageUrl("pricipalbussiness"));
                }
                catch (Exception ex)
                {
                    // Any exception in the block shows its raw message here. That includes a bad
                    // date, a missing party or PAN during validation, or a database error from
                    // SaveChanges.
                    msg.InnerText = ex.Message;
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    // As after a failed check, the posted rows are redrawn so nothing the user
                    // typed is lost.
                    BindHtml();
                }
            }
        }
        /// <summary>
        /// Maps a registration code to the label used in the dropdown, and the eleven cases match
        /// the option values. Any other code, including "Select", gives an empty string, so the
        /// error message would then show no name.
        /// </summary>
        private string GetRegistrationType(string regType)
        {
            string str = string.Empty;
            switch (regType)
            {
                case "svat":
                    str = "TIN under Value Added Tax";
                    break;
                case "cst":
                    str = "Central Sales Tax Registration Number";
                    break;
                case "et":
                    str = "Entry Tax Registration Number";
                    break;
                case "ent":
                    str = "Entertainment Tax Registration Number";
                    break;
                case "hlt":
                    str = "Hotel and Luxury Tax Registration Number";
                    break;
                case "ce":
                    str = "Central Excise Registration Number";
                    break;
                case "svtax":
                    str = "Service Tax Registration Number";
                    break;
                case "cin":
                    str = "Corporate Identity Number/Foreign Company Registration Number";
                    break;
                case "llp":
                    str = "Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number";
                    break;
                case "iec":
                    str = "Importer/Exporter Code Number";
                    break;
                case "mnt":
                    str = "Registration under Duty of Excise on Medicinal and Toilet Preparation Act";
                    break;

            }
            return str;
        }
        /// <summary>
        /// Checks the format of a registration number only for types that have a rule. Every other
        /// type, such as et, ent, hlt, cin, llp, mnt or "Select", passes with any number, even an
        /// empty one.
        /// </summary>
        private bool ValidateRegistration(string regNo, string regType)
        {
            bool isValidRegistration = true;
            var partyid = Convert.ToDecimal(Session["PartyId"]);
            var partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            // The party row is looked up on every call, but only the ce and svtax cases use it,
            // for its PANNo.
            PartyMaster objParty = Entity.PartyMasters.Where(p => p.ID == partyid).FirstOrDefault();
            switch (regType)
            {
                // Both types need exactly 11 characters, all digits. "12345678901" passes;
                // "1234567890" and "1234-567890" fail. In .NET, \d also matches non-ASCII Unicode
                // digits.
                case "svat":
                case "cst":
                    if (!(regNo.Length == 11 && Regex.IsMatch(regNo, @"^\d+$")))
                        isValidRegistration = false;
                    break;
                // Exactly 10 digits, so a number that passes here would fail the svat and cst
                // rule.
                case "iec":
                    if (!(regNo.Length == 10 && Regex.IsMatch(regNo, @"^\d+$")))
                        isValidRegistration = false;
                    break;
                // Needs exactly 15 characters that start with the party's PANNo, compared without
                // case. If no party row matches or PANNo is null, this line throws a
                // NullReferenceException, which the catch in btnNext_Click reports.
                case "ce":
                case "svtax":
                    if (regNo.Length == 15 && regNo.ToLower().StartsWith(objParty.PANNo.ToLower()))
                    { }
                    else
                        isValidRegistration = false;
                    break;
                   
            }
            // True unless one of the cases above set it to false.
            return isValidRegistration;
        }
        /// <summary>
        /// Goes back to Taxpayer.aspx, resolved against the current page's folder, without saving
        /// anything from this form.
        /// </summary>
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("Taxpayer.aspx");
        }
        /// <summary>
        /// Rebuilds dvRow from the values just posted instead of from the database, so a failed
        /// save shows exactly what the user typed.
        /// </summary>
        private void BindHtml()
        {
            // Same comma split as btnNext_Click. The arrays line up by index only when every row
            // posted all three fields.
            var ddlRegType = Request.Form["ddlRegType"].Split(',');
            var regNo = Request.Form["regno"].Split(',');
            var dtReg = Request.Form["dtReg"].Split(',');
            dvRow.InnerHtml = string.Empty;
            string str = string.Empty;
            // Unlike the save loop, this runs over every posted entry, including the last one the
            // save loop skips. The redrawn page therefore has as many rows as were posted.
            for (int j = 0; j < regNo.Length; j++)
            {
                if (j == 0)
                {
                    // In this first row the labels are plain, without the red asterisk that
                    // BindData adds.
                    str += "<div class=\"col-md-12\">" + Environment.NewLine;
                    str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                    str += "<label class=\"\">Registration Type</label>" + Environment.NewLine;
                    str += "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine;
                    str += "<option>Select</option>" + Environment.NewLine;
                    // Posted values are compared exactly, so "Select" or an unknown value marks no
                    // option and the browser shows the first one.
                    string sel1 = ddlRegType[j] == "svat" ? "selected" : "";
                    string sel2 = ddlRegType[j] == "cst" ? "selected" : "";
                    string sel3 = ddlRegType[j] == "et" ? "selected" : "";
                    string sel4 = ddlRegType[j] == "ent" ? "selected" : "";
                    string sel5 = ddlRegType[j] == "hlt" ? "selected" : "";
                    string sel6 = ddlRegType[j] == "ce" ? "selected" : "";
                    string sel7 = ddlRegType[j] == "svtax" ? "selected" : "";
                    string sel8 = ddlRegType[j] == "cin" ? "selected" : "";
                    string sel9 = ddlRegType[j] == "llp" ? "selected" : "";
                    string sel10 = ddlRegType[j] == "iec" ? "selected" : "";
                    string sel11 = ddlRegType[j] == "mnt" ? "selected" : "";
                    str += "<option value=\"svat\"" + sel1 + ">TIN under Value Added Tax</option>" + Environment.NewLine;
                    str += "<option value=\"cst\"" + sel2 + ">Central Sales Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"et\"" + sel3 + ">Entry Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"ent\"" + sel4+ ">Entertainment Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"hlt\"" + sel5+ ">Hotel and Luxury Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"ce\"" + sel6+ ">Central Excise Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"svtax\"" + sel7+ ">Service Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"cin\"" + sel8+ ">Corporate Identity Number/Foreign Company Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"llp\"" + sel9+ ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" + Environment.NewLine;
                    str += "<option value=\"iec\"" + sel10+ ">Importer/Exporter Code Number</option>" + Environment.NewLine;
                    str += "<option value=\"mnt\"" + sel11+ ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" + Environment.NewLine;
                    str += "</select>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                    str += "<label class=\"\">Registration Number</label>";
                    str += "<input type=\"text\" class=\"form-control\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlAttributeEncode(regNo[j]) + "\"/>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine;
                    str += "<label class=\"\">Date of Registration</label>" + Environment.NewLine;
                    // The date is sent back as the encoded text the user typed, not through
                    // Utility.NumberToDateString, since it was never turned into a number.
                    str += "<input type=\"text\" id=\"Text2\" class=\"form-control csreg\" name=\"dtReg\" placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlAttributeEncode(dtReg[j]) + "\"/>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "</div>";
                }
                else
                {
                    str += "<div class=\"form-group col-md-12\">" + Environment.NewLine;
                    str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                    str += "<label class=\"hide\">Registration Type</label>" + Environment.NewLine;
                    str += "<select class = \"form-control\" name=\"ddlRegType\">" + Environment.NewLine;
                    str += "<option>Select</option>" + Environment.NewLine;
                    string sel1 = ddlRegType[j] == "svat" ? "selected" : "";
                    string sel2 = ddlRegType[j] == "cst" ? "selected" : "";
                    string sel3 = ddlRegType[j] == "et" ? "selected" : "";
                    string sel4 = ddlRegType[j] == "ent" ? "selected" : "";
                    string sel5 = ddlRegType[j] == "hlt" ? "selected" : "";
                    string sel6 = ddlRegType[j] == "ce" ? "selected" : "";
                    string sel7 = ddlRegType[j] == "svtax" ? "selected" : "";
                    string sel8 = ddlRegType[j] == "cin" ? "selected" : "";
                    string sel9 = ddlRegType[j] == "llp" ? "selected" : "";
                    string sel10 = ddlRegType[j] == "iec" ? "selected" : "";
                    string sel11 = ddlRegType[j] == "mnt" ? "selected" : "";
                    str += "<option value=\"svat\"" + sel1 + ">TIN under Value Added Tax</option>" + Environment.NewLine;
                    str += "<option value=\"cst\"" + sel2 + ">Central Sales Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"et\"" + sel3 + ">Entry Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"ent\"" + sel4 + ">Entertainment Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"hlt\"" + sel5 + ">Hotel and Luxury Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"ce\"" + sel6 + ">Central Excise Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"svtax\"" + sel7 + ">Service Tax Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"cin\"" + sel8 + ">Corporate Identity Number/Foreign Company Registration Number</option>" + Environment.NewLine;
                    str += "<option value=\"llp\"" + sel9 + ">Limited Liability Partnership Identification Number/Foreign  Limited Liability Partnership Identification Number</option>" + Environment.NewLine;
                    str += "<option value=\"iec\"" + sel10 + ">Importer/Exporter Code Number</option>" + Environment.NewLine;
                    str += "<option value=\"mnt\"" + sel11 + ">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option>" + Environment.NewLine;
                    str += "</select>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "<div class=\"col-md-4 text-lebal\">" + Environment.NewLine;
                    str += "<span class=\"hide\">Registration Number</span>";
                    str += "<input type=\"text\" class=\"form-control\" id=\"Text1\" name=\"regno\" placeholder=\"Registration Number\" required value=\"" + HttpUtility.HtmlAttributeEncode(regNo[j]) + "\"/>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "<div class=\"col-md-3 text-lebal\">" + Environment.NewLine;
                    str += "<span class=\"hide\">Date of Registration</span>" + Environment.NewLine;
                    str += "<input type=\"text\" class=\"form-control csreg\" name=\"dtReg\" placeholder=\"Date of Registration\" required value=\"" + HttpUtility.HtmlAttributeEncode(dtReg[j]) + "\"/>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "<div class=\"col-md-1 btn-rmv\">" + Environment.NewLine;
                    // Later rows again get a removeButton, matching the layout BindData builds.
                    str += "<button type=\"button\" class=\"removeButton\" data-toggle=\"tooltip\" data-placement=\"top\" title=\"Remove Fields\"><i class=\"fa fa-times\"></i></button>" + Environment.NewLine;
                    str += "</div>" + Environment.NewLine;
                    str += "</div>";
                }
            }
            // Replaces dvRow's content with the rebuilt rows in one assignment.
            dvRow.InnerHtml = str;
        }
    }
}
