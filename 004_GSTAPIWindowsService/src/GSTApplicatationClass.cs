/*
 * Checks for MySQL databases and creates them. CheckDatabase counts a database as present when
 * clsMySQLDatabaseUtil.CreateMySQLConnection returns true for its name. Both create methods first
 * check that the server's "mysql" database can be reached, then open a connection to it and run a
 * CREATE DATABASE statement. They report success by checking the new name again afterwards. The
 * static fields hold the database names and connection settings shared by these methods.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;

namespace GST_API_WindowsService
{
    [Serializable()]
    class GSTApplicatationClass
    {
        public static string DBOrganisation = "wgstcomp";
        public static string DBComp = "webgstcomp";
        public static string mysqldbpwd = "<MYSQL_PASSWORD>";
        public static string mysqldbport = "3312";
        public static string mysqldbuserid = "root";
        public static string mysqldbservername = "dbserver.example";
        public static string Accessdbcomp = "dbtemplate.mdb";
        public static string Accessdbusername = "admin";
        public static string Accessdbpwd = "<ACCESS_DB_PASSWORD>";
        /// <summary>
        /// Returns the connection test's boolean unchanged: true only when a connection to the
        /// named database could be made.
        /// </summary>
        public static bool CheckDatabase(string DatabaseName)
        {
            bool Result = false;
            if (clsMySQLDatabaseUtil.CreateMySQLConnection(DatabaseName))
                Result = true;
            return Result;
        }

        /// <summary>
        /// Check Mysql database exist or not 
        /// </summary>
        /// <returns></returns>
        public static bool CheckMySqlDatabase()
        {
            bool Result = false;
            // Same probe as CheckDatabase("mysql"), so a false result means the server itself
            // could not be reached under that name.
            if (clsMySQLDatabaseUtil.CreateMySQLConnection("mysql"))
                Result = true;
            return Result;
        }

        /// <summary>
        /// Create organisation master data base for gst application
        /// </summary>
        /// <returns></returns>
        public bool CreateOrganisationMaster()
        {
            bool Result = false;
            if (CheckDatabase("mysql"))
            {

                // An organisation database that already exists is not recreated, and Result is set
                // to true, so calling this twice is harmless.
                if (!CheckDatabase(DBOrganisation))
                {
                    string SqlStr;
                    SqlStr = "Create Database " + DBOrganisation;
                    clsMySQLDatabaseUtil oDb = new clsMySQLDatabaseUtil("mysql");
                    if (oDb.Open())
                    {
                        MySqlCommand cmd = new MySqlCommand();
                        cmd.CommandText = SqlStr;
                        cmd.CommandType = CommandType.Text;
                        oDb.ExecuteNonQuery(cmd);
                        // Result comes from a fresh existence check, not from ExecuteNonQuery, so
                        // it is false whenever the database still cannot be reached after the
                        // statement.
                        Result = CheckDatabase(DBOrganisation);
                    }
                }
                else
                {
                    Result = true;
                }


            }

            return Result;

        }

        public bool CreateTable(string filename, string databasename)
        {
            bool Result = false;

            return Result;
        }

        /// <summary>
        /// Create Company In MySQLDB
        /// </summary>
        /// <param name="companyId"></param>
        /// <returns></returns>
        public bool CreateCompany(int companyId)
        {
            bool Result = false;



            if (CheckDatabase("mysql"))
            {

                string SqlStr;

                // The database name is DBComp followed by the id, e.g. companyId 42 gives
                // "webgstcomp42". Unlike CreateOrganisationMaster, there is no existence check
                // before the statement; only the check afterwards sets Result.
                SqlStr = "Create Database " + DBComp + companyId.ToString();
                clsMySQLDatabaseUtil oDb = new clsMySQLDatabaseUtil("mysql");
                if (oDb.Open())
                {
                    MySqlCommand cmd = new MySqlCommand();
                    cmd.CommandText = SqlStr;
                    cmd.CommandType = CommandType.Text;
                    oDb.ExecuteNonQuery(cmd);
                    Result = CheckDatabase(DBComp + companyId.ToString());
                }
            }

            return Result;

        }
    }

}
