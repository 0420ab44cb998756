/*
 * Checks an admin login or a unique code against a per-company SQL Server database through two
 * JSON-capable web methods. Each method first compares the caller's security code with a fixed
 * string. It then builds a connection from the server, uid and pwd app settings and picks the
 * database named "comp" plus the company id. Isvaidadmin returns the first cell of the
 * IsValidAdmin procedure's result as a number. validateuser reports whether the getguidgenerator
 * procedure's scalar result is positive.
 */
using Newtonsoft.Json.Linq;
using System;
using System.Data.SqlClient;
using System.Web.Script.Serialization;
using System.Web.Services;
using System.Web.Configuration;
using System.Data;

namespace GstRegistration
{
    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    [System.ComponentModel.ToolboxItem(false)]
    public class WebService1 : System.Web.Services.WebService
    {
        [WebMethod]
        [System.Web.Script.Services.ScriptMethod(ResponseFormat = System.Web.Script.Services.ResponseFormat.Json)]
        public double Isvaidadmin(string compid, string uname, string paswd, string seccode)
        {
            // A wrong security code returns -1 without touching the database, so callers can tell
            // it apart from the 0 returned when no row comes back.
            if ((seccode != "YOUR_SECURITY_CODE"))
            {
                return -1;
            }
            double dbRes = 0;
            string strDbServer = System.Configuration.ConfigurationManager.AppSettings["server"];
            string strDbUserId = System.Configuration.ConfigurationManager.AppSettings["uid"];
            string strDbPassword = System.Configuration.ConfigurationManager.AppSettings["pwd"];
            try
            {
                SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder();
                csb.DataSource = strDbServer ?? "";
                // For example, compid "12" selects database "comp12", and the same compid is also
                // passed to the procedure as @args_CompanyID.
                csb.InitialCatalog = "comp" + compid;
                csb.UserID = strDbUserId ?? "";
                csb.Password = strDbPassword ?? "";
                SqlConnection dbCon = new SqlConnection(csb.ConnectionString);
                SqlCommand cmd = new SqlCommand();
                cmd.Connection = dbCon;
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.CommandText = "IsValidAdmin";
                cmd.Parameters.AddWithValue("@args_UserName", uname);
                cmd.Parameters.AddWithValue("@args_Password", paswd);
                cmd.Parameters.AddWithValue("@args_CompanyID", compid);
                SqlDataAdapter da = new SqlDataAdapter(cmd);
                DataSet ds = new DataSet();
                // Fill opens a closed connection itself and closes it afterwards, so no explicit
                // Open is needed here.
                da.Fill(ds);
                // An empty result set leaves dbRes at 0.
                if ((ds.Tables.Count > 0) && (ds.Tables[0].Rows.Count > 0))
                {
                    dbRes = Convert.ToDouble(ds.Tables[0].Rows[0][0]);
                }
            }
            catch (Exception ex)
            {
                // Only the message is kept; the original exception type and stack trace are
                // dropped.
                throw new System.Exception(ex.Message);
            }
            return dbRes;
        }
        [WebMethod]
        [System.Web.Script.Services.ScriptMethod(ResponseFormat = System.Web.Script.Services.ResponseFormat.Json)]
        public bool validateuser(string guid, string seccode, string compid)
        {
            // A wrong security code gives the same false as an unknown guid.
            if ((seccode != "YOUR_SECURITY_CODE"))
            {
                return false;
            }
            string strDbServer = System.Configuration.ConfigurationManager.AppSettings["server"];
            string strDbUserId = System.Configuration.ConfigurationManager.AppSettings["uid"];
            string strDbPassword = System.Configuration.ConfigurationManager.AppSettings["pwd"];
            try
            {
                SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder();
                csb.DataSource = strDbServer ?? "";
                csb.InitialCatalog = "comp" + compid;
                csb.UserID = strDbUserId ?? "";
                csb.Password = strDbPassword ?? "";
                SqlConnection dbCon = new SqlConnection(csb.ConnectionString);
                SqlCommand cmd = new SqlCommand();
                cmd.Connection = dbCon;
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.CommandText = "getguidgenerator";
                cmd.Parameters.AddWithValue("@args_uniqcode", guid);
                // ExecuteScalar, unlike the data adapter, needs an already open connection.
                if ((dbCon.State == ConnectionState.Closed))
                {
                    dbCon.Open();
                }
                double dbRes = Convert.ToDouble(cmd.ExecuteScalar());
                if ((dbCon.State == ConnectionState.Open))
                {
                    dbCon.Close();
                }
                // For example, a result of 1 returns true, while 0 or any negative value falls
                // through to false.
                if (dbRes > 0)
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                throw new System.Exception(ex.Message);
            }
            return false;
        }
    }
}
