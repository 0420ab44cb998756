/*
 * Builds SQL Server connection strings from appSettings: one for a per-company catalog named comp
 * plus an id, one for the gstmaster catalog, and, in getconstr, an EntityClient string that
 * carries Gstr model metadata. All three use the DataSource server and the dbuserid and dbpassword
 * credentials, and they read these settings again on each call. The class also converts between
 * yyyyMMdd digit strings, DateTime and long numbers, and uses month names in that parsing. It also
 * sets an object's simple properties to defaults by reflection, which the PartywiseSaleSummary
 * constructor relies on.
 */
using System;
using System.Configuration;
using System.Data.SqlClient;
using System.Data.Entity.Core.EntityClient;
namespace GSTAPI.Entity
{

    public class Utility
    {
        /// <summary>
        /// The SQL Server that holds the databases: appSettings "DataSource" of the program that uses
        /// this library, else the address the library was built for.
        /// </summary>
        static string DataSource => ConfigurationManager.AppSettings["DataSource"] ?? "203.0.113.10";


        public static string getconstr(string compid)
        {
            SqlConnectionStringBuilder sqlb = new SqlConnectionStringBuilder();
            sqlb.DataSource = DataSource;
            // The catalog is "comp" followed by the id exactly as given, with no padding or
            // checks, so compid "2" gives comp2.
            sqlb.InitialCatalog = "comp" + compid;
            sqlb.IntegratedSecurity = false;
            sqlb.UserID = ConfigurationManager.AppSettings["dbuserid"];
            sqlb.Password = ConfigurationManager.AppSettings["dbpassword"];

            EntityConnectionStringBuilder eb = new EntityConnectionStringBuilder();
            eb.Provider = "System.Data.SqlClient";
            eb.ProviderConnectionString = sqlb.ToString();
            eb.Metadata = "res://*/Gstr.csdl|res://*/Gstr.ssdl|res://*/Gstr.msl";
            string constr = eb.ToString();

            return constr;
        }
        /// <summary>
        /// Plain ADO.NET string with no EF metadata; APIContext hands it to DbContext, which treats
        /// a string containing '=' as a connection string rather than a config entry name.
        /// </summary>
        public static string getconstring(string compid)
        {
            SqlConnectionStringBuilder sqlb = new SqlConnectionStringBuilder();
            sqlb.DataSource = DataSource;
            sqlb.InitialCatalog = "comp" + compid;
            sqlb.IntegratedSecurity = false;
            sqlb.UserID = ConfigurationManager.AppSettings["dbuserid"];
            sqlb.Password = ConfigurationManager.AppSettings["dbpassword"];

            return sqlb.ToString();
        }

        /// <summary>
        /// Same server and credentials as the company strings, but the catalog is always gstmaster
        /// and no company id is used.
        /// </summary>
        public static string getconstringmaster()
        {
            SqlConnectionStringBuilder sqlb = new SqlConnectionStringBuilder();
            sqlb.DataSource = DataSource;

            sqlb.InitialCatalog = "gstmaster";

            sqlb.IntegratedSecurity = false;
            sqlb.UserID = ConfigurationManager.AppSettings["dbuserid"];
            sqlb.Password = ConfigurationManager.AppSettings["dbpassword"];

            return sqlb.ToString();
        }

        /// <summary>
        /// Slices trimmed yyyyMMdd text into year, month and day, spells the month out, and parses
        /// text such as "dd/MonthName/yyyy" with Convert.ToDateTime under the current culture.
        /// </summary>
        public static DateTime NumberToDate(string date)
        {
            string year = "", month = "", day = "";
            try
            {
                // Fewer than 6 characters gives the 1 December 9999 value below. Input of 6 or 7
                // characters makes Substring(6, 2) throw, and so do null input and a month outside
                // 1 to 12; the catch then returns the current time.
                if (date.Trim().Length >= 6)
                {
                    date = date.Trim();
                    year = date.Substring(0, 4);
                    month = date.Substring(4, 2);
                    day = date.Substring(6, 2);
                    return Convert.ToDateTime(day + "/" + MonthName(int.Parse(month)) + "/" + year);
                }
                else
                    return new DateTime(9999, 12, 1);
            }
            catch (Exception ex)
            {
                return DateTime.Now;
            }
        }
        /// <summary>
        /// Uses the same slicing as NumberToDate but returns the pieces joined as dd/MM/yyyy
        /// without parsing them, so an impossible day or month passes through unchanged. Short
        /// input gives "01/12/9999", and null or 6 to 7 characters give today's date.
        /// </summary>
        public static string NumberToDateString(string date)
        {
            string year = "", month = "", day = "";
            try
            {
                if (date.Trim().Length >= 6)
                {
                    date = date.Trim();
                    year = date.Substring(0, 4);
                    month = date.Substring(4, 2);
                    day = date.Substring(6, 2);
                    return day + "/" + month + "/" + year;
                }
                else
                    return new DateTime(9999, 12, 1).ToString("dd/MM/yyyy");
            }
            catch (Exception ex)
            {
                return DateTime.Now.ToString("dd/MM/yyyy");
            }
        }
        /// <summary>
        /// Inverse of NumberToDate: drops the time of day and reads the yyyyMMdd text as a number,
        /// so 1 December 9999 becomes 99991201.
        /// </summary>
        public static long DateToNumber(DateTime date)
        {
            try
            {
                return Convert.ToInt64(date.Date.ToString("yyyyMMdd"));
            }
            catch (Exception ex)
            {
                return Convert.ToInt64(DateTime.Now.ToString("yyyyMMdd"));
            }
        }

        /// <summary>
        /// Abbreviate keeps the first three letters, so 9 gives "Sep". Values outside 1 to 12 throw
        /// from MonthName.
        /// </summary>
        public static string MonthName(int month, bool Abbreviate)
        {
            if (Abbreviate)
                return MonthName(month).Substring(0, 3);
            return MonthName(month);
        }

        /// <summary>
        /// Only 1 to 12 are mapped to names. Any other value throws a plain Exception, which the
        /// catch in NumberToDate turns into the current time.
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
        public static string ServiceUserName()
        {
            return "serviceuser";
        }
        public static string ServicePassword()
        {
            return "<service-password>";
        }

        /// <summary>
        /// Walks the object's public properties and sets int, long and double ones to 0, strings to
        /// empty and bools to false; other types, nullable ones included, are left as they are. A
        /// matched property without a public setter makes SetValue throw.
        /// </summary>
        public static void InitializeObject(object InitObj)
        {
            foreach (var p in InitObj.GetType().GetProperties())
            {
                switch (p.PropertyType.FullName)
                {
                    case "System.Int32":
                    case "System.Int64":
                    case "System.Double":
                        // Reflection widens the boxed int 0 to the long or double type of those
                        // properties.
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
    }
}
