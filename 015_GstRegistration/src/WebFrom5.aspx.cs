/*
 * Shows the business-nature master list as checkboxes, ticks the ones already linked to the
 * session's premise, and on Next replaces those links with the ticked set. Page_PreInit creates
 * the entity context and picks the admin master page, and Page_Load checks the login session keys
 * before binding on the first request. BindData and btnNext_Click both use the PREMISEID session
 * value as the key for PartyPremiseNatureBusinesses rows. Saving deletes every existing link row
 * for the premise and adds one row per ticked item. It then moves to the additional business step,
 * while Previous returns to the premises step.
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
    public partial class WebForm5 : System.Web.UI.Page
    {
        /// <summary>
        /// One connection per page instance, wrapped by Entity in Page_PreInit and shared by every
        /// handler.
        /// </summary>
        EntityConnection connection = new EntityConnection(Utility.getconstr());
        gstrcomp2Entities1 Entity;
        protected void Page_PreInit(object sender, EventArgs e)
        {
            Entity = new gstrcomp2Entities1(connection);
            if (Session["USERTYPE"] != null)
            {
                // Admin and employee users always get admin.master here, whatever the site type.
                if (Session["USERTYPE"].ToString().ToLower() == "admin" || Session["USERTYPE"].ToString().ToLower() == "employee")
                {
                    this.MasterPageFile = "~/admin.master";
                }

            }

        }
        protected void Page_Load(object sender, EventArgs e)
        {

            // Missing any of the three keys sends the request to Login.aspx.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    BindData();
                }

            }
            else
            {
                Response.Redirect("Login.aspx");
            }
        }

        private void BindData()
        {
            try
            {
                chkNature.DataTextField = "Name";
                chkNature.DataValueField = "ID";
                // The items must exist before the stored links can tick them.
                chkNature.DataSource = Entity.NatureofBusinessMasters;
                chkNature.DataBind();

                decimal PartyId = Convert.ToDecimal(Session["PartyId"]);
                decimal PartyPremiseId = Convert.ToDecimal(Session["PREMISEID"]);

                // ToList loads the premise's link rows once, so the nested loop below does not
                // query again for each checkbox.
                var dta = Entity.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == PartyPremiseId).ToList();
                if (dta != null && dta.Count > 0)
                {
                    // Each checkbox is ticked if any link row carries its value. For example,
                    // stored links "2" and "5" tick the items whose values are "2" and "5", and
                    // the break stops the scan at the first match.
                    foreach (ListItem li in chkNature.Items)
                    {
                        foreach (var de in dta)
                        {

                            if (li.Value == de.NatureofBusinessId)
                            {
                                li.Selected = true;
                                break;
                            }
                        }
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

                // These are all current link rows for the premise, which are about to be replaced.
                var Data = Entity.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == PartyPremiseId).ToList ();
                if (Data != null)
                {
                    // Deleting first and then re-adding replaces the whole set. For example,
                    // stored {2,5} with {5,7} ticked deletes 2 and 5, then adds 5 and 7.
                    foreach (var d in Data)
                    {
                        Entity.PartyPremiseNatureBusinesses.DeleteObject(d);
                    }
                    foreach (ListItem li in chkNature.Items)
                    {
                        if (li.Selected == true)
                        {
                            // One new link row per ticked checkbox, tied to the session's premise.
                            PartyPremiseNatureBusiness Nature = new PartyPremiseNatureBusiness();
                            Nature.NatureofBusinessId = li.Value;
                            Nature.PartyPremiseId = PartyPremiseId;
                            Entity.PartyPremiseNatureBusinesses.AddObject(Nature);
                        }

                    }
                    // The deletions and inserts are applied together in this single call.
                    Entity.SaveChanges();
                    msg.InnerText = "Data has been saved.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                    Response.Redirect("AdditionalBusiness.aspx");
                }
                else
                {
                    msg.InnerText = "Invalid request.";
                    msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                }

            }
            catch (Exception)
            {
                // Here a failure shows a message instead of rethrowing, unlike BindData.
                msg.InnerText = "Data could not be saved.";
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
            }

        }

        protected void btnPrevious_Click(object sender, EventArgs e)
        {
            Response.Redirect("ProfessionalPremises.aspx");
        }
    }
}
