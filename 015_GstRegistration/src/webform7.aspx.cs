/*
 * Lets a signed-in user keep the list of goods (HSN codes) and services (SAC codes) for the party
 * and premise held in session. Page_PreInit creates the entity context and picks a master page,
 * and Page_Load checks the login and renders the stored rows on first load. Each row is rendered
 * as HTML with hidden inputs that post back. On save, AddGoods and then AddService each delete
 * that type's stored rows, insert the posted ones and recompute the verification flags through
 * SetIsVerified. Commas in names travel as "^^^" because same-named form fields are posted back
 * joined by commas.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Data.EntityClient;
using System.Web.Services;
namespace GstRegistration
{
    public partial class WebForm7 : System.Web.UI.Page
    {
        /// <summary>
        /// Filled from session in Page_Load on every request; Convert.ToDecimal turns a missing
        /// session value into 0.
        /// </summary>
        decimal partyid; decimal partypremiseid;
        /// <summary>
        /// Built when the page object is constructed and handed to the entity context in
        /// Page_PreInit.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        /// <summary>
        /// The master page can only be assigned in PreInit. Admin or employee (any letter case)
        /// gets an admin master, and everyone else gets a main master. The dealer site uses the
        /// Iris variant. Without USERTYPE the markup's default master stays.
        /// </summary>
        protected void Page_PreInit(Object sender, EventArgs e)
        {
            // Created here so the context exists before Page_Load and any click handler runs.
            ent = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null)
            {
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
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
        /// <summary>
        /// Shared by every query and save on the page, so deletes and inserts from both Add methods
        /// pass through one context.
        /// </summary>
        gstrcomp2Entities1 ent;
        /// <summary>
        /// Replaced with a new instance on each SetIsVerified call.
        /// </summary>
        Validation objValidation;
        protected void Page_Load(object sender, EventArgs e)
        {
            // Read before the login check, so it runs even for requests that end in a redirect.
            partyid = Convert.ToDecimal(Session["PartyId"]);
            partypremiseid = Convert.ToDecimal(Session["PREMISEID"]);

            // All three session keys must be present, or the user is sent to the login page.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    BindData();
                    // When the section is already verified, a popup window opens once the client
                    // finishes loading. The handler removes itself after its first run, so later
                    // partial postbacks do not reopen it.
                    if (Utility.IsVerified(partyid, partypremiseid) == 1)
                    {
                        string script = "<script language='javascript'>" +
                                        "function f(){RadWindowOpen(); Sys.Application.remove_load(f);}" +
                                        "; Sys.Application.add_load(f);" +
                                        "</script>";
                        this.Page.ClientScript.RegisterStartupScript(this.GetType(), "radalert", script);
                    }
                }
                // Checked on postbacks too, so the save button stays hidden whenever the upload
                // flag is 1.
                if (Session["upload"] != null && Convert.ToInt32(Session["upload"]) == 1)
                {
                    btnSaveContinue.Visible = false;
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        private void BindData()
        {
            // Services and goods are queried separately by Type, and a row with any other Type
            // appears in neither list.
            List<GoodsServiceMaster> lstservice = ent.GoodsServiceMasters.Where(g => g.PartyId == partyid && g.PartyPremiseId == partypremiseid && g.Type == "Service").ToList();
            List<GoodsServiceMaster> lstgoods = ent.GoodsServiceMasters.Where(g => g.PartyId == partyid && g.PartyPremiseId == partypremiseid && g.Type == "Goods").ToList();
            BindService(partyid, partypremiseid, lstservice);
            BindGoods(partyid, partypremiseid, lstgoods);

            // A "url" query string switches to a single-section edit mode. Previous is hidden, the
            // button reads "Save", and the empty or filled state is flagged.
            if (Request.QueryString["url"] != null)
            {
                btnPrevious.Visible = false;
                btnSaveContinue.Text = "Save";
                Check_GoodsAndServices(lstservice, lstgoods);
            }
        }
        /// <summary>
        /// Receives the service rows. Each row is numbered from 1, shows its SAC code and name, and
        /// carries both in hidden hdnCode and hdnName inputs for AddService to read back. With no
        /// rows, neither div is touched.
        /// </summary>
        private void BindService(decimal partyid, decimal partypremiseid, List<GoodsServiceMaster> lstGoods)
        {
            try
            {
                if (lstGoods != null)
                {
                    string strdata = string.Empty;
                    string strdeclstatus = string.Empty;
                    int i = 1;
                    foreach (var item in lstGoods)
                    {
                        // Post-increment, so the first row shows 1 and the counter then moves to
                        // 2.
                        strdata += ("<div id=\"dvServiceRow\"> <div class=\"col-md-1\"><label style=\"font-weight:100 !important;\">" + i++ + "</label></div>");
                        strdata += ("<div class=\"col-md-4\"><label style=\"font-weight:100 !important;\">" + HttpUtility.HtmlEncode(item.SACCode) + "</label> <input type=\"hidden\" name=\"hdnCode\" value=\"" + HttpUtility.HtmlEncode(item.SACCode) + "\"/></div>");
                        // "Bolts, nuts" is stored as "Bolts^^^ nuts", so the comma-joined posted
                        // value still splits into one piece per row.
                        strdata += ("<div class=\"col-md-6\"><label style=\"font-weight:100 !important;\">" + HttpUtility.HtmlEncode(item.Name) + "</label> <input type=\"hidden\" name=\"hdnName\" value=\"" + HttpUtility.HtmlEncode(item.Name.Replace(",", "^^^")) + "\"/> </div>");
                        strdata += ("<div class=\"col-md-1\"><a class=\"removediv glyphicon glyphicon-remove\" href=\"#\"></a></div>");
                        strdata += ("<div class=\"clearfix\"></div></div>");
                    }
                    // The header is written only when at least one row was built, so an empty list
                    // shows no column titles.
                    if (strdata.Length > 0)
                    {
                        strdeclstatus = "<div><div class=\"col-md-1\"><label>SN</label></div>";
                        strdeclstatus += "<div class=\"col-md-4\"><label>Service Accounting Code</label></div>";
                        strdeclstatus += "<div class=\"col-md-6\"><label>Description of Services</label></div>";
                        strdeclstatus += "<div class=\"col-md-1\"><label>Action</label></div></div>";
                        dvService.InnerHtml = strdata;
                        dvServiceHeader.InnerHtml = strdeclstatus;
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }
        /// <summary>
        /// Same layout as BindService, but for goods. It uses HSN codes, the hdnGoodsCode and
        /// hdnGoodsName inputs, and the removegoodsdiv link class.
        /// </summary>
        private void BindGoods(decimal partyid, decimal partypremiseid, List<GoodsServiceMaster> lstGoods)
        {
            try
            {
                if (lstGoods != null)
                {
                    string strdata = string.Empty;
                    string strdeclstatus = string.Empty;
                    int i = 1;
                    foreach (var item in lstGoods)
                    {
                        strdata += ("<div id=\"dvGoodsRow\"> <div class=\"col-md-1\"><label style=\"font-weight:100 !important;\">" + i++ + "</label></div>");
                        strdata += ("<div class=\"col-md-4\"><label style=\"font-weight:100 !important;\">" + HttpUtility.HtmlEncode(item.HSNCode) + "</label> <input type=\"hidden\" name=\"hdnGoodsCode\" value=\"" + HttpUtility.HtmlEncode(item.HSNCode) + "\"/></div>");
                        strdata += ("<div class=\"col-md-6\"><label style=\"font-weight:100 !important;\">" + HttpUtility.HtmlEncode(item.Name) + "</label> <input type=\"hidden\" name=\"hdnGoodsName\" value=\"" + HttpUtility.HtmlEncode(item.Name.Replace(",", "^^^")) + "\"/> </div>");
                        strdata += ("<div class=\"col-md-1\"><a class=\"removegoodsdiv glyphicon glyphicon-remove\" href=\"#\"></a></div>");
                        strdata += ("<div class=\"clearfix\"></div></div>");
                    }
                    if (strdata.Length > 0)
                    {
                        strdeclstatus = "<div><div class=\"col-md-1\"><label>SN</label></div>";
                        strdeclstatus += "<div class=\"col-md-4\"><label>HSN Code</label></div>";
                        strdeclstatus += "<div class=\"col-md-6\"><label>Description of Goods</label></div>";
                        strdeclstatus += "<div class=\"col-md-1\"><label>Action</label></div></div>";
                        dvGoods.InnerHtml = strdata;
                        dvGoodsHeader.InnerHtml = strdeclstatus;
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }
        #region Check_GoodsAndServices With Errors
        /// <summary>
        /// With no goods and no services, the goods area and search box get red borders. Otherwise
        /// a CloseModal() startup script is registered through the ScriptManager.
        /// </summary>
        private void Check_GoodsAndServices(List<GoodsServiceMaster> lstService, List<GoodsServiceMaster> lstGoods)
        {
            if (lstService.Count() <= 0 && lstGoods.Count() <= 0)
            {
                div_Goods.Attributes.Add("style", "border:1px solid red;");
                txtSearch.Attributes.Add("style", "border:1px solid red;");
            }
            else
            {
                ScriptManager.RegisterStartupScript(this, this.GetType(), "close", "CloseModal();", true);
            }
        }
        #endregion
        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("~/AdditionalBusiness.aspx");
        }
        /// <summary>
        /// Goods are saved before services, and BindData then re-renders the saved state. The alert
        /// returns to this page in validate mode when "url" is present, and to the bank account
        /// page otherwise. Any exception message is shown in red bold in msg.
        /// </summary>
        protected void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                AddGoods(partyid, partypremiseid);
                AddService(partyid, partypremiseid);
                BindData();
                if (Request.QueryString["url"] != null)
                {
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "GoodsServicessupplied.aspx?url=Validate"), true);
                }
                else
                {
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "msg", Utility.AlertAndGo("Data has been saved.", "BankAccountDetail.aspx"), true);
                }
            }
            catch (Exception ex)
            {
                msg.InnerHtml = ex.Message;
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
            }
        }
        /// <summary>
        /// Replaces every Goods row for this party and premise with the posted list. If no codes
        /// are posted, the old rows are still deleted, so an empty list clears all goods.
        /// SaveChanges runs outside the branch, so it also runs when the form is empty.
        /// </summary>
        private void AddGoods(decimal partyid, decimal partypremiseid)
        {
            if (Request.Form.Keys.Count > 0)
            {
                List<GoodsServiceMaster> obj = ent.GoodsServiceMasters.Where(g => g.PartyId == partyid && g.PartyPremiseId == partypremiseid && g.Type == "Goods").ToList();
                if (obj == null)
                {
                    obj = new List<GoodsServiceMaster>();
                }
                foreach (GoodsServiceMaster o in obj)
                {
                    ent.DeleteObject(o);
                }
                // Repeated hidden inputs arrive as one comma-joined value. With two rows,
                // hdnGoodsCode "1001,1002" splits into ["1001","1002"].
                string[] hsncodes = !string.IsNullOrEmpty(Request.Form["hdnGoodsCode"]) ? Request.Form["hdnGoodsCode"].Split(',') : null;
                string[] hsnnames = !string.IsNullOrEmpty(Request.Form["hdnGoodsName"]) ? Request.Form["hdnGoodsName"].Split(',') : null;

                decimal cnt2;
                if (hsncodes != null && hsnnames != null)
                {
                    // IDs continue from the highest ID in the whole table, across all parties and
                    // both types. That maximum is read from the database while the deletes above
                    // are still pending. If the maximum is 57, two new rows get 58 and 59.
                    if (ent.GoodsServiceMasters.Count() > 0)
                    {
                        cnt2 = ent.GoodsServiceMasters.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                    }
                    else
                    {
                        cnt2 = 0;
                    }
                    // The loop runs over the codes, and each code is paired with the name at the
                    // same index.
                    for (int i = 0; i < hsncodes.Length; i++)
                    {
                        GoodsServiceMaster gsm = new GoodsServiceMaster();
                        gsm.ID = ++cnt2;
                        gsm.PartyId = partyid;
                        gsm.PartyPremiseId = partypremiseid;
                        gsm.HSNCode = hsncodes[i];
                        // Turns the "^^^" placeholder back into the comma it replaced in
                        // BindGoods.
                        gsm.Name = hsnnames[i].Replace("^^^", ",");
                        gsm.Type = "Goods";
                        gsm.IsActive = 1;
                        ent.GoodsServiceMasters.AddObject(gsm);
                    }
                }
            }
            // One call commits both the deletes and the inserts, and the verification flags are
            // then recomputed from the saved rows.
            ent.SaveChanges();
            SetIsVerified(partyid, partypremiseid);
        }
        /// <summary>
        /// Mirror of AddGoods for Service rows, read from hdnCode and hdnName and stored as
        /// SACCode.
        /// </summary>
        private void AddService(decimal partyid, decimal partypremiseid)
        {
            if (Request.Form.Keys.Count > 0)
            {
                List<GoodsServiceMaster> obj = ent.GoodsServiceMasters.Where(g => g.PartyId == partyid && g.PartyPremiseId == partypremiseid && g.Type == "Service").ToList();
                if (obj == null)
                {
                    obj = new List<GoodsServiceMaster>();
                }
                foreach (GoodsServiceMaster o in obj)
                {
                    ent.DeleteObject(o);
                }
                string[] sac = !string.IsNullOrEmpty(Request.Form["hdnCode"]) ? Request.Form["hdnCode"].Split(',') : null;
                string[] serv = !string.IsNullOrEmpty(Request.Form["hdnName"]) ? Request.Form["hdnName"].Split(',') : null;

                decimal cnt2;
                if (sac != null && serv != null)
                {
                    // AddGoods has already saved, so this maximum includes the goods just
                    // inserted, and service IDs follow them.
                    if (ent.GoodsServiceMasters.Count() > 0)
                    {
                        cnt2 = ent.GoodsServiceMasters.OrderByDescending(r => r.ID).FirstOrDefault().ID;
                    }
                    else
                    {
                        cnt2 = 0;
                    }
                    for (int i = 0; i < sac.Length; i++)
                    {
                        GoodsServiceMaster gsm = new GoodsServiceMaster();
                        gsm.ID = ++cnt2;
                        gsm.PartyId = partyid;
                        gsm.PartyPremiseId = partypremiseid;
                        gsm.SACCode = sac[i];
                        gsm.Name = serv[i].Replace("^^^", ",");
                        gsm.Type = "Service";
                        gsm.IsActive = 1;
                        ent.GoodsServiceMasters.AddObject(gsm);
                    }
                }
            }
            ent.SaveChanges();
            SetIsVerified(partyid, partypremiseid);
        }
        private bool Validate(ref string error)
        {
            bool isValid = true;

            return isValid;
        }
        /// <summary>
        /// Static page methods that client script can call directly. Each passes the typed text
        /// straight to a Utility lookup and returns its string.
        /// </summary>
        [WebMethod]
        public static string GetData(string hsn)
        {
            return Utility.GetProduct(hsn);
        }
        [WebMethod]
        public static string GetHSNCode(string hsnCode)
        {
            return Utility.GetHSNList(hsnCode);
        }
        /// <summary>
        /// Loads every active row of either type for the party and premise. Each row's IsVerified
        /// is set from the validation check, and the last value toggles the img_Goods marker on the
        /// master page. The first save stores those flags, and the party's VerificationGST record
        /// then gets a fresh IsValidated value in a second save. With no active rows, only the
        /// image is hidden and nothing is saved.
        /// </summary>
        private void SetIsVerified(decimal partyid, decimal partypremiseid)
        {
            objValidation = new Validation();
            List<GoodsServiceMaster> lstobj = ent.GoodsServiceMasters.Where(APB => APB.PartyId == partyid && APB.PartyPremiseId == partypremiseid && APB.IsActive == 1).ToList();
            if (lstobj.Count > 0)
            {
                int isverified = 0;
                foreach (GoodsServiceMaster obj in lstobj)
                {
                    // Called once per row with the same arguments, so every row gets the same
                    // result.
                    obj.IsVerified = objValidation.Check_GoodsAndServices(partyid, partypremiseid);
                    isverified = obj.IsVerified;
                }
                if (isverified == 1)
                {
                    ((HtmlImage)this.Page.Master.FindControl("img_Goods")).Visible = true;
                }
                else
                {
                    ((HtmlImage)this.Page.Master.FindControl("img_Goods")).Visible = false;
                }
                ent.SaveChanges();
                VerificationGST verification = ent.VerificationGSTs.Where(p => p.PartyMasterID == partyid && p.PremiseID == partypremiseid).FirstOrDefault();
                // When the party has no verification record, only the row flags are stored.
                if (verification != null)
                {
                    verification.IsValidated = objValidation.Check_Validated(partyid, partypremiseid);
                }
                ent.SaveChanges();
            }
            else
            {
                ((HtmlImage)this.Page.Master.FindControl("img_Goods")).Visible = false;
            }
        }
    }
}
