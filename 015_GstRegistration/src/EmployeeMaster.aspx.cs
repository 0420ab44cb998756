/*
 * Backs a form that adds or edits one employee of the configured company. On first load it checks
 * the session and fills the employee-type list; when the query string carries Id, it also loads
 * that employee into the fields. On save it reruns the page validators and asks a stored procedure
 * whether the display name or user name clashes. Only on the answer "TRUE" does SaveData run
 * ValidateData and then the saving procedure. Success shows an alert and moves to
 * EmployeeMasterList.aspx, while every failure writes its text into msg.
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
using System.Text.RegularExpressions;

namespace GstRegistration
{
    public partial class EmployeeMaster : System.Web.UI.Page
    {
        string CompId = "GstrComp" + System.Configuration.ConfigurationManager.AppSettings["compid"];
        /// <summary>
        /// Company key from the compid setting; Convert.ToDecimal turns a missing setting (null)
        /// into 0. It scopes all four data calls on this page.
        /// </summary>
        decimal CompanyID = Convert.ToDecimal(System.Configuration.ConfigurationManager.AppSettings["compid"]);
        /// <summary>
        /// Set in Page_Load on every request, before any handler runs, and every data method opens
        /// its connection with it.
        /// </summary>
        String strCon = "";
        /// <summary>
        /// Instance fields start fresh on each request, so this stays 0 unless Page_Load (first
        /// load) or btnSave_Click (postback) parses Request["Id"]. A non-numeric Id throws
        /// FormatException there.
        /// </summary>
        int EmpId;
        /// <summary>
        /// MasterPageFile can only be set in PreInit or earlier; ASP.NET throws
        /// InvalidOperationException if it is changed later in the life cycle.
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
            // All three session keys must be present; otherwise the user is redirected to the
            // login page and nothing is bound.
            if (Session["LOGINNAME"] != null && Session["PASSWORD"] != null && Session["USERTYPE"] != null)
            {
                if (!IsPostBack)
                {
                    if (Request["Id"] != null && Request["Id"].ToString() != "")
                    {
                        EmpId = Convert.ToInt32(Request["Id"].ToString());
                        // Types are bound before the detail so that BindDetail can find the stored
                        // type among the list items and select it.
                        BindEmployeeType();
                        BindDetail();
                        // Only the caption changes; the same save path and the same stored
                        // procedure serve both a new and an existing employee, told apart by
                        // EmpId.
                        btnSave.Text = "Update";
                    }
                    else
                    {
                        BindEmployeeType();
                    }
                }
            }
            else
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
        }
        /// <summary>
        /// Runs only when ValidateData passes. It sends the trimmed field values, EmpId, CompanyID
        /// and the admin's session USERID to the stored procedure. It judges success by the
        /// affected-row count.
        /// </summary>
        private void SaveData()
        {
            if (ValidateData())
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                SqlConnection conn = new SqlConnection(strCon);
                SqlCommand cmd = new SqlCommand();
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.CommandText = "InsertEMPLOYEEMASTERGST";
                cmd.Connection = conn;
                cmd.Parameters.Add(new SqlParameter("@args_UserName", logName.Value.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_FirstName", name.Value.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_ClientPassword", pwd.Value.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_EmployeeID", EmpId));
                cmd.Parameters.Add(new SqlParameter("@args_CompanyID", CompanyID));
                cmd.Parameters.Add(new SqlParameter("@args_CorEMail", emailid.Value.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_CorMobile", Mob.Text.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_CorFax", Fax.Text.Trim().ToString()));
                cmd.Parameters.Add(new SqlParameter("@args_TypeOfEmployee", drpEmpType.SelectedValue));
                // USERID is not among the keys Page_Load checks; if it is absent,
                // Convert.ToDecimal turns the null into 0.
                cmd.Parameters.Add(new SqlParameter("@args_AdminID", Convert.ToDecimal(Session["USERID"])));

                try
                {
                    conn.Open();
                    int rowsAffected = cmd.ExecuteNonQuery();
                    msg.InnerText = "";

                    // A positive count counts as success; zero or a negative count leaves the
                    // generic error text in msg.
                    if (rowsAffected > 0)
                    {
                        // The registered script runs in the browser after the page renders,
                        // showing the alert and then moving to the list page.
                        ClientScript.RegisterStartupScript(this.GetType(), "Msg", Utility.AlertAndGo("Data has been saved sucessfully !!!", "EmployeeMasterList.aspx"), true);
                    }
                    else
                    {
                        msg.InnerText = "Error occured !try again";
                    }
                }
                catch (Exception ep)
                {
                    // The exception detail is dropped; the user sees only the generic message, and
                    // finally still closes the connection.
                    msg.InnerText = "Error occured !try again";
                }
                finally
                {
                    conn.Close();
                }
            }
        }
        /// <summary>
        /// Returns the first cell of the procedure's first row as text, "false" when no row comes
        /// back, and an empty string when the call throws. EmpId is passed so the procedure can
        /// tell the employee being edited apart from others.
        /// </summary>
        public String CheckDublicateName()
        {
            String result = "";
            SqlConnection conn = new SqlConnection(strCon);
            SqlCommand cmd = new SqlCommand();
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.CommandText = "CheckDuplicateDisplayNameAndUserName";
            cmd.Connection = conn;
            cmd.Parameters.Add(new SqlParameter("@args_DisplayName", name.Value.Trim().ToString()));
            cmd.Parameters.Add(new SqlParameter("@args_UserName", logName.Value.Trim().ToString()));
            cmd.Parameters.Add(new SqlParameter("@args_EmployeeID", EmpId));
            cmd.Parameters.Add(new SqlParameter("@args_CompanyID", CompanyID));
            try
            {
                conn.Open();
                SqlDataAdapter da = new SqlDataAdapter();
                DataTable dt = new DataTable();
                da.SelectCommand = cmd;
                da.Fill(dt);
                if (dt != null && dt.Rows.Count > 0)
                {
                    result = dt.Rows[0][0].ToString();
                }
                else
                {
                    result = "false";
                }
            }
            catch (Exception ex)
            {

            }
            finally
            {
                conn.Close();
            }
            return result;
        }
        protected void btnSave_Click(object sender, EventArgs e)
        {
            // Runs the markup validators such as cmp1 on the server, so nothing below executes
            // when any of them fails.
            Page.Validate();
            if (this.IsValid)
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                if (Request["Id"] != null && Request["Id"].ToString() != "")
                {
                    // Re-read here because EmpId was only set on the first load, and the page
                    // object from that request is gone.
                    EmpId = Convert.ToInt32(Request["Id"].ToString());
                }
                // Matching is exact and case sensitive. For example, "USERNAME" shows the
                // user-name message and saves nothing, while "true", "false" or an empty string
                // all fall to the final else.
                string isExists = CheckDublicateName();
                if (isExists == "BOTH")
                {
                    msg.InnerText = "Both Employee name and User name already exists .";
                }
                else if (isExists == "DISPLAYNAME")
                {
                    msg.InnerText = "Employee name already exists .";
                }
                else if (isExists == "USERNAME")
                {
                    msg.InnerText = "User name already exists .";
                }
                else if (isExists == "TRUE")
                {
                    // Field rules in ValidateData are checked only after the duplicate check has
                    // returned "TRUE".
                    SaveData();
                }
                else
                {
                    msg.InnerText = "Error occured !try again";
                }
            }
        }
        /// <summary>
        /// Loads one row for the current EmpId within the company, using a parameterised query, and
        /// copies its columns into the form. With no row, or on any exception, the fields keep
        /// their current values.
        /// </summary>
        private void BindDetail()
        {
            SqlConnection conn = new SqlConnection(strCon);
            SqlCommand cmd = new SqlCommand();
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = "Select EmployeeId,UserName,DisplayName,ClientPassword,TypeOfEmployee,CorMobile,CorEmail,CorFax from EmployeeMaster where CompanyID =@CompanyID and EmployeeId=@EmployeeId";
            cmd.Parameters.Add(new SqlParameter("@CompanyID", CompanyID));
            cmd.Parameters.Add(new SqlParameter("@EmployeeId", EmpId));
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
                    name.Value = dt.Rows[0]["DisplayName"].ToString();
                    logName.Value = dt.Rows[0]["UserName"].ToString();
                    emailid.Value = dt.Rows[0]["CorEmail"].ToString();
                    pwd.Value = dt.Rows[0]["ClientPassword"].ToString();
                    // The confirm box gets the same stored password so the two boxes match when
                    // the user saves without retyping it.
                    confPass.Value = dt.Rows[0]["ClientPassword"].ToString();
                    // Setting SelectedValue to a value missing from the list throws
                    // ArgumentOutOfRangeException, so the stored type is selected only if
                    // BindEmployeeType loaded it.
                    if (drpEmpType.Items.FindByValue(dt.Rows[0]["TypeOfEmployee"].ToString()) != null)
                        drpEmpType.SelectedValue = dt.Rows[0]["TypeOfEmployee"].ToString();
                    Mob.Text = dt.Rows[0]["CorMobile"].ToString();
                    Fax.Text = dt.Rows[0]["CorFax"].ToString();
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
        /// Fills drpEmpType with this company's types where delflag is 0, sorted by name, using
        /// EmoloyeeType as the text and EmployeeTypeId as the value.
        /// </summary>
        private void BindEmployeeType()
        {
            SqlConnection conn = new SqlConnection(strCon);
            SqlCommand cmd = new SqlCommand();
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = "Select EmoloyeeType,EmployeeTypeId from EmployeeType where CompanyID =@CompanyID and delflag=0 order by EmoloyeeType asc";
            cmd.Parameters.Add(new SqlParameter("@CompanyID", CompanyID));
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
                    // Binds only when rows exist; with none, the list keeps whatever items the
                    // markup declares.
                    drpEmpType.DataSource = dt;
                    drpEmpType.DataTextField = "EmoloyeeType";
                    drpEmpType.DataValueField = "EmployeeTypeId";
                    drpEmpType.DataBind();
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
        /// Checks the rules in order and stops at the first failure, writing its message to msg and
        /// focusing a field. Name, email, mobile and fax are checked only when filled in, while the
        /// type check always applies.
        /// </summary>
        private bool ValidateData()
        {
            if (name.Value.Trim() != "" && name.Value.Trim().Length < 3)
            {
                msg.InnerHtml = "Name Should Be 3 Characters";
                name.Focus();
                return false;
            }
            else if (drpEmpType.SelectedValue.Trim() == "0")
            {
                msg.InnerHtml = "Select Employee Type";
                name.Focus();
                return false;
            }
            else if (emailid.Value.Trim() != "" && isValidEmail(emailid.Value) == false)
            {
                msg.InnerHtml = "Enter Correct Email Id";
                emailid.Focus();
                return false;
            }
            else if (Mob.Text.Trim() != "" && Mob.Text.Trim().Trim().Length < 10)
            {
                msg.InnerHtml = "Enter Correct Mobile Number";
                Mob.Focus();
                return false;
            }
            else if (Fax.Text.Trim() != "" && Fax.Text.Trim().Trim().Length < 10)
            {
                msg.InnerHtml = "Enter Correct Fax Number";
                Fax.Focus();
                return false;
            }

            return true;
        }
        public static bool isValidEmail(string inputEmail)
        {
            Regex re = new Regex(@"^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}" + @"\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\" + @".)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$");
            if (re.IsMatch(inputEmail))
                return true;
            return false;
        }
        protected void btnBack_Click(object sender, EventArgs e)
        {
            Response.Redirect("EmployeeMasterList.aspx");
        }
    }
}
