/*
 * Lists the company's admin accounts in a Telerik RadGrid and links to the AdminMaster page for
 * adding or editing. On the first load the rows are queried once and kept in Session["AdminList"].
 * Later rebinds that the grid asks for read that session table instead of the database. An edit
 * command passes the row's id in the Id query value that AdminMaster reads.
 */
using System;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Data.SqlClient;
using System.Net.Mail;
using System.Security.Cryptography;
using Telerik.Web.UI;
using System.Drawing.Printing;
namespace GstRegistration
{
    public class AdminMasterList : System.Web.UI.Page
    {
        protected RadScriptManager RadScriptManager1;
        protected HtmlGenericControl divAdminList;
        protected Button btnAdd;
        protected RadGrid gridAdmin;

        string strCon = "";
        string CompId = "GstrComp" + System.Configuration.ConfigurationManager.AppSettings["compid"];
        string CompanyId = System.Configuration.ConfigurationManager.AppSettings["compid"].ToString();
        /// <summary>
        /// Same dealer-site master page choice as in AdminMaster. It has to stay in PreInit,
        /// because MasterPageFile cannot be set later.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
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
        protected void Page_Load(object sender, EventArgs e)
        {
            strCon = Utility.getconstring();
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    AdminList();
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        /// <summary>
        /// When the query returns no rows, neither the session table nor the grid data source is
        /// set, so the grid is left unbound.
        /// </summary>
        void AdminList()
        {
            SqlConnection objCon = new SqlConnection(strCon);
            SqlCommand objCommand = new SqlCommand();
            objCommand.CommandType = CommandType.Text;
            objCommand.CommandText = "Select Name, AdminID,Designation,UserName,email from ADMINMASTER where CompanyID = @CompanyID ORDER BY Name;";
            objCommand.Parameters.Add(new SqlParameter("@CompanyID", CompanyId));

            objCommand.Connection = objCon;
            try
            {
                objCon.Open();
                SqlDataAdapter objSQLAdpter = new SqlDataAdapter();
                DataTable objDataTable = new DataTable();
                objSQLAdpter.SelectCommand = objCommand;
                objSQLAdpter.Fill(objDataTable);
                if (objDataTable != null && objDataTable.Rows.Count > 0)
                {
                    Session["AdminList"] = objDataTable;
                    gridAdmin.DataSource = objDataTable;
                    gridAdmin.DataBind();
                }
            }
            catch (Exception ex)
            {
            }
            finally
            {
                objCon.Close();
            }
        }

        /// <summary>
        /// The EditRec command reads the row's lblId label, which must be in the grid's item
        /// template, and passes its trimmed text as Id.
        /// </summary>
        protected void gridAdmin_ItemCommand(object sender, GridCommandEventArgs e)
        {
            if (e.CommandName == "EditRec")
            {
                Label lblId = (Label)e.Item.FindControl("lblId");
                Response.Redirect("AdminMaster.aspx?Id=" + lblId.Text.Trim());
            }
        }
        /// <summary>
        /// The grid raises this event when it needs data again, for example on paging or sorting
        /// postbacks. It then uses whatever table was last stored under AdminList in this session.
        /// </summary>
        protected void gridAdmin_NeedDataSource(object source, GridNeedDataSourceEventArgs e)
        {
            DataTable dt = (DataTable)Session["AdminList"];
            gridAdmin.DataSource = dt;
        }

        protected void btnAdd_Click(object sender, EventArgs e)
        {
            Response.Redirect("AdminMaster.aspx");
        }
    }
}
