/*
 * Sends error rows from seven record categories to HTTP endpoints and marks the sent rows once an
 * endpoint accepts them. UploadResponse runs the categories in a fixed order. For each category it
 * asks the business-layer object for an error list, collects the row IDs, drops the first column,
 * serializes the table to JSON and POSTs it to a URL read from Bus1ApiConfig.xml. Only a success
 * status leads to the matching update call with the comma-separated IDs. Each category catches its
 * own exceptions, so a failure in one is logged and the next still runs. The constructor sets the
 * database type from ConfigFile.xml before any category method runs.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using System.IO;
using System.Xml;
using System.Net.Http;
using Newtonsoft.Json;

namespace GST_API_WindowsService
{
    /// <summary>
    /// The DataSet field is shared by all categories and overwritten by each one in turn, so after
    /// UploadResponse it holds only the last category's list.
    /// </summary>
    class Upload_Response
    {
        // private variables
        private DataSet ds;
        private BrasatiaException.BrasatiaException webex;

        /// <summary>
        /// Sets the BaseDALC database type once per instance, so it is already in place when the
        /// category methods later create their business-layer objects.
        /// </summary>
        public Upload_Response()
        {
            SetDataBaseType();
        }

        #region UploadResponse_PartyMaster
        /// <summary>
        /// Runs the categories one after another on the calling thread: party master, sales,
        /// purchase, sales debit/credit notes, advance tax sales, purchase debit/credit notes,
        /// advance tax purchases. Each one blocks on its own HTTP request, so the total time is
        /// roughly the sum of all requests.
        /// </summary>
        public void UploadResponse()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA : CALLED");
            UploadResponse_PartyMaster();
            UploadResponse_Sales();
            UploadResponse_Purchase();
            UploadResponse_DrCrNoteSales();
            UploadResponse_AdvanceTax();
            UploadResponse_DrCrNotePurchase();
            UploadResponse_AdvanceTaxPurchase();
            UtilityFunction.WriteErrorLog("DATA UPLOADED : END");
        }

        /// <summary>
        /// Pattern shared by the six category methods below: fetch the error list, post it, and
        /// mark the IDs on success. Any exception is caught here and logged only as ERROR, without
        /// the exception message. This covers the query, the URL lookup, the request and the
        /// update.
        /// </summary>
        private void UploadResponse_PartyMaster()
        {
            UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PARTY MASTER : CALLED");
            try
            {
                ds = new DataSet();
                PartyMaster_BLL objBLL = new PartyMaster_BLL();

                ds = objBLL.GetPartyErrorlist();
                UtilityFunction.WriteErrorLog("PartyMaster Errors Count * :" + ds.Tables[0].Rows.Count);
                // Only a non-empty first table leads to a request; an empty list just logs NO DATA
                // TO UPLOAD.
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // An unknown key, a missing config file or a missing ResponseApi node all
                    // yield an empty string. new Uri on an empty string throws UriFormatException,
                    // which ends up in the catch below.
                    string URL = GetResponseOption("Party");
                    // IDs are read before the first column is removed. If ID is that first column,
                    // swapping these two lines would make dr["ID"] throw.
                    string allIds = GetIds(ds.Tables[0]);
                    // The first column is left out of the JSON body; the collected IDs stay local
                    // and go only to the update call.
                    ds.Tables[0].Columns.RemoveAt(0);
                    // Json.NET writes a DataTable as an array of objects, one per row, keyed by
                    // column name.
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    // The request below uses an empty relative URI, so it is sent to this base
                    // address itself and the whole endpoint URL comes from config.
                    client.BaseAddress = new Uri(URL);
                    // Clears any default Accept headers; the body's media type and UTF-8 charset
                    // are carried by the StringContent instead.
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    // .Result blocks this thread until the response arrives. A network failure or
                    // timeout surfaces as an AggregateException, which the general catch handles.
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    // IsSuccessStatusCode is true only for 2xx codes; for any other status the
                    // rows are left unmarked and only ERROR is logged.
                    if (result.IsSuccessStatusCode)
                    {
                        // Marking runs after the response, so if this update throws, the server
                        // already has the rows but they stay unmarked and the catch logs ERROR.
                        UpdatePartyMasterIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PARTY MASTER : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PARTY MASTER : ERROR");
                    }

                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PARTY MASTER : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PARTY MASTER : ERROR");
            }
        }

        /// <summary>
        /// Receives the IDs collected before the POST, for example "3,7,12", i.e. exactly those of
        /// the rows that were sent.
        /// </summary>
        private void UpdatePartyMasterIsRead(string allIds)
        {
            PartyMaster_BLL objBLL = new PartyMaster_BLL();
            int retVal = objBLL.UpdatePartyMasterIsRead(allIds);
        }
        #endregion
        #region UploadResponse_Sales
        /// <summary>
        /// Same sequence as the party master upload, but with the sales error list and the "Sale"
        /// endpoint key. It also logs timestamps around the blocking POST.
        /// </summary>
        private void UploadResponse_Sales()
        {
            UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA SALES : CALLED");
            try
            {
                ds = new DataSet();
                Sales_BLL objBLL = new Sales_BLL();

                ds = objBLL.GetSaleErrorlist();
                // The && stops before Tables[0] is read when the business layer returns null, so a
                // null DataSet simply counts as no data.
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // The key must match a case in GetResponseOption exactly, because the switch
                    // compares strings case-sensitively.
                    string URL = GetResponseOption("Sale");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");
                    // Together with the Response Get line after the POST, this brackets the
                    // request duration in the log.
                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Only reached on a 2xx response. A failed status leaves these sales rows
                        // as they were, with no retry inside this call.
                        UpdateSaleRegisterIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA SALE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA SALE : ERROR");
                    }

                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA SALE : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA SALE : ERROR");
            }
        }

        /// <summary>
        /// Gets the IDs taken from the sales table before its first column was removed.
        /// </summary>
        private void UpdateSaleRegisterIsRead(string allIds)
        {
            Sales_BLL objBLL = new Sales_BLL();
            int retVal = objBLL.UpdateSaleRegisterIsRead(allIds);
        }
        #endregion

        #region UploadResponse_Purchase
        /// <summary>
        /// Purchase counterpart of the sales upload: purchase error list, "Purchase" key, and
        /// UpdatePurchaseRegisterIsRead on success.
        /// </summary>
        private void UploadResponse_Purchase()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASE RESPONSE : CALLED");
            try
            {
                ds = new DataSet();
                Purchase_BLL objBLL = new Purchase_BLL();

                ds = objBLL.GetPurchaseErrorlist();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // Resolves to the PurchaseApi element under ApiConfig/ResponseApi; the file is
                    // read again on this call.
                    string URL = GetResponseOption("Purchase");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    // Blocks until the purchase endpoint answers; any thrown exception skips the
                    // marking step below.
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Marks the purchase rows whose IDs were collected before the POST, only
                        // after a 2xx reply.
                        UpdatePurchaseRegisterIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PURCHASE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PURCHASE : ERROR");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PURCHASE : No DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA PURCHASE : ERROR");
            }
        }

        private void UpdatePurchaseRegisterIsRead(string allIds)
        {
            Purchase_BLL objBLL = new Purchase_BLL();
            int retVal = objBLL.UpdatePurchaseRegisterIsRead(allIds);
        }
        #endregion

        #region UploadResponse_DrCrNoteSales
        /// <summary>
        /// Fourth in UploadResponse; sends sales debit/credit note errors to the endpoint stored
        /// under DrCrSaleApi.
        /// </summary>
        private void UploadResponse_DrCrNoteSales()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE SALES RESPONSE : CALLED");
            try
            {
                ds = new DataSet();
                DrCrNote_BLL objBLL = new DrCrNote_BLL();

                ds = objBLL.GetDrCrNoteErrorlist();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // "DrCrSale" maps to the DrCrSaleApi element; a config without that element
                    // makes the lookup throw, which the catch below logs.
                    string URL = GetResponseOption("DrCrSale");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Called only on a 2xx reply, with the IDs of the debit/credit note rows
                        // that were posted.
                        UpdateDrCrNoteIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT NOTE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT NOTE : ERROR");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT NOTE : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT NOTE : ERROR");
            }
        }

        private void UpdateDrCrNoteIsRead(string allIds)
        {
            DrCrNote_BLL objBLL = new DrCrNote_BLL();
            int retVal = objBLL.UpdateDrCrNoteIsRead(allIds);
        }
        #endregion

        #region UploadResponse_DrCrNotePurchase
        /// <summary>
        /// Runs sixth, after the advance tax sales upload, even though it is defined before it. It
        /// uses the purchase debit/credit note list and the DrCrPurchase key.
        /// </summary>
        private void UploadResponse_DrCrNotePurchase()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES : CALLED");
            try
            {
                ds = new DataSet();
                DrCrNotePurchase_BLL objBLL = new DrCrNotePurchase_BLL();

                ds = objBLL.GetDrCrNotePurchaseErrorlist();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // "DrCrPurchase" maps to the DrCrPurchaseApi element in the response API
                    // section.
                    string URL = GetResponseOption("DrCrPurchase");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Marks the posted purchase debit/credit note rows, only after a 2xx
                        // reply.
                        UpdateDrCrNotePurchaseIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT PURCHASE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT PURCHASE : ERROR");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT PURCHASE : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT CREDIT PURCHASE : ERROR");
            }
        }

        private void UpdateDrCrNotePurchaseIsRead(string allIds)
        {
            DrCrNotePurchase_BLL objBLL = new DrCrNotePurchase_BLL();
            int retVal = objBLL.UpdateDrCrNotePurchaseIsRead(allIds);
        }
        #endregion

        #region UploadResponse_AdvanceTax
        /// <summary>
        /// Runs fifth; sends advance tax sale errors to the endpoint stored under AdvanceSaleApi.
        /// </summary>
        private void UploadResponse_AdvanceTax()
        {
            UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES RESPONSE : CALLED");
            try
            {
                ds = new DataSet();
                AdvanceTax_BLL objBLL = new AdvanceTax_BLL();

                ds = objBLL.GetAdvanceTaxSaleErrorlist();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // "AdvanceSale" maps to the AdvanceSaleApi element.
                    string URL = GetResponseOption("AdvanceSale");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Marks the advance tax sale rows that were posted, only after a 2xx
                        // reply.
                        UpdateAdvanceTaxSaleIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA ADVANCE TAX SALE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX SALE : ERROR");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX SALE : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX SALE : ERROR");
            }
        }

        private void UpdateAdvanceTaxSaleIsRead(string allIds)
        {
            AdvanceTax_BLL objBLL = new AdvanceTax_BLL();
            int retVal = objBLL.UpdateAdvanceTaxSaleIsRead(allIds);
        }
        #endregion

        #region UploadResponse_AdvanceTaxPurchase
        /// <summary>
        /// Runs last in UploadResponse; sends advance tax purchase errors to the endpoint stored
        /// under AdvancePurchaseApi.
        /// </summary>
        private void UploadResponse_AdvanceTaxPurchase()
        {
            UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES : CALLED");
            try
            {
                ds = new DataSet();
                AdvanceTaxPurchase_BLL objBLL = new AdvanceTaxPurchase_BLL();

                ds = objBLL.GetAdvanceTaxPurchaseErrorlist();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // "AdvancePurchase" maps to the AdvancePurchaseApi element.
                    string URL = GetResponseOption("AdvancePurchase");
                    string allIds = GetIds(ds.Tables[0]);
                    ds.Tables[0].Columns.RemoveAt(0);
                    string json = JsonConvert.SerializeObject(ds.Tables[0]);

                    HttpClient client = new HttpClient();
                    client.BaseAddress = new Uri(URL);
                    client.DefaultRequestHeaders.Accept.Clear();
                    var content = new StringContent(json, Encoding.UTF8, "application/json");

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    var result = client.PostAsync("", content).Result;

                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + result.IsSuccessStatusCode);
                    if (result.IsSuccessStatusCode)
                    {
                        // Marks the posted advance tax purchase rows, only after a 2xx reply.
                        UpdateAdvanceTaxPurchaseIsRead(allIds);
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA ADVANCE TAX PURCHASE : SUCCESSFULLY");
                    }
                    else
                    {
                        UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX PURCHASE : ERROR");
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX PURCHASE : NO DATA TO UPLOAD");
                }
            }
            catch (Exception e)
            {
                UtilityFunction.WriteErrorLog("UPLOAD RESPONSE DATA DEBIT ADVANCE TAX PURCHASE : ERROR");
            }
        }

        private void UpdateAdvanceTaxPurchaseIsRead(string allIds)
        {
            AdvanceTaxPurchase_BLL objBLL = new AdvanceTaxPurchase_BLL();
            int retVal = objBLL.UpdateAdvanceTaxPurchaseIsRead(allIds);
        }
        #endregion

        /// <summary>
        /// Joins every row's ID with commas. A comma follows each ID, then "@" is appended and ",@"
        /// removed to strip the last comma. For IDs 5 and 9 this goes "5,9," then "5,9,@" then
        /// "5,9". The callers pass only tables with at least one row; for an empty table the result
        /// would be "@".
        /// </summary>
        private string GetIds(DataTable dt)
        {
            string allIds = string.Empty;
            foreach (DataRow dr in dt.Rows)
            {
                allIds = allIds + dr["ID"].ToString() + ",";
            }
            allIds = allIds + "@";
            allIds = allIds.Replace(",@", "");
            return allIds;
        }
        /// <summary>
        /// Loads the XML file on every call, so edited endpoint URLs are used on the next upload
        /// without a restart. A missing file or missing ApiConfig/ResponseApi node gives an empty
        /// string.
        /// </summary>
        private string GetResponseOption(string ApiName)
        {
            string ApiUrl = string.Empty;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"/setting/Bus1ApiConfig.xml"))
            {
                XmlDocument xmlDoc = new XmlDocument();

                xmlDoc.Load(AppDomain.CurrentDomain.BaseDirectory + @"/setting/Bus1ApiConfig.xml");
                XmlNode xmlNode = xmlDoc.SelectSingleNode("ApiConfig/ResponseApi");
                if (null != xmlNode)
                {
                    switch (ApiName)
                    {
                        case "Party":
                            // If the named child element is absent, the XmlNode indexer returns
                            // null and reading InnerText throws NullReferenceException. That
                            // exception reaches the calling category's catch.
                            ApiUrl = xmlNode["PartyApi"].InnerText;
                            break;
                        case "Sale":
                            ApiUrl = xmlNode["SaleApi"].InnerText;
                            break;
                        case "Purchase":
                            ApiUrl = xmlNode["PurchaseApi"].InnerText;
                            break;
                        case "DrCrSale":
                            ApiUrl = xmlNode["DrCrSaleApi"].InnerText;
                            break;
                        case "DrCrPurchase":
                            ApiUrl = xmlNode["DrCrPurchaseApi"].InnerText;
                            break;
                        case "AdvanceSale":
                            ApiUrl = xmlNode["AdvanceSaleApi"].InnerText;
                            break;
                        case "AdvancePurchase":
                            ApiUrl = xmlNode["AdvancePurchaseApi"].InnerText;
                            break;
                        default:
                            // An unrecognized key returns "" at once, the same value a missing
                            // file yields.
                            return "";
                    }
                    return ApiUrl;
                }
            }
            return ApiUrl;
        }

        /// <summary>
        /// Maps the DatabaseType text: "1" to SQL Server, "2" to MySQL, "4" to Oracle. Any other
        /// value, an absent node or a missing file leaves BaseDALC's setting untouched. A load or
        /// parse error is swallowed by the empty catch, so processing continues with whatever type
        /// BaseDALC already held.
        /// </summary>
        private void SetDataBaseType()
        {
            string DatabaseType = string.Empty;
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + @"/setting/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument xmlDoc = new XmlDocument();

                    xmlDoc.Load(AppDomain.CurrentDomain.BaseDirectory + @"/setting/ConfigFile.xml");
                    XmlNode xmlNode = xmlDoc.SelectSingleNode("ServerConfig/DatabaseType");
                    if (null != xmlNode)
                    {
                        DatabaseType = xmlNode.InnerText;
                    }
                    // Logged before the comparisons, so the log shows the raw value even when it
                    // matches no case.
                    UtilityFunction.WriteErrorLog("DatabaseType : " + DatabaseType);
                    // The string comparison is exact and ordinal, so surrounding whitespace in the
                    // element text, such as " 1", would match no case.
                    if (DatabaseType == "1")
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.SQLServer);
                    }
                    else if (DatabaseType == "2")
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.MySQLServer);
                    }
                    else if (DatabaseType == "4")
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.ORACLE);
                    }
                }
                catch (Exception e)
                {

                }
            }
        }

    }
}
