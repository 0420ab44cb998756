/*
 * Shared helpers for DES string encryption, connection strings, lookups in a per-company and a
 * shared master SQL Server database, date conversions, mail, logging and page helpers. Connection
 * strings are rebuilt on each call from appSettings (DataSource, compid, dbuserid, dbpassword).
 * The company database is "comp" plus compid, and the shared one is "gstmaster". The DataSet
 * lookups fill through a SqlDataAdapter, which opens and closes the connection itself, and return
 * an empty DataSet when the query throws. Encrypt and Decrypt are the only instance methods; each
 * first sets the key field from its argument, then uses it with the fixed IV field.
 */
using System;
using System.Linq;
using System.Text;
using System.Data.SqlClient;
using System.Data.Common;
using System.Net;
using System.IO;
using System.Web.Security;
using GSTWebApp.Entity;
using System.Configuration;
using System.Net.Mail;
using System.Web;
using System.Security.Cryptography;
using Newtonsoft.Json;
using System.Data;
using System.Drawing.Imaging;
using System.Drawing;

namespace GSTWebApp
{
    public class Utility
    {
        
        #region GlobalVariables
        /// <summary>
        /// These three values are read once, when the type is first used; a missing appSettings
        /// entry leaves the field null.
        /// </summary>
        public static string Encriptdecriptkey = ConfigurationManager.AppSettings["Encriptdecriptkey"];
        public static string LinkKey = ConfigurationManager.AppSettings["LinkKey"];
        /// <summary>
        /// Used as the server name by all three connection-string builders.
        /// </summary>
        public static string serverIP = ConfigurationManager.AppSettings["DataSource"];
        #endregion

        /// <summary>
        /// Reverses Encrypt: it takes Base64 text and returns UTF-8 text, given a key whose first
        /// eight characters match those used to encrypt. Exceptions from a short key, bad Base64,
        /// or a wrong key or padding are rethrown unchanged.
        /// </summary>
        public string Decrypt(string stringToDecrypt, string sEncryptionKey)
        {
            byte[] inputByteArray = new byte[stringToDecrypt.Length + 1];
            try
            {
                // DES takes an 8-byte key. A key shorter than eight characters makes Substring
                // throw, and non-ASCII characters encode to more than eight bytes, which DES
                // rejects.
                key = System.Text.Encoding.UTF8.GetBytes(sEncryptionKey.Substring(0, 8));
                System.Security.Cryptography.DESCryptoServiceProvider des = new System.Security.Cryptography.DESCryptoServiceProvider();
                // URL decoding can turn '+' in a Base64 value into a space, so spaces are mapped
                // back to '+' before decoding.
                stringToDecrypt = stringToDecrypt.Replace(" ", "+");
                inputByteArray = Convert.FromBase64String(stringToDecrypt);
                System.IO.MemoryStream ms = new System.IO.MemoryStream();
                // In write mode the decryptor transforms bytes as they are written into ms.
                // FlushFinalBlock then processes the last block and strips the padding, throwing
                // if the padding is not valid.
                System.Security.Cryptography.CryptoStream cs = new System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(key, IV), System.Security.Cryptography.CryptoStreamMode.Write);
                cs.Write(inputByteArray, 0, inputByteArray.Length);
                cs.FlushFinalBlock();
                System.Text.Encoding encoding = System.Text.Encoding.UTF8;
                return encoding.GetString(ms.ToArray());
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Encrypts the UTF-8 bytes with DES in the provider's default CBC mode and PKCS7 padding,
        /// using the IV field, and returns Base64. Example: "abc" (3 bytes) pads to one 8-byte
        /// block, which gives 12 Base64 characters. Exactly 8 bytes of input gives 16 bytes,
        /// because padding then adds a whole block.
        /// </summary>
        public string Encrypt(string stringToEncrypt, string SEncryptionKey)
        {
            try
            {
                // Same key rule as Decrypt; the field written here is the one Decrypt also writes
                // on the same instance.
                key = System.Text.Encoding.UTF8.GetBytes(SEncryptionKey.Substring(0, 8));
                System.Security.Cryptography.DESCryptoServiceProvider des = new System.Security.Cryptography.DESCryptoServiceProvider();
                byte[] inputByteArray = Encoding.UTF8.GetBytes(stringToEncrypt);
                System.IO.MemoryStream ms = new System.IO.MemoryStream();
                System.Security.Cryptography.CryptoStream cs = new System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(key, IV), System.Security.Cryptography.CryptoStreamMode.Write);
                cs.Write(inputByteArray, 0, inputByteArray.Length);
                cs.FlushFinalBlock();
                return Convert.ToBase64String(ms.ToArray());
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static string getconstr()
        {
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            string compid = System.Configuration.ConfigurationManager.AppSettings["compid"];
            builder.DataSource = serverIP;
            builder.InitialCatalog = "comp" + compid;
            // Uses a SQL login with dbuserid and dbpassword from appSettings, not Windows
            // authentication.
            builder.IntegratedSecurity = false;
            builder.UserID = System.Configuration.ConfigurationManager.AppSettings["dbuserid"];
            builder.Password = System.Configuration.ConfigurationManager.AppSettings["dbpassword"];

            string providerString = builder.ToString();

            var entityBuilder = new System.Data.Entity.Core.EntityClient.EntityConnectionStringBuilder
            {
                Provider = "System.Data.SqlClient",
                ProviderConnectionString = providerString,
                Metadata = @"res://*/Gstr.csdl|res://*/Gstr.ssdl|res://*/Gstr.msl"
            };

            return entityBuilder.ToString();
        }

        /// <summary>
        /// Plain ADO.NET form of the company-database string, used by the SqlConnection helpers
        /// below.
        /// </summary>
        public static string getconstring()
        {
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            string compid = System.Configuration.ConfigurationManager.AppSettings["compid"];
            builder.DataSource = serverIP;
            builder.InitialCatalog = "comp" + compid;
            builder.IntegratedSecurity = false;
            builder.UserID = System.Configuration.ConfigurationManager.AppSettings["dbuserid"];
            builder.Password = System.Configuration.ConfigurationManager.AppSettings["dbpassword"];

            string providerString = builder.ToString();
            return providerString;
        }
  
        /// <summary>
        /// Same server and login as getconstring, but always the gstmaster catalog whatever compid
        /// is set. The ward, district, HSN, commissionerate, division and range lookups use it.
        /// </summary>
        public static string getconstringmaster()
        {
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            builder.DataSource = serverIP;
            builder.InitialCatalog = "gstmaster";
            builder.IntegratedSecurity = false;
            builder.UserID = System.Configuration.ConfigurationManager.AppSettings["dbuserid"];
            builder.Password = System.Configuration.ConfigurationManager.AppSettings["dbpassword"];

            string providerString = builder.ToString();
            return providerString;

        }

        #region User Profile

        /// <summary>
        /// Runs the UserProfileDetails stored procedure and maps the first result row to
        /// LoggedInUserProfile, matching columns to properties by name. No row gives null from
        /// FirstOrDefault. Any exception is swallowed and leaves the blank profile created first,
        /// so callers get null in one case and an empty object in the other.
        /// </summary>
        public static LoggedInUserProfile GetUserProfileDetails(string UserId, string UserType)
        {
            LoggedInUserProfile objProfile = new LoggedInUserProfile();
            try
            {
                var ctx = new GSTContext();
                var parameters = new[]
                {
                    new SqlParameter("@Id",UserId),
                    new SqlParameter("@UserType",UserType)
                };
                objProfile = ctx.Database.SqlQuery<LoggedInUserProfile>("UserProfileDetails @Id, @UserType", parameters).FirstOrDefault<LoggedInUserProfile>();
            }
            catch { }
            return objProfile;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Used for error logging
        /// </summary>
        /// <param name="ErrorMsg"></param>
        public static void WriteLog(string ErrorMsg, string Heading = "")
        {
            // Each entry starts on a new line with the local time in the culture's default format,
            // then "=> ". A heading adds "Heading: " before the message: "Login", "timeout" gives
            // "...=> Login: timeout". AppendAllText creates log.txt if absent but throws if the
            // App_Data folder is missing.
            if (string.IsNullOrEmpty(Heading))
            {
                string inFileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "log.txt");
                File.AppendAllText(inFileName, Environment.NewLine + DateTime.Now.ToString() + "=> " + ErrorMsg);
            }
            else
            {
                string inFileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "log.txt");
                File.AppendAllText(inFileName, Environment.NewLine + DateTime.Now.ToString() + "=> " + Heading + ": " + ErrorMsg);
            }
        }

        /// <summary>
        /// To Get HomePage Header
        /// </summary>
        /// <returns></returns>
        public static string GetHeader()
        {
            string headerText = "";
            SqlConnection objConn = new SqlConnection(getconstring());
            SqlCommand objComm = new SqlCommand();
            SqlDataAdapter objAdapter = new SqlDataAdapter();
            objComm.CommandText = "SELECT HeaderText FROM dbo.HomePage";
            objComm.Connection = objConn;
            objAdapter.SelectCommand = objComm;
            System.Data.DataTable dtReturn = new System.Data.DataTable();
            // Fill opens the closed connection and closes it again, so no explicit Open is needed.
            objAdapter.Fill(dtReturn);
            if (dtReturn != null)
            {
                // Only the first column of the first row is used. An empty HomePage table makes
                // Rows[0] throw to the caller, since nothing here catches.
                headerText = dtReturn.Rows[0][0].ToString();
            }
            return headerText;
        }

        #region save jpeg
        /// <summary>
        /// Writes img to path as JPEG at the given quality, 0 lowest and 100 highest, then disposes
        /// img, so the caller must not use the image afterwards. An out-of-range quality throws
        /// before anything is written.
        /// </summary>
        public static void SaveJpeg(string path, Image img, int quality)
        {
            if (quality < 0 || quality > 100)
                throw new ArgumentOutOfRangeException("quality must be between 0 and 100.");

            EncoderParameter qualityParam = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality);
            ImageCodecInfo jpegCodec = GetEncoderInfo("image/jpeg");
            EncoderParameters encoderParams = new EncoderParameters(1);
            encoderParams.Param[0] = qualityParam;
            img.Save(path, jpegCodec, encoderParams);
            img.Dispose();
        }

        /// <summary>
        /// Linear search of the installed GDI+ encoders for an exact, case-sensitive MIME type
        /// match; returns null when none matches.
        /// </summary>
        private static ImageCodecInfo GetEncoderInfo(string mimeType)
        {
            ImageCodecInfo[] codecs = ImageCodecInfo.GetImageEncoders();
            for (int i = 0; i < codecs.Length; i++)
                if (codecs[i].MimeType == mimeType)
                    return codecs[i];

            return null;
        }

        #endregion
        #region SendMessageToContactDetails
        /// <summary>
        /// To send mail to Contact form
        /// </summary>
        /// <param name="msg"></param>
        /// <param name="email"></param>
        /// <param name="subject"></param>
        /// <returns></returns>
        public static bool SendMailtoContact(string msg, string email, string subject)
        {
            bool status = false;
            // msg goes into the HTML body without encoding, so callers pass ready-made HTML.
            string strBody = "<html><head></head><body><p></p>" + msg + "</body></html>";

            try
            {
                // A missing MailPort falls back to 25. A non-numeric MailPort makes
                // Convert.ToInt32 throw FormatException, which the SmtpException catch does not
                // handle.
                SmtpClient smtp = new SmtpClient(ConfigurationManager.AppSettings["MailHost"], Convert.ToInt32(ConfigurationManager.AppSettings["MailPort"] ?? "25"));
                string fromMail = System.Configuration.ConfigurationManager.AppSettings["fromMail"];
                string pass = System.Configuration.ConfigurationManager.AppSettings["pass"];
                // The sender address is also the SMTP user name.
                NetworkCredential credentials = new NetworkCredential(fromMail, pass);
                smtp.Credentials = credentials;
                string emailTo = email;

                MailMessage mail = new MailMessage(fromMail, emailTo, subject, strBody);
                mail.Priority = MailPriority.High;
                // Replies go to the same address the mail is sent to, not to the sender.
                MailAddress replyTo = new MailAddress(emailTo);
                mail.ReplyToList.Add(replyTo);
                mail.IsBodyHtml = true;
                mail.Priority = MailPriority.High;
                smtp.Send(mail);
                status = true;
            }
            catch (SmtpException ex)
            {
                // Only SMTP failures become false. An invalid address in email makes the
                // MailMessage constructor throw, and that exception reaches the caller.
                status = false;
            }

            return status;
        }
        #endregion

        #region other methods

        /// <summary>
        /// Parses a yyyyMMdd string: "20170701" gives year 2017, month 07 and day 01, built as
        /// "01/July/2017" and parsed by Convert.ToDateTime in the current culture. Fewer than six
        /// trimmed characters gives 1 December 9999. A null input, a month outside 1–12, or a 6- or
        /// 7-character input falls into the catch and returns the current time; Substring(6, 2)
        /// runs past the end of the shorter inputs.
        /// </summary>
        public static DateTime NumberToDate(string date)
        {
            try
            {
                if (date.Trim().Length >= 6)
                {
                    string adate = date.Trim();
                    string day, month, year;

                    year = adate.Substring(0, 4);
                    month = adate.Substring(4, 2);
                    day = adate.Substring(6, 2);

                    // Spelling the month out leaves the parser no day/month ambiguity.
                    return Convert.ToDateTime(day + "/" + Utility.MonthName(int.Parse(month)) + "/" + year);
                }
                else
                    return Convert.ToDateTime(new DateTime(9999, 12, 01));
            }
            catch (Exception ex)
            {
                return DateTime.Now;
            }
        }

        /// <summary>
        /// Same slicing as NumberToDate, but it only rearranges text: "20170701" becomes
        /// "01/07/2017" and the digits are not checked. Short input gives the 01/12/9999 sentinel
        /// and failures give today. Both use dd/MM/yyyy, where '/' is the current culture's date
        /// separator.
        /// </summary>
        public static string NumberToDateString(string date)
        {
            try
            {
                if (date.Trim().Length >= 6)
                {
                    string adate = date.Trim();
                    string day, month, year;

                    year = adate.Substring(0, 4);
                    month = adate.Substring(4, 2);
                    day = adate.Substring(6, 2);

                    return day + "/" + month + "/" + year;
                }
                else
                    return new DateTime(9999, 12, 01).ToString("dd/MM/yyyy");
            }
            catch (Exception ex)
            {
                return DateTime.Now.ToString("dd/MM/yyyy");
            }
        }

        /// <summary>
        /// Inverse of NumberToDate: 1 July 2017 becomes 20170701, so dates compare in order as
        /// numbers. The time of day is dropped.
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
        /// With Abbreviate set, the first three letters are kept: 9 gives "Sep".
        /// </summary>
        public static String MonthName(int month, bool Abbreviate)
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
        /// Fixed English names for 1 to 12. Any other number throws, and NumberToDate catches that.
        /// </summary>
        public static String MonthName(int month)
        {
            switch (month)
            {
                case 1: return "January";
                case 2: return "February";
                case 3: return "March";
                case 4: return "April";
                case 5: return "May";
                case 6: return "June";
                case 7: return "July";
                case 8: return "August";
                case 9: return "September";
                case 10: return "October";
                case 11: return "November";
                case 12: return "December";
                default: throw new Exception("Invalid Month");
            }
        }

        /// <summary>
        /// Returns the organisation name for the configured compid, taken from the gstregauto row
        /// with the highest Id and cached in the session under OrgName. A null result, from no row
        /// or a NULL name, is stored as null, so the next call queries again. An exception returns
        /// the empty string and caches nothing. The session read comes before the try, so this
        /// needs HttpContext.Current inside a request.
        /// </summary>
        public static string GetOrgName()
        {
            string strOrgName = string.Empty;
             
            // Convert.ToString turns a missing session entry into the empty string, which sends
            // control into the query.
            if (string.IsNullOrEmpty(strOrgName = Convert.ToString(HttpContext.Current.Session["OrgName"])))
            {
                SqlConnection objConn = new SqlConnection(getconstring());
                SqlCommand objComm = new SqlCommand();
                try
                {
                    int compid = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings["compid"]);
                    objComm.CommandType = System.Data.CommandType.Text;
                    objComm.CommandText = "SELECT Top 1 OrgName FROM gstregauto WHERE CompId = @CompId Order By Id DESC";
                    objComm.Parameters.Add(new SqlParameter("@CompId", compid));
                    objComm.Connection = objConn;
                    objConn.Open();
                    // "as string" yields null for DBNull or a non-string value instead of
                    // throwing.
                    strOrgName = objComm.ExecuteScalar() as string;
                    HttpContext.Current.Session["OrgName"] = strOrgName;
                    objConn.Close();
                }
                catch (Exception)
                {
                    objConn.Close();
                }
            }
            return strOrgName;
        }

        /// <summary>
        /// Looks up the client type for compid by joining the registration and client-type tables
        /// of another database named in the query, over the company connection. The codes "C.A" and
        /// "C.S" are expanded and any other value is returned unchanged. No row gives null and an
        /// exception gives the empty string. Unlike GetOrgName, the result is not cached.
        /// </summary>
        public static string GetOrgType()
        {
            string strOrgType = string.Empty;
            SqlConnection objConn = new SqlConnection(getconstring());
            SqlCommand objComm = new SqlCommand();
            try
            {
                int compid = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings["compid"]);
                objComm.CommandType = System.Data.CommandType.Text;
                objComm.CommandText = "SELECT ct.ClientType FROM brasatia.dbo.GSTRegistration AS reg LEFT JOIN brasatia.dbo.ClientType AS ct ON reg.ClientType = ct.ID WHERE reg.CompId = @CompId";
                objComm.Parameters.Add(new SqlParameter("@CompId", compid));
                objComm.Connection = objConn;
                objConn.Open();
                strOrgType = objComm.ExecuteScalar() as string;
                objConn.Close();
                switch (strOrgType)
                {
                    case "C.A":
                        strOrgType = "Chartered Accountants";
                        break;
                    case "C.S":
                        strOrgType = "Company Secretary";
                        break;
                }
            }
            catch (Exception)
            {
                objConn.Close();
            }
            return strOrgType;
        }

        /// <summary>
        /// Builds the HTML letter that asks the client partyName to enter details at link; both
        /// values are inserted without HTML encoding. The signature lines call GetOrgName and
        /// GetOrgType, so one letter can cost up to two database queries and needs the session.
        /// </summary>
        public static string GetRegMessageTemplate(string partyName, string link)
        {
            string strText = "<div class=WordSection1>" +
      "<p class=MsoNormal><o:p>&nbsp;</o:p></p>" +
      "<p class=MsoNormal>" + partyName + "<o:p></o:p></p>" +
      "<p class=MsoNormal><o:p>&nbsp;</o:p></p>" +
      "<p class=MsoNormal>Dear Sir,<o:p></o:p></p>" +
      "<p class=MsoNormal>As you are aware, all existing VAT and other indirect tax assessees have to migrate to the GST regime in a time bound manner. A professional approach to this process is a must as it is detailed and any error/omission may result in unnecessary communication with GST authorities or even cancellation of registration at a later date. <o:p></o:p></p>" +
      "<br/>" +
      "<p class=MsoNormal>You are our esteemed client and we value our relationship with you. We are pleased to inform you that we have launched a portal for GST Migration of our clients. <o:p></o:p></p>" +
      "<p class=MsoNormal>You are requested to depute a responsible person from your office to fill the necessary details and upload the relevant documents at   <a href=\"" + link + "\">Click here</a><o:p></o:p></p>" +
      "<br/>" +
      "<p class=MsoNormal>Our GST Team shall check and validate the data and documents. Necessary changes shall be made to ensure correctness and completeness of data. Finally, it will be uploaded on GST Common Portal. You can also send the data to us in the enclosed template and we will complete the Migration Process on your behalf.<o:p></o:p></p>" +
      "<p class=MsoNormal>For any queries or support in this regard, we shall be happy to receive your call. <o:p></o:p></p>" +
      "<br/>" +
      "<p class=MsoNormal>" + Utility.GetOrgName() + "<o:p></o:p></p>" +
      "<p class=MsoNormal>" + Utility.GetOrgType() + "<o:p></o:p></p>" +
      "<p class=MsoNormal><o:p>&nbsp;</o:p></p>" +
      "<p class=MsoNormal>Authorised Signatory.<o:p></o:p></p>" +
      "<p class=MsoNormal><o:p>&nbsp;</o:p></p>" +
      "</div>";
            return strText;
        }

        /// <summary>
        /// Returns the non-deleted wards of a state from gstmaster. If the query throws, the
        /// DataSet comes back with no tables, so callers must check Tables.Count before reading
        /// Tables[0].
        /// </summary>
        public static DataSet GetWard(string stateCode)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT * FROM wardmaster WHERE StateCode = @StateCode AND DelFlag = 0", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@StateCode", stateCode);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        /// <summary>
        /// Same pattern as GetWard over districtmaster, including the table-less DataSet on
        /// failure.
        /// </summary>
        public static DataSet GetDistrict(string stateCode)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT * FROM districtmaster WHERE StateCode = @StateCode AND DelFlag = 0", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@StateCode", stateCode);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        /// <summary>
        /// Substring search: "1001" matches any product whose code or short description contains
        /// 1001, and '%' or '_' in hsn act as LIKE wildcards. The rows are returned as a JSON array
        /// of objects keyed by column name.
        /// </summary>
        public static string GetProduct(string hsn)
        {
            DataSet ds = new DataSet();
        SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
            Adapter.SelectCommand = new SqlCommand("SELECT ProductCode, ShortDescription FROM HSNProductList WHERE (ProductCode like '%' + @Hsn + '%' OR ShortDescription like '%' + @Hsn + '%') AND DelFlag = 0", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@Hsn", hsn);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            // After a failed query ds has no tables, so Tables[0] throws here instead of returning
            // JSON.
            return JsonConvert.SerializeObject(ds.Tables[0]);
    }

        /// <summary>
        /// Exact match on Product_Group, unlike GetProduct's substring search. Output is the same
        /// JSON, and Tables[0] throws the same way after a failed query.
        /// </summary>
        public static string GetHSNList(string hsn)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT HSN_Code, Description FROM HSNMaster WHERE Product_Group = @Hsn AND DelFlag = 0", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@Hsn", hsn);
                Adapter.Fill(ds);
            }

            catch (Exception ex)
            {

            }
            return JsonConvert.SerializeObject(ds.Tables[0]);

        }
            #endregion

        #region page helpers

        /// <summary>The text with each run of white space made one space, trimmed.</summary>
        public static string RemoveWhiteSpace(string text)
        {
            // Example: " a\t\n b " becomes "a b"; tabs and line breaks count as white space.
            return text == null ? null : System.Text.RegularExpressions.Regex.Replace(text, @"\s+", " ").Trim();
        }

        /// <summary>A script that shows the message, then opens the page at url.</summary>
        public static string AlertAndGo(string msg, string url)
        {
            // JsonConvert.ToString writes each value as a quoted, escaped string literal, so
            // quotes or line breaks in msg cannot end the literal early.
            return "alert(" + JsonConvert.ToString(msg) + "); window.location.href = " + JsonConvert.ToString(url) + ";";
        }

        /// <summary>The IsVerified flag of the party premises' verification (VerificationGST), 0 when it has none.</summary>
        public static int IsVerified(decimal partyId, decimal premiseId)
        {
            // The using block closes the connection even when the query throws.
            using (SqlConnection con = new SqlConnection(getconstring()))
            {
                SqlCommand cmd = new SqlCommand("SELECT IsVerified FROM VerificationGST WHERE PartyMasterID = @PartyId AND PremiseID = @PremiseId", con);
                cmd.Parameters.AddWithValue("@PartyId", partyId);
                cmd.Parameters.AddWithValue("@PremiseId", premiseId);
                con.Open();
                // ExecuteScalar gives null when no row matches, and that maps to 0. A NULL
                // IsVerified comes back as DBNull, which Convert.ToInt32 rejects with
                // InvalidCastException. With several matching rows, only the first is read.
                return Convert.ToInt32(cmd.ExecuteScalar() ?? 0);
            }
        }

        #endregion

        #region dealer

        /// <summary>
        /// True only when DealerSite equals "yes" in any letter case; a missing, empty or other
        /// value gives false.
        /// </summary>
        public static bool IsDealerSite()
        {
            bool isDealer = false;
            try
            {
                if (!string.IsNullOrEmpty(ConfigurationManager.AppSettings["DealerSite"]))
                    isDealer = ConfigurationManager.AppSettings["DealerSite"].ToLower() == "yes" ? true : false;
            }
            catch (Exception ex)
            {
                isDealer = false;
            }
            return isDealer;
        }

        /// <summary>
        /// Maps three page names, compared case-insensitively, to the dealer or the normal page:
        /// "Login" gives LoginIris.aspx on a dealer site and Login.aspx otherwise. Any other name
        /// gives the empty string, and a null name throws NullReferenceException.
        /// </summary>
        public static string GetPageUrl(string pageName)
        {
            string url = string.Empty;
            if (pageName.ToLower() == "login")
            {
                url = IsDealerSite() ? "LoginIris.aspx" : "Login.aspx";
            }
            else if (pageName.ToLower() == "changepassword")
            {
                url = IsDealerSite() ? "changepasswordiris.aspx" : "changepassword.aspx";
            }
            else if(pageName.ToLower() == "partyregistration")
            {
                url = IsDealerSite() ? "partyregistrationiris.aspx" : "partyregistration.aspx";
            }

            return url;
        }

        #endregion

        #region Electronic CreditLedger

        #region Commissionarate

        /// <summary>
        /// All non-deleted commissionerate rows from gstmaster; a failed query yields a DataSet
        /// with no tables.
        /// </summary>
        public static DataSet GetCommCode()
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT * FROM CommissionerateMaster WHERE DelFlag = 0", con);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {
                
            }
            return ds;
        }

        #endregion

        #region Division

        /// <summary>
        /// Divisions for one commissionerate value. There is no DelFlag condition, unlike the ward,
        /// district and commissionerate lookups, so every matching row is returned.
        /// </summary>
        public static DataSet GetDivision(string commValue)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT * FROM DivisionMaster where CommValue = @CommValue", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@CommValue", commValue);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        #endregion

        #region Range

        /// <summary>
        /// Ranges for one division value, read the same way as GetDivision and also without a
        /// DelFlag condition.
        /// </summary>
        public static DataSet GetRange(string divisionValue)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstringmaster());
                Adapter.SelectCommand = new SqlCommand("SELECT * FROM RangeMaster WHERE DivValue = @DivValue", con);
                Adapter.SelectCommand.Parameters.AddWithValue("@DivValue", divisionValue);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        #endregion

        #endregion

        #region Employee Type

        /// <summary>
        /// Reads the company database, not gstmaster: the non-deleted employee types of one
        /// company, sorted by type. Callers bind to the column names exactly as selected, including
        /// EmoloyeeType.
        /// </summary>
        public static DataSet GetEmployeeType(string CompanyID)
        {
            string strSql = string.Empty;
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstring());
                strSql = strSql + "Select EmoloyeeType,EmployeeTypeId from EmployeeType where CompanyID = @CompanyID and delflag=0 order by EmoloyeeType asc";

                Adapter.SelectCommand = new SqlCommand(strSql, con);
                Adapter.SelectCommand.Parameters.AddWithValue("@CompanyID", CompanyID);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        #endregion

        #region admin

        /// <summary>
        /// Admin users of one company from the company database, ordered by Name, with no DelFlag
        /// condition; a failure gives an empty DataSet.
        /// </summary>
        public static DataSet GetAdminMasterList(string CompanyId)
        {
            string strSql = string.Empty;
            DataSet ds = new DataSet();
            SqlDataAdapter Adapter = new SqlDataAdapter();
            try
            {
                SqlConnection con = new SqlConnection(getconstring());
                strSql = strSql + " Select Name, AdminID, Designation, UserName, email from ADMINMASTER where CompanyID = @CompanyID ORDER BY Name;";

                Adapter.SelectCommand = new SqlCommand(strSql, con);
                Adapter.SelectCommand.Parameters.AddWithValue("@CompanyID", CompanyId);
                Adapter.Fill(ds);
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        #endregion

        #endregion

        #region Variables

        /// <summary>
        /// Empty until Encrypt or Decrypt sets it from its key argument. Each Utility object has
        /// its own key, so threads calling one object share it.
        /// </summary>
        byte[] key = { };
        /// <summary>
        /// Fixed 8-byte IV, the DES block size, used by both Encrypt and Decrypt. Changing it would
        /// leave values encrypted earlier undecryptable.
        /// </summary>
        byte[] IV = { 0x12, 0x34, 0x56, 0x78, 0x90, 0xab, 0xcd, 0xef };
 
        #endregion
    }
}
