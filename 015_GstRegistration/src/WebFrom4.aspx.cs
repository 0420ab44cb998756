/*
 * Lets a logged-in user choose one nature of possession for the premise whose IDs are held in
 * session, then saves that choice. Page_PreInit builds the entity context that every later handler
 * uses, and it picks the admin master page for admin and employee users. Page_Load sends anyone
 * without the login session keys to the login page, and fills the radio list only on the first
 * request. The Next button writes the chosen value back to the matching PartyPremises row and
 * moves to the business activities step. The Previous button goes back one step.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.Data.EntityClient;
using System.Data.SqlClient;

namespace GstRegistration
{
    public partial class WebForm4 : System.Web.UI.Page
    {
        /// <summary>
        /// Built once per page instance from the configured connection string, and wrapped by
        /// Entity in Page_PreInit.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        gstrcomp2Entities1 Entity;
        protected void Page_PreInit(object sender, EventArgs e)
        {
            // Created in PreInit because it runs before Load and the click handlers, which all
            // read Entity.
            Entity = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null)
            {
                // Lowercasing means "Admin" and "ADMIN" both match; other user types keep the
                // page's default master.
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    if (Utility.IsDealerSite())
                    {
                        // ASP.NET lets MasterPageFile be set only in or before PreInit, which is
                        // why this choice is made here.
                        this.MasterPageFile = "~/adminIris.master";
                    }
                    else
                    {
                        this.MasterPageFile = "~/admin.master";
                    }
                }
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {

            // All three keys must be present, otherwise the request goes to the login page.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                // Binding only on the first request keeps a posted-back selection intact for
                // btnNext_Click to read.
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

        private void BindData()
        {
            try
            {
                // Convert.ToDecimal turns a missing session value into 0, which matches no row and
                // leaves dta null.
                decimal PartyId = Convert.ToDecimal(Session["PartyId"]);
                decimal PartyPremiseId = Convert.ToDecimal(Session["PREMISEID"]);
                // Both IDs must match, so only a premise that belongs to the session's party is
                // found.
                var dta = Entity.PartyPremises.Where(p => p.PartyMasterID == PartyId && p.ID == PartyPremiseId).FirstOrDefault();

                rdPossession.DataTextField = "Name";
                rdPossession.DataValueField = "ID";
                // The list is filled before the stored value is selected, so SelectedValue has
                // items to match against.
                rdPossession.DataSource = Entity.NatureofPossessions;
                rdPossession.DataBind();

                if (dta != null)
                {
                    if (!string.IsNullOrEmpty(dta.NatureofPossessionID))
                    {
                        rdPossession.SelectedValue = dta.NatureofPossessionID;
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
        protected void btnNext_Click(object sender, EventArgs e)
        {
            try
            {
                decimal PartyId = Convert.ToDecimal(Session["PartyId"]);
                decimal PartyPremiseId = Convert.ToDecimal(Session["PREMISEID"]);
                var dta = Entity.PartyPremises.Where(p => p.PartyMasterID == PartyId && p.ID == PartyPremiseId).FirstOrDefault();

                if (dta != null)
                {
                    // If no radio is chosen, "0" is stored in place of an empty value.
                    dta.NatureofPossessionID = string.IsNullOrEmpty(rdPossession.SelectedValue) ? "0":rdPossession.SelectedValue;
                    Entity.SaveChanges();
                    msg.InnerText = "Data has been saved.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    // SaveChanges runs before the redirect, so the row is committed before the
                    // next step loads.
                    Response.Redirect("BusinessActivities.aspx");
                }
                else
                {
                    // No matching premise: nothing is saved and the page stays open with this
                    // message.
                    msg.InnerText = "Invalid request.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("pricipalbussiness.aspx");
        }
    }
}
