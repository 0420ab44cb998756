/*
 * Static helpers shared by the entity classes. They build connection strings from an XML settings
 * file under the application base directory, convert between DateTime and yyyyMMdd values, give
 * English month names, set reflection-based property defaults that the entity constructors run,
 * and append to a text log. Each connection-string method rereads the file on every call. The
 * CompDatabase node feeds getconstr and both getconstring overloads, while the MasterDatabase node
 * feeds getconstringmaster. The parameterless getconstring is the only connection method that
 * writes through WriteLog.
 */
namespace GSTWebApp.Entity
{
    using System;
    using System.Data.Entity.Core.EntityClient;
    using System.Data.SqlClient;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Xml;
    using static System.DateTime;

    public class Utility
    {
        /// <summary>
        /// Builds an Entity Framework connection string. The server, catalog and SQL login from the
        /// CompDatabase node go into a SqlConnectionStringBuilder, and the result is then wrapped
        /// with the provider name and model metadata.
        /// </summary>
        public static string getconstr(string compid)
        {
            SqlConnectionStringBuilder sqlBuilder = new SqlConnectionStringBuilder();
            string serverName = "";
            string userName = "";
            string password = "";
            string dbName = "";
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml"))
            {
                XmlDocument xmldoc = new XmlDocument();
                // With no resolver set, Load does not fetch external DTDs or entities that the
                // file refers to.
                xmldoc.XmlResolver = null;
                xmldoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml");
                // Only a root element named DatabaseConfig matches. If CompDatabase exists but
                // lacks any of the four child elements, the indexer returns null and reading
                // InnerText throws a NullReferenceException that nothing here catches.
                foreach (XmlNode ndConfigName in xmldoc.SelectNodes("DatabaseConfig"))
                {
                    XmlNode ndCompDb = ndConfigName.SelectSingleNode("CompDatabase");
                    if (ndCompDb != null)
                    {
                        serverName = ndCompDb["Datasource"].InnerText;
                        dbName = ndCompDb["Database"].InnerText;
                        userName = ndCompDb["UserID"].InnerText;
                        password = ndCompDb["Password"].InnerText;
                    }
                }
            }
            // When the file or the node is missing, the values stay empty, so the builder still
            // returns a string with an empty server and catalog and no error is raised here.
            sqlBuilder.DataSource = serverName;
            sqlBuilder.InitialCatalog = dbName;
            sqlBuilder.IntegratedSecurity = false;
            sqlBuilder.UserID = userName;
            sqlBuilder.Password = password;
            string connString = sqlBuilder.ToString();
            // The SQL string becomes the provider connection string inside an EntityClient string
            // whose metadata names the Gstr conceptual, storage and mapping resources, which are
            // searched for across the application's assemblies.
            EntityConnectionStringBuilder entitityBuilder = new EntityConnectionStringBuilder();
            entitityBuilder.Provider = "System.Data.SqlClient";
            entitityBuilder.ProviderConnectionString = connString;
            entitityBuilder.Metadata = "res://*/Gstr.csdl|res://*/Gstr.ssdl|res://*/Gstr.msl";
            return entitityBuilder.ToString();
        }

        /// <summary>
        /// Performs the same lookup as getconstr but returns the plain SqlClient string without the
        /// Entity Framework wrapper, and logs both the config path and the result.
        /// </summary>
        public static string getconstring()
        {
            WriteLog("getconstring method called.", "getconstring");
            SqlConnectionStringBuilder sqlBuilder = new SqlConnectionStringBuilder();
            string serverName = "";
            string userName = "";
            string password = "";
            string dbName = "";
            WriteLog("config file path = " + AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml", "getconstring");
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml"))
            {
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.XmlResolver = null;

                xmldoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml");
                foreach (XmlNode ndConfigName in xmldoc.SelectNodes("DatabaseConfig"))
                {
                    XmlNode ndCompDb = ndConfigName.SelectSingleNode("CompDatabase");
                    if (ndCompDb != null)
                    {
                        serverName = ndCompDb["Datasource"].InnerText;
                        dbName = ndCompDb["Database"].InnerText;
                        userName = ndCompDb["UserID"].InnerText;
                        password = ndCompDb["Password"].InnerText;
                    }
                }
            }
            sqlBuilder.DataSource = serverName;
            sqlBuilder.InitialCatalog = dbName;
            sqlBuilder.IntegratedSecurity = false;
            sqlBuilder.UserID = userName;
            sqlBuilder.Password = password;
            // The logged copy is reparsed from the real string with Password overwritten by
            // asterisks, so this log line omits the password while the returned string keeps it.
            WriteLog("connection string = " + new SqlConnectionStringBuilder(sqlBuilder.ToString()) { Password = "*****" }.ToString(), "getconstring");
            return sqlBuilder.ToString();
        }

        /// <summary>
        /// Takes the server and SQL login from CompDatabase but sets the catalog from the argument,
        /// so the Database element in the file is not read. Two different names give two strings
        /// that differ only in Initial Catalog.
        /// </summary>
        public static string getconstring(string dbName)
        {
            SqlConnectionStringBuilder sqlBuilder = new SqlConnectionStringBuilder();
            string serverName = "";
            string userName = "";
            string password = "";
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml"))
            {
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.XmlResolver = null;

                xmldoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml");
                foreach (XmlNode ndConfigName in xmldoc.SelectNodes("DatabaseConfig"))
                {
                    XmlNode ndCompDb = ndConfigName.SelectSingleNode("CompDatabase");
                    if (ndCompDb != null)
                    {
                        serverName = ndCompDb["Datasource"].InnerText;
                        userName = ndCompDb["UserID"].InnerText;
                        password = ndCompDb["Password"].InnerText;
                    }
                }
            }
            sqlBuilder.DataSource = serverName;
            sqlBuilder.InitialCatalog = dbName;
            sqlBuilder.IntegratedSecurity = false;
            sqlBuilder.UserID = userName;
            sqlBuilder.Password = password;
            return sqlBuilder.ToString();
        }
        
        /// <summary>
        /// Same as the parameterless getconstring, with the same failure cases, but reads the
        /// MasterDatabase node and writes nothing to the log.
        /// </summary>
        public static string getconstringmaster()
        {
            SqlConnectionStringBuilder sqlBuilder = new SqlConnectionStringBuilder();
            string serverName = "";
            string userName = "";
            string password = "";
            string dbName = "";
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml"))
            {
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.XmlResolver = null;

                xmldoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Bin/setting/DatabaseConfig.xml");
                foreach (XmlNode ndConfigName in xmldoc.SelectNodes("DatabaseConfig"))
                {
                    XmlNode ndCompDb = ndConfigName.SelectSingleNode("MasterDatabase");
                    if (ndCompDb != null)
                    {
                        serverName = ndCompDb["Datasource"].InnerText;
                        dbName = ndCompDb["Database"].InnerText;
                        userName = ndCompDb["UserID"].InnerText;
                        password = ndCompDb["Password"].InnerText;
                    }
                }
            }
            sqlBuilder.DataSource = serverName;
            sqlBuilder.InitialCatalog = dbName;
            sqlBuilder.IntegratedSecurity = false;
            sqlBuilder.UserID = userName;
            sqlBuilder.Password = password;
            return sqlBuilder.ToString();
        }

        /// <summary>
        /// Parses a yyyyMMdd string by slicing year, month and day. It turns the month into its
        /// English name and lets Convert.ToDateTime parse Day/MonthName/Year under the current
        /// culture, so month digits 03 become 3 and then March. A null input, a non-numeric month,
        /// a month outside 1 to 12 or an unparsable day throws inside the try and returns the
        /// current date and time instead.
        /// </summary>
        public static DateTime NumberToDate(String date)
        {
            try
            {
                // The check admits 6 or 7 characters, but Substring(6, 2) needs 8, so such input
                // throws and the catch returns Now. Inputs shorter than 6 return the fixed
                // DateTime(9999, 12, 1), and characters after the eighth are ignored.
                if (date.Trim().Length >= 6)
                {
                    String CurrDate = date.Trim();
                    string Day, Month;
                    String Year = CurrDate.Substring(0, 4);
                    Month = CurrDate.Substring(4, 2);
                    Day = CurrDate.Substring(6, 2);
                    return Convert.ToDateTime(Day + "/" + MonthName(int.Parse(Month)) + "/" + Year);
                }
                else
                {
                    return new DateTime(9999, 12, 1);
                }
            }
            catch (Exception)
            {
                
                return Now;
            }
            
        }
        /// <summary>
        /// Rearranges a yyyyMMdd string into day/month/year by slicing only, with no check that the
        /// pieces are digits or form a real date. Short and 6-to-7 character inputs take the same
        /// branches as in NumberToDate, giving the 9999 fallback text or today's date.
        /// </summary>
        public static string NumberToDateString(String date)
        {
            try
            {
                if (date.Trim().Length >= 6)
                {
                    String CurrDate = date.Trim();
                    string Day, Month;
                    String Year = CurrDate.Substring(0, 4);
                    Month = CurrDate.Substring(4, 2);
                    Day = CurrDate.Substring(6, 2);
                    return Day + "/" + Month + "/" + Year;
                }
                else
                {
                    // In a custom format string the slash is replaced by the current culture's
                    // date separator, so this text can differ from the literal slashes built
                    // above.
                    return new DateTime(9999, 12, 1).ToString("dd/MM/yyyy");
                }
            }
            catch (Exception)
            {

                return Now.ToString("dd/MM/yyyy");
            }

        }
        /// <summary>
        /// Drops the time part and reads the yyyyMMdd text as a number, so later dates always give
        /// larger values, matching what NumberToDate and NumberToDateString slice apart.
        /// </summary>
        public static Int64 DateToNumber(DateTime date)
        {
            DateTime dt;
            try
            {
                dt = date.Date;
                return Convert.ToInt64(dt.ToString("yyyyMMdd"));
            }
            catch (Exception)
            {
                dt = DateTime.Now;
                return Convert.ToInt64(dt.ToString("yyyyMMdd"));
            }
        }

        /// <summary>
        /// The abbreviation is the first three letters of the full English name, so 9 gives Sep. An
        /// invalid month throws from the inner call in either case.
        /// </summary>
        public static string MonthName(int month, bool Abbreviate)
        {
            if (Abbreviate)
            {
                return MonthName(month).Substring(0, 3);
            }
            else
            {
                return MonthName(month);
            }
        }
        /// <summary>
        /// Names are fixed English text whatever the culture. Any value outside 1 to 12 throws a
        /// plain Exception, which NumberToDate's catch turns into the current date.
        /// </summary>
        public static string MonthName(int month)
        {
            switch (month)
            {
                case 1:
                    return "January";
                case 2:
                    return "February";
                case 3:
                    return "March";
                case 4:
                    return "April";
                case 5:
                    return "May";
                case 6:
                    return "June";
                case 7:
                    return "July";
                case 8:
                    return "August";
                case 9:
                    return "September";
                case 10:
                    return "October";
                case 11:
                    return "November";
                case 12:
                    return "December";
                default:
                    throw new Exception("Invalid Month");
            }
        }

        /// <summary>
        /// Returns true only when the entPartyMaster set of a new GSTContext has at least one row.
        /// Any exception while creating the context or counting, such as a failed connection, is
        /// swallowed and yields false.
        /// </summary>
        public static bool IsValidUser(int compId)
        {
            bool result = false;
            try
            {
                GSTContext dbContext = new GSTContext();
                if ((from p in dbContext.entPartyMaster select p).Count() > 0)
                    result = true;
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Sets defaults on each public property by exact type name: Int32, Int64 and Double get
        /// zero, String gets empty, and Boolean gets false. Nullable properties report a
        /// System.Nullable type name and decimals report System.Decimal, so they reach the default
        /// branch and keep null or zero, as does any other type.
        /// </summary>
        public static void InitializeObject(Object InitObj)
        {
            System.Reflection.PropertyInfo[] properties = InitObj.GetType().GetProperties();
            foreach (var p in properties)
            {
                switch (p.PropertyType.FullName)
                {
                    case "System.Int32":
                    case "System.Int64":
                    case "System.Double":
                        p.SetValue(InitObj, 0, null);
                        break;
                    case "System.String":
                        p.SetValue(InitObj, string.Empty, null);
                        break;
                    case "System.Boolean":
                        p.SetValue(InitObj, false, null);
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Appends one entry to App_Data/log.txt under the base directory: a newline, the local
        /// time, "=&gt;" and the message, with the heading and a colon placed before the message
        /// when a heading is given. AppendAllText creates the file if needed but not the App_Data
        /// folder, and a failed write is not caught here.
        /// </summary>
        public static void WriteLog(string ErrorMsg, string Heading = "")
        {
            if (string.IsNullOrEmpty(Heading))
            {
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "log.txt"), Environment.NewLine + DateTime.Now.ToString() + "=> " + ErrorMsg);
            }
            else
            {
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "log.txt"), Environment.NewLine + DateTime.Now.ToString() + "=> " + Heading + ": " + ErrorMsg);
            }
        }
    }

}
