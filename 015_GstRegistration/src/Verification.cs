/*
 * An ASP.NET Web Forms page where the party and premise held in session record a verification
 * declaration: the authorized signatory, designation, place, date and an acceptance checkbox.
 * Page_PreInit picks the master page and creates the entity context that every later query and
 * save shares. On first load BindData fills the signatory list and sets today's date, then
 * LoadData overwrites the controls from any stored row. Saving runs AddData (insert or update),
 * then SetIsVerifiedValidated recomputes the row's flags, then the form is cleared and reloaded
 * from the database.
 */
using System;
using System.Linq;
using System.Globalization;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using AutoPostRequest;
namespace GstRegistration
{
    public class Verification : System.Web.UI.Page
    {
        /// <summary>
        /// Created in Page_PreInit over the connection below, so rows loaded in one method stay
        /// tracked and a later SaveChanges writes their edits.
        /// </summary>
        gstrcomp2Entities1 Entity;
        AutoPostRequest.GstRegistration objGstRegistration;
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());

        Validation objValidation;

        protected System.Web.UI.ScriptManager ScriptManager1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl div_Verification;
        protected System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected System.Web.UI.WebControls.CheckBox chk_Confirm;
        protected System.Web.UI.WebControls.DropDownList drp_Name;
        protected System.Web.UI.HtmlControls.HtmlInputText txt_Place;
        protected System.Web.UI.HtmlControls.HtmlInputText txt_Designation;
        protected System.Web.UI.HtmlControls.HtmlInputText txt_Date;
        protected System.Web.UI.WebControls.Button btnPrevious;
        protected System.Web.UI.WebControls.Button btnAdd;
        protected Telerik.Web.UI.RadWindowManager RadWindowManager2;

        #region Page Event
        /// <summary>
        /// MasterPageFile can only be set this early in the page lifecycle. Admin and employee
        /// users, matched without regard to case, get the admin masters and every other type gets
        /// the main masters, each in its Iris form on a dealer site. With no USERTYPE the master
        /// page is left unchanged, but Entity is still created.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            Entity = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"]!=null)
            {
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    if (Utility.IsDealerSite())
                    {
                        MasterPageFile = "~/adminIris.master";
                    }
                    else
                    {
                        MasterPageFile = "~/admin.master";
                    }
                }
                else
                {
                    if (Utility.IsDealerSite())
                    {
                        MasterPageFile = "~/mainIris.master";
                    }
                    else
                    {
                        MasterPageFile = "~/main.master";
                    }
                }
            }
            
        }
        /// <summary>
        /// All five session keys must be present, or the user is sent to the login page.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {

            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null && Session["PARTYID"]!=null && Session["PREMISEID"]!=null)
            {
                if (!Page.IsPostBack)
                {

                    // BindData must run first, because LoadData can only select a signatory whose
                    // item is already in the list.
                    BindData();
                    LoadData();
                     // On the first request for an already verified pair, the script opens the
                     // client RadWindow after the AJAX framework loads; f then removes itself so
                     // it runs once.
                     if (Utility.IsVerified(Convert.ToDecimal(Session["PartyId"]),Convert.ToDecimal(Session["PREMISEID"]))== 1)
                           {
                               string jscr = "<script language='javascript'>" + "function f(){" + "RadWindowOpen();" + " Sys.Application.remove_load(f);}; " + "Sys.Application.add_load(f);</script>";

                               Page.ClientScript.RegisterStartupScript(GetType(), "radalert", jscr);
                           }
                }

                // Runs on postbacks too, so the Save button stays hidden for the whole visit while
                // Session["upload"] is 1.
                if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                {
                    btnAdd.Visible = false;
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
            
        }
        #endregion

        #region Function

        /// <summary>
        /// Reads the first stored row for the party and premise and copies its values into the
        /// controls. With no row the defaults from BindData stay. A "url" query string hides the
        /// Previous button and runs Check_Verification, even when no row exists.
        /// </summary>
        private void LoadData()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);
            VerificationGST objVar = (from p in Entity.VerificationGSTs
                                      where p.PartyMasterID== partyid && p.PremiseID==partypremiseid
                                         select p).FirstOrDefault();
            if (objVar != null)
            {
                // The stored number is turned back into dd-MM-yyyy, the layout AddData reads
                // when saving.
                txt_Date.Value = Utility.NumberToDate(objVar.varDate.ToString()).ToString("dd-MM-yyyy");
                txt_Designation.Value = objVar.Designation;
                txt_Place.Value = objVar.Place;
                // Setting SelectedValue to a value that is not in the list throws, so a signatory
                // who is no longer listed leaves "Select" chosen.
                if (drp_Name.Items.FindByValue(Convert.ToString(objVar.AuthorizedSignatoryID)) != null)
                    drp_Name.SelectedValue = Convert.ToString(objVar.AuthorizedSignatoryID);
                // Only 1 counts as accepted; null or any other value leaves the box unchecked.
                chk_Confirm.Checked = (objVar.IsAccept == 1 ? true : false);
            }
            if (Request.QueryString["url"] != null)
            {
                btnPrevious.Visible = false;
                Check_Verification(objVar);
            }
        }
        /// <summary>
        /// Outlines each missing field in red. Null or 0 counts as missing for numeric fields, and
        /// null or whitespace-only for text. Only when all five are present does it register
        /// CloseModal11. With no row, all five fields are outlined.
        /// </summary>
        private void Check_Verification(VerificationGST objVar)
        {
            if (objVar != null)
            {
                bool allFieldsPresent = true;
                if (objVar.IsAccept == null || objVar.IsAccept == 0)
                {
                    chk_Confirm.Attributes.Add("style", "border:1px solid red;");
                    allFieldsPresent = false;
                }
                if (objVar.AuthorizedSignatoryID == null || objVar.AuthorizedSignatoryID == 0)
                {
                    drp_Name.Attributes.Add("style", "border:1px solid red;");
                    allFieldsPresent = false;
                }
                if (objVar.Place == null || objVar.Place.Trim() == string.Empty)
                {
                    txt_Place.Attributes.Add("style", "border:1px solid red;");
                    allFieldsPresent = false;
                }
                if (objVar.Designation == null || objVar.Designation.Trim() == string.Empty)
                {
                    txt_Designation.Attributes.Add("style", "border:1px solid red;");
                    allFieldsPresent = false;
                }
                if (objVar.varDate == null || objVar.varDate == 0)
                {
                    txt_Date.Attributes.Add("style", "border:1px solid red;");
                    allFieldsPresent = false;
                }
                if (allFieldsPresent)
                {
                    // ScriptManager.RegisterStartupScript also reaches the client during partial
                    // postbacks.
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "close", "CloseModal11();", true);
                }
            }
            else
            {
                txt_Date.Attributes.Add("style", "border:1px solid red;");
                txt_Designation.Attributes.Add("style", "border:1px solid red;");
                txt_Place.Attributes.Add("style", "border:1px solid red;");
                drp_Name.Attributes.Add("style", "border:1px solid red;");
                chk_Confirm.Attributes.Add("style", "border:1px solid red;");
            }
        }
        /// <summary>
        /// Lists the non-deleted KMP rows of type 1 for this party and premise that are marked as
        /// authorized signatories. Each item's value is the KMP ID, and its text is first, middle
        /// and last name joined by spaces, with "&lt;PAN&gt;" appended when PAN is not empty.
        /// </summary>
        private void BindData()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
            drp_Name.DataTextField = "DisplaField";
            drp_Name.DataValueField = "ID";
            var cource = from p in Entity.KMPs
                         where p.IsAuthrorizedSignatory == 1 &&
                         p.PartyMasterID == partyid &&
                         p.PremiseID == PremiseID && p.delflag == 0 && p.KMPType == 1
                         select new
                         {
                             ID = p.ID,
                             DisplaField = p.FirstName + " " + p.MiddleName + " " + p.LastName + (p.PAN == "" ? "" : "<" + p.PAN + ">")
                         };
            drp_Name.DataSource = cource;
            drp_Name.DataBind();
            // Inserted after DataBind, which replaces the items. Value "0" is what Validate,
            // ClearBox and the selection handler treat as no signatory.
            drp_Name.Items.Insert(0, new ListItem("Select", "0"));
            txt_Date.Value = DateTime.Now.ToString("dd-MM-yyyy");

        }
        #endregion

        #region Control Event
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("PrimaryAuthorized.aspx");
        }
        /// <summary>
        /// AddData saves, ClearBox resets the controls, then LoadData refills them from the
        /// database, so the form shows what was actually stored.
        /// </summary>
        protected void btnAdd_Click(object sender, EventArgs e)
        {
            AddData();
            ClearBox();
            LoadData();
        }
        /// <summary>
        /// Parses the date before touching the database. On failure it sets the message and
        /// returns, with no save and no flag update. Otherwise it inserts a new row when the pair
        /// has none, or edits the tracked row in place.
        /// </summary>
        private void AddData()
        {
            decimal partyid = Convert.ToDecimal(Session["PartyId"]);
            decimal PremiseID = Convert.ToDecimal(Session["PREMISEID"]);
            VerificationGST objVar = new VerificationGST();
            VerificationGST objVarDb = (from p in Entity.VerificationGSTs
                                        where p.PartyMasterID == partyid && p.PremiseID == PremiseID
                                         select p).FirstOrDefault();
            DateTime enteredDate;
            // Every layout is day first, with "-", "/" or "." as separator. For example,
            // "5.3.2024" matches d.M.yyyy and gives 5 March 2024.
            if (!DateTime.TryParseExact(txt_Date.Value.Trim(), new[] { "dd-MM-yyyy", "d-M-yyyy", "dd/MM/yyyy", "d/M/yyyy", "dd.MM.yyyy", "d.M.yyyy" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out enteredDate))
            {
                msg.InnerHtml = "Enter Date as dd-MM-yyyy";
                return;
            }
            if (objVarDb == null )
            {
                GetId();
                // The new ID is the table's highest ID plus one; see GetId.
                objVar.ID = GetId();
                objVar.PartyMasterID = partyid;
                objVar.PremiseID = PremiseID;
                objVar.IsAccept = chk_Confirm.Checked == true ? 1 : 0;
                // If "Select" is still chosen this stores 0, which Check_Verification treats as
                // missing.
                objVar.AuthorizedSignatoryID = Convert.ToInt32(drp_Name.SelectedValue);
                objVar.Place = txt_Place.Value.Trim();
                objVar.Designation = txt_Designation.Value.Trim();
                // txt_Date is read as day-month-year. For example, "05-03-2024" becomes 5 March
                // 2024. Text that cannot be read was rejected above.
                objVar.varDate = Utility.DateToNumber(enteredDate);
                Entity.VerificationGSTs.AddObject(objVar);
                Entity.SaveChanges();
                msg.InnerText = "";
                Page.ClientScript.RegisterStartupScript(this.GetType(), "msg",
                        "showMessage('Data has been saved.', 'success');", true);
            }
            else
            {
                // objVarDb is tracked by Entity, so these assignments are written by the
                // SaveChanges below without AddObject.
                objVarDb.PartyMasterID = partyid;
                objVarDb.PremiseID = PremiseID;
                objVarDb.IsAccept = chk_Confirm.Checked == true ? 1 : 0;
                objVarDb.AuthorizedSignatoryID = Convert.ToInt32(drp_Name.SelectedValue);
                objVarDb.Place = txt_Place.Value.Trim();
                objVarDb.Designation = txt_Designation.Value.Trim();
                // Uses the same parsed date as the insert branch, so both paths store the
                // date in the same numeric form.
                objVarDb.varDate = Utility.DateToNumber(enteredDate);
                Entity.SaveChanges();
                Page.ClientScript.RegisterStartupScript(this.GetType(), "msg",
                       "showMessage('Data has been saved.', 'success');", true);
            }
            // Reached after either branch, once the row is saved, so the flags are computed from
            // the saved values.
            SetIsVerifiedValidated(partyid, PremiseID);
        }
        /// <summary>
        /// Re-reads the saved row and stores IsVerified from Validation.Check_Verification, showing
        /// the master page's verification image only when the result is 1. It saves, re-queries,
        /// then stores IsValidated from Check_Validated and saves again, so IsVerified is already
        /// persisted when Check_Validated runs.
        /// </summary>
        private void SetIsVerifiedValidated(decimal partyid, decimal PremiseID)
        {
            objValidation = new Validation();
            VerificationGST objVarDb = (from p in Entity.VerificationGSTs
                                        where p.PartyMasterID == partyid && p.PremiseID == PremiseID
                                        select p).FirstOrDefault();
            if (objVarDb != null)
            {
                objVarDb.IsVerified = objValidation.Check_Verification(partyid, PremiseID);
                if (objVarDb.IsVerified == 1)
                {
                    ((System.Web.UI.HtmlControls.HtmlImage)this.Page.Master.FindControl("img_Varification")).Visible = true;
                }
                else
                {
                    ((System.Web.UI.HtmlControls.HtmlImage)this.Page.Master.FindControl("img_Varification")).Visible = false;
                }
                Entity.SaveChanges();
                objVarDb = (from p in Entity.VerificationGSTs
                            where p.PartyMasterID == partyid && p.PremiseID == PremiseID
                            select p).FirstOrDefault();
                if (objVarDb != null)
                {                    
                    objVarDb.IsValidated = objValidation.Check_Validated(partyid, PremiseID);
                    Entity.SaveChanges();
                }
            }

        }
        /// <summary>
        /// Returns 1 for an empty table, otherwise the highest ID in the whole table plus one. For
        /// example, existing IDs 3 and 7 give 8.
        /// </summary>
        private decimal GetId()
        {
            decimal Id;
            Id = 0;
            if (Entity.VerificationGSTs.Count() > 0)
            {
                Id = Entity.VerificationGSTs.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                Id = Id + 1;
            }
            else
            {
                Id = 1;
            }
            return Id;
        }
        /// <summary>
        /// Puts the controls back to BindData's defaults: unchecked, today's date, empty text and
        /// the "Select" item.
        /// </summary>
        private void ClearBox()
        {
            chk_Confirm.Checked = false;
            txt_Date.Value = DateTime.Now.ToString("dd-MM-yyyy");
            txt_Designation.Value = string.Empty;
            txt_Place.Value = string.Empty;
            drp_Name.SelectedValue = "0";
        }
        /// <summary>
        /// Checks acceptance, then signatory, then place, and stops at the first failure with a
        /// message; a missing place also moves focus to its box. Designation and date are not
        /// checked here.
        /// </summary>
        private bool Validate()
        {
            if (!chk_Confirm.Checked)
            {
                msg.InnerHtml = "Accept Declaration";
                return false;
            }
            if (drp_Name.SelectedValue == "0")
            {
                msg.InnerHtml = "Select Authorized Signatory Name";
                return false;
            }
            if (txt_Place.Value.Trim() == string.Empty)
            {
                msg.InnerHtml = "Enter Place";
                txt_Place.Focus();
                return false;
            }
            return true;
        }

        #endregion
        /// <summary>
        /// Copies the chosen KMP's designation into the designation box, or clears the box when
        /// "Select" is chosen. Any earlier message is cleared first.
        /// </summary>
        protected void drp_Name_SelectedIndexChanged(object sender, EventArgs e)
        {
            msg.InnerText = "";
            if (drp_Name.SelectedValue != "0")
            {
                decimal id = Convert.ToInt32(drp_Name.SelectedValue);
                KMP obj = (from d in Entity.KMPs
                       where d.ID == id
                       select d).FirstOrDefault();
                // Relies on the selected ID still existing in KMPs; if it does not, obj is null.
                txt_Designation.Value = obj.desig;

            }
            else
            {
                txt_Designation.Value = string.Empty;
            }
            

        }
    }
}
