/*
 * Lists the configured company's employees in a Telerik RadGrid and links to EmployeeMaster.aspx
 * for adding or editing. After the session check, the first load runs a stored procedure and keeps
 * the resulting table in Session["EmployeeList"]. Later grid rebinds read that table back instead
 * of querying again. The edit command passes the row's id in the query string.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Data.SqlClient;

namespace GstRegistration
{
    public partial class EmployeeMasterList : System.Web.UI.Page
    {
        string CompId = "GstrComp" + System.Configuration.ConfigurationManager.AppSettings["compid"];
        String strCon = "";
        /// <summary>
        /// Missing compid converts to 0.
        /// </summary>
        decimal CompanyID = Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["compid"]);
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
            // Same three session keys as EmployeeMaster; any one missing redirects to login before
            // the grid is filled.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    EmployeeList();
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        /// <summary>
        /// Requests the list for this company and the logged-in admin. Only when rows come back
        /// does it store the table in the session and bind the grid. With no rows or an exception,
        /// the grid stays unbound and the session entry is left unchanged.
        /// </summary>
        private void EmployeeList()
        {
            SqlConnection conn = new SqlConnection(strCon);
            SqlCommand cmd = new SqlCommand();
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "getdataEmployeeList";
            cmd.Parameters.Add(new SqlParameter("@args_CompanyID", Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["compid"])));
            // A missing USERID converts to 0 rather than failing.
            cmd.Parameters.Add(new SqlParameter("@args_AdminID", Convert.ToDecimal(Session["USERID"])));
            cmd.Connection = conn;
            try
            {
                conn.Open();
                SqlDataAdapter da = new SqlDataAdapter();
                DataTable dt = new DataTable();
                da.SelectCommand = cmd;
                da.Fill(dt);
                if (dt != null && dt.Rows.Count > 0)
                {
                    // Cached so that gridEmployee_NeedDataSource can rebind on paging, sorting or
                    // similar postbacks without another database call.
                    Session["EmployeeList"] = dt;
                    gridEmployee.DataSource = dt;
                    gridEmployee.DataBind();
                }
            }
            catch (Exception ex)
            {

            }
            finally
            {
                conn.Close();
            }
        }
        /// <summary>
        /// For "EditRec", reads the employee id from the row's lblId label. It then opens
        /// EmployeeMaster.aspx with that Id, so the edit page loads the record and shows "Update".
        /// </summary>
        protected void gridEmployee_ItemCommand(object sender, Telerik.Web.UI.GridCommandEventArgs e)
        {
            if (e.CommandName == "EditRec")
            {
                Label lblId1 = (Label)e.Item.FindControl("lblId");
                Response.Redirect("EmployeeMaster.aspx?Id=" + lblId1.Text.Trim());
            }
        }
        protected void gridEmployee_NeedDataSource(object source, Telerik.Web.UI.GridNeedDataSourceEventArgs e)
        {
            // The cast yields null when the entry was never stored, for example after an empty
            // first load.
            DataTable dt1 = (DataTable)Session["EmployeeList"];
            gridEmployee.DataSource = dt1;
        }
        /// <summary>
        /// No Id is passed, so EmployeeMaster opens with blank fields and EmpId 0.
        /// </summary>
        protected void btnAdd_Click(object sender, EventArgs e)
        {
            Response.Redirect("EmployeeMaster.aspx");
        }
    }
}
