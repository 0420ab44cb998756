/*
 * Edits or adds one admin account for the company named by the compid app setting. Page_PreInit
 * picks the master page, and Page_Load sends visitors without a session login to the login page.
 * When the query string has an Id, Page_Load fills the form from ADMINMASTER. On Save, the page
 * validators run first. CheckDublicateName then asks the database whether the name or login is
 * taken, and only a "TRUE" answer lets SaveData run its own checks and call the insert procedure.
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
using System.Text.RegularExpressions;

namespace GstRegistration
{
    public class AdminMaster : System.Web.UI.Page
    {
        protected HtmlInputText name;
        protected HtmlInputText desig;
        protected HtmlInputText logName;
        protected HtmlInputPassword pwd;
        protected HtmlInputPassword confPass;
        protected CompareValidator cmp1;
        protected HtmlInputText emailid;
        protected HtmlGenericControl msg;
        protected Button btnSave;
        protected Button btnBack;

        string strCon = "";
        int adminId;
        string CompId = "GstrComp" + System.Configuration.ConfigurationManager.AppSettings["compid"];
        /// <summary>
        /// The compid setting must exist, because calling ToString on a missing value throws while
        /// the page object is being built, before any handler runs.
        /// </summary>
        string CompanyId = System.Configuration.ConfigurationManager.AppSettings["compid"].ToString();
        /// <summary>
        /// The master page can only be changed in PreInit, since setting MasterPageFile in a later
        /// event throws InvalidOperationException.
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
            // All three session keys must be present. Response.Redirect ends the response here, so
            // nothing below it runs for a visitor who is not logged in.
            if (Session["LOGINNAME"] == null || Session["PASSWORD"] == null || Session["USERTYPE"] == null)
            {
                Response.Redirect(Utility.GetPageUrl("login"));
            }
            // The form is filled only on the first request, so values the user typed are not
            // overwritten on postback. A non-numeric Id makes Convert.ToInt32 throw.
            if (!IsPostBack && Request["Id"] != null && Request["Id"].ToString() != "")
            {
                adminId = Convert.ToInt32(Request["Id"].ToString());
                BindDetail();
                btnSave.Text = "Update";
            }
        }
        void SaveData()
        {
            if (ValidateData())
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "Red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                SqlConnection objCon = new SqlConnection(strCon);
                SqlCommand objCommand = new SqlCommand();
                objCommand.CommandType = CommandType.StoredProcedure;
                objCommand.CommandText = "InsertADMINMASTERGST";
                objCommand.Connection = objCon;
                objCommand.Parameters.Add(new SqlParameter("@args_Name", name.Value.Trim().ToString()));
                objCommand.Parameters.Add(new SqlParameter("@args_Designation", desig.Value.Trim().ToString()));
                objCommand.Parameters.Add(new SqlParameter("@args_Username", logName.Value.Trim().ToString()));
                objCommand.Parameters.Add(new SqlParameter("@args_AdminPassword", pwd.Value.Trim().ToString()));
                objCommand.Parameters.Add(new SqlParameter("@args_AdminID", adminId));
                objCommand.Parameters.Add(new SqlParameter("@args_CompanyID", CompanyId));
                objCommand.Parameters.Add(new SqlParameter("@args_EmailID", emailid.Value.Trim().ToString()));
                try
                {
                    objCon.Open();
                    // ExecuteNonQuery returns the number of rows affected, or -1 when the
                    // procedure turns that count off. Only a positive count counts as success, so
                    // both -1 and 0 show the error text.
                    int id = objCommand.ExecuteNonQuery();
                    msg.InnerText = "";
                    if (id > 0)
                    {
                        // Registers the script that Utility.AlertAndGo builds from the message and
                        // the list page URL, so it runs when the returned page loads.
                        ClientScript.RegisterStartupScript(this.GetType(), "Msg", Utility.AlertAndGo("Data has been saved sucessfully !!!", "AdminMasterList.aspx"), true);
                    }
                    else
                    {
                        msg.InnerText = "Error occured !try again";
                    }
                }
                catch (Exception ex)
                {
                    msg.InnerText = "Error occured !try again";
                }
                finally
                {
                    objCon.Close();
                }
            }
        }
        /// <summary>
        /// Returns the first cell of the first row the procedure yields, "false" when it yields no
        /// rows, and an empty string if opening or filling fails. btnSave_Click compares the result
        /// exactly and case-sensitively, so both "false" and "" reach its error branch.
        /// </summary>
        public string CheckDublicateName()
        {
            string resStr = "";
            SqlConnection objCon = new SqlConnection(strCon);
            SqlCommand objCommand = new SqlCommand();
            objCommand.CommandType = CommandType.StoredProcedure;
            objCommand.CommandText = "CheckDuplicateAdminName";
            objCommand.Connection = objCon;
            objCommand.Parameters.Add(new SqlParameter("@args_Name", name.Value.Trim().ToString()));
            objCommand.Parameters.Add(new SqlParameter("@args_Username", logName.Value.Trim().ToString()));
            objCommand.Parameters.Add(new SqlParameter("@args_AdminID", adminId));
            objCommand.Parameters.Add(new SqlParameter("@args_CompanyID", CompanyId));
            try
            {
                objCon.Open();
                SqlDataAdapter objSQLAdpter = new SqlDataAdapter();
                DataTable objDataTable = new DataTable();
                objSQLAdpter.SelectCommand = objCommand;
                objSQLAdpter.Fill(objDataTable);
                if (objDataTable != null && objDataTable.Rows.Count > 0)
                {
                    resStr = objDataTable.Rows[0][0].ToString();
                }
                else
                {
                    resStr = "false";
                }
            }
            catch (Exception ex)
            {
                
            }
            finally
            {
                objCon.Close();
            }
            return resStr;
        }
        protected void btnSave_Click(object sender, EventArgs e)
        {
            // Page.Validate runs the markup validators, such as cmp1, and IsValid holds their
            // combined result.
            Page.Validate();
            if (IsValid == true)
            {
                msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");
                // adminId is a field, so on this postback it starts again at zero and must be
                // parsed from the query string again. Otherwise an edit would be checked and saved
                // with id 0.
                if (Request["Id"] != null && Request["Id"].ToString() != "")
                {
                    adminId = Convert.ToInt32(Request["Id"].ToString());
                }
                // Each named result stops the save with its own message. For example, a "USERNAME"
                // answer reports that the login is taken, and SaveData is never called.
                string strMsgVal = CheckDublicateName();
                if (strMsgVal == "BOTH")
                {
                    msg.InnerText = "Both Admin name and Login name already exists .";
                    return;
                }
                else if (strMsgVal == "DISPLAYNAME")
                {
                    msg.InnerText = "Admin name already exists .";
                    return;
                }
                else if (strMsgVal == "USERNAME")
                {
                    msg.InnerText = "Login name already exists .";
                    return;
                }
                else if (strMsgVal == "TRUE")
                {
                    SaveData();
                }
                else
                {
                    msg.InnerText = "Error occured !try again";
                }
            }


        }
        /// <summary>
        /// Loads the one row matching company and adminId into the form. When no row matches, the
        /// inputs keep their current values. Both password boxes receive the same stored value, so
        /// they match each other.
        /// </summary>
        void BindDetail()
        {
            SqlConnection objCon = new SqlConnection(strCon);
            SqlCommand objCommand = new SqlCommand();
            objCommand.CommandType = CommandType.Text;
            objCommand.CommandText = "Select Name, AdminID,Designation,UserName,email,AdminPassword from ADMINMASTER where CompanyID = @CompanyID and adminId = @AdminID";
            objCommand.Parameters.Add(new SqlParameter("@CompanyID", CompanyId.ToString()));
            objCommand.Parameters.Add(new SqlParameter("@AdminID", adminId));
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
                    name.Value = objDataTable.Rows[0]["Name"].ToString();
                    desig.Value = objDataTable.Rows[0]["Designation"].ToString();
                    logName.Value = objDataTable.Rows[0]["UserName"].ToString();
                    emailid.Value = objDataTable.Rows[0]["email"].ToString();
                    pwd.Value = objDataTable.Rows[0]["AdminPassword"].ToString();
                    confPass.Value = objDataTable.Rows[0]["AdminPassword"].ToString();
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
        public void ClearAll()
        {
            name.Value = "";
            desig.Value = "";
            logName.Value = "";
            emailid.Value = "";
            pwd.Value = "";
            confPass.Value = "";
        }
        /// <summary>
        /// An empty name or email passes these checks. Only a non-empty name shorter than 3
        /// characters, such as "Al" with length 2, or a non-empty email that fails isValidEmail
        /// stops the save. The first failing check sets msg, focuses its input and returns false.
        /// </summary>
        bool ValidateData()
        {
            if (name.Value.Trim() != "" && name.Value.Trim().Length < 3)
            {
                msg.InnerHtml = "Name Should Be 3 Characters";
                name.Focus();
                return false;
            }
            if (emailid.Value.Trim() != "" && !isValidEmail(emailid.Value))
            {
                msg.InnerHtml = "Enter Correct Email Id";
                emailid.Focus();
                return false;
            }
            return true;
        }
        /// <summary>
        /// Matches one or more letters, digits, underscores, hyphens or dots, then an @, then
        /// either dotted domain labels or a bracketed three-part numeric prefix. It ends with 2 to
        /// 4 letters or 1 to 3 digits and an optional closing bracket, so a final label of a single
        /// letter does not match.
        /// </summary>
        public static bool isValidEmail(string inputEmail)
        {
            Regex re = new Regex("^([a-zA-Z0-9_\\-\\.]+)@((\\[[0-9]{1,3}\\.[0-9]{1,3}\\.[0-9]{1,3}\\.)|(([a-zA-Z0-9\\-]+\\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\\]?)$");
            if (re.IsMatch(inputEmail))
            {
                return true;
            }
            return false;
        }
    }
}
