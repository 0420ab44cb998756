/*
 * Shows every undeleted client premises, joined to its client, in a grid for logged-in sessions,
 * and handles three grid commands plus a save button. approve creates a premises row for the
 * client, builds a registration link carrying the new premises id and the client id encrypted with
 * Utility.LinkKey, saves, rebinds the grid and e-mails the link when an address is shown.
 * EditPart, and the first checked row on save, put party, premises and premises-name keys into
 * session and redirect. DelPart deletes the client record. The entity context is created at the
 * start of every Page_Load, and the handlers depend on it.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Telerik.Web;
using Telerik.Web.UI;
using System.Data.Objects;
using System.Data.SqlClient;
using System.Data;
using System.Web.UI.HtmlControls;

namespace GstRegistration
{
    public partial class Dashboard : System.Web.UI.Page
    {
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        private gstrcomp2Entities1 ent;
        protected void Page_PreInit(object sender, EventArgs e)
        {

            if (Utility.IsDealerSite())
                this.MasterPageFile = "~/adminIris.master";
            else
                this.MasterPageFile = "~/admin.master";
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // Created before the session check on every request, postbacks included, so the grid
            // command handlers always have a context.
            ent = new gstrcomp2Entities1(connection);
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    bindgrid();
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }

        /// <summary>Lists every client's premises with the client.</summary>
        private void bindgrid()
        {
            rg_party.DataSource = Premises(ent);
            rg_party.DataBind();
        }

        /// <summary>Every client's premises with the client (ID the client's, premiseid the premises').</summary>
        internal static System.Collections.IList Premises(gstrcomp2Entities1 ent)
        {
            // The inner join drops clients that have no premises. Results are sorted by client
            // name, and ToList runs the query at once so the grid binds to materialized rows.
            return (from p in ent.PartyMasters
                    join pr in ent.PartyPremises on p.ID equals pr.PartyMasterID
                    where p.Delflag == 0 && pr.Delflag == 0
                    orderby p.PartyName
                    select new { p.ID, p.PartyName, p.PANNo, p.email, p.mobileno, premiseid = pr.ID, pr.PremiseName, pr.ProvisinalNumber }).ToList();
        }

        protected void rg_party_NeedDataSource(object source, GridNeedDataSourceEventArgs e)
        {
            
            

        }

        protected void rg_party_ItemCommand(object source, GridCommandEventArgs e)
        {
          
            if (e.CommandName == "approve")
            {
                GridDataItem dataItem = e.Item as GridDataItem;
                ent.SavingChanges += new EventHandler(obj_SavingChanges);

                // The procedure is called with 0 and the row's client ID. The new premises id is
                // read back from Column1, and if several rows come back the last one wins.
                decimal premiseid = 0;
                var p = ent.usp_PartyPremiseInsert(premiseid, Convert.ToDecimal(dataItem["ID"].Text));
                Encryption64 e64 = new Encryption64();
                string pid = "";
                foreach (usp_PartyPremiseInsert_Result item in p)
                {
                    premiseid = (decimal)item.Column1;
                    pid = premiseid.ToString();
                }
                var hostname = Request.Url.ToString().Split('/')[2];
                string url1 = "http://" + hostname + "/partyregistration.aspx?id=" + e64.Encrypt(pid, Utility.LinkKey) + "&partyid=" + e64.Encrypt(dataItem["ID"].Text, Utility.LinkKey) ?? "";
                string message = "<h4> Dear , </br> " + dataItem["PartyName"].Text +
                    " </br> Thanks For adding new premise in GST . </h4><br/> <p><a href=" + url1 + "> Click Here To Login</a> </p>";
                ent.SaveChanges();

                rg_party.DataSource = null;
                // After approve, the grid shows the PartyMasters entities instead of the Premises
                // join until the next fresh load.
                rg_party.DataSource = ent.PartyMasters;
                rg_party.DataBind();

                // The grid renders an empty cell as &nbsp;, which is stripped here so that a blank
                // address skips the mail.
                string emailid = dataItem["email"].Text.Replace("&nbsp;", "");
                if (emailid.Trim() != "")
                {
                    Utility.SendMailtoContact(message, emailid, "Registration Link of GST Registration Brasatia ");
                }


            }
            else if (e.CommandName == "EditPart")
            {


                GridDataItem dataItem = (GridDataItem)e.Item;

                // PARTYID here is the cell's text string, whereas the client login stores a
                // decimal under the same key.
                Session.Add("PARTYID", dataItem["Id"].Text);
                Session.Add("PREMISEID", dataItem["premiseid"].Text);
                Session.Add("PremiseName", dataItem["PremiseName"].Text);
                Response.Redirect("PartyMaster.aspx?Id=" + dataItem["ID"].Text);
            }
            else if (e.CommandName == "DelPart")
            {
                GridDataItem dataItem = e.Item as GridDataItem;
                // The client is looked up by this ID and removed with DeleteObject plus
                // SaveChanges; the grid is not rebound afterwards.
                int Id = Convert.ToInt32(dataItem["ID"].Text);

                PartyMaster p = ent.PartyMasters.Where(p1 => p1.ID == Id).FirstOrDefault();
                ent.DeleteObject(p);
                ent.SaveChanges();

            }

        }

        void obj_SavingChanges(object sender, EventArgs e)
        {
           
        } 

        protected void rg_party_ItemDataBound(object sender, GridItemEventArgs e)
        {

           
            

           

        }
   

       

        protected void btnSave_Click(object sender, EventArgs e)
        {
            bool f = false;
            // Only the first checked row in grid order is used, because Redirect with true ends
            // the request inside the loop.
            foreach (GridDataItem item in rg_party.Items)
            {
                CheckBox chkid = item.FindControl("chkId") as CheckBox;
                if (chkid.Checked)
                {
                    Session.Add("PARTYID", item["ID"].Text);
                    Session.Add("PREMISEID", item["premiseid"].Text);
                    Session.Add("PremiseName", item["PremiseName"].Text);
                    chkid.Checked = false;
                    Response.Redirect("PartyPremises.aspx", true);
                    f = true;
                    return;
                }

            }
        }

      
    }
}
