/*
 * Pulls seven kinds of GST records from web addresses held in setting/Bus1ApiConfig.xml and passes
 * them to business-layer objects for database insertion. InsertData runs the seven loaders in a
 * fixed order. Each loader gets its address from GetUploadOption, downloads JSON with a WebClient
 * and deserializes it into a list. It gives each item to its BLL object through a property and two
 * Add calls, then makes one Insert call with an out exception object. Each loader catches and logs
 * its own exceptions, so a failure in one does not stop the ones after it.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Xml;

namespace GST_API_WindowsService
{
    class GetJSONData_And_Insert
    {
        private DataSet ds;
        private BrasatiaException.BrasatiaException webex;
        public GetJSONData_And_Insert()
        {
        }

        /// <summary>
        /// Always runs all seven loaders in this order and writes a start and end log line, because
        /// no loader lets an exception escape.
        /// </summary>
        public void InsertData()
        {
            UtilityFunction.WriteErrorLog("JSON DATA INSERT : CALLED");
            Insert_PartyMaster();
            Insert_Sales();
            Insert_Purchase();
            Insert_DrCrNoteSales();
            Insert_AdvanceTax();
            Insert_DrCrNotePurchase();
            Insert_AdvanceTaxPurchase();
            UtilityFunction.WriteErrorLog("JSON DATA INSERT : END");
        }

        #region "PARTY PUSH API "
        private void Insert_PartyMaster()
        {
            UtilityFunction.WriteErrorLog("PARTY JSON DATA INSERT : CALLED");
            try
            {
                BrasatiaException.BrasatiaException webex;
                PartyMaster_BLL objPartyMasterBLL = new PartyMaster_BLL();

                // The WebClient is disposed when the using block ends, before the database insert
                // below runs.
                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("Party");
                    // The address is read from XML and may hold "&amp;" for each "&" in its query
                    // string, so it is turned back into "&" before the request.
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    // If the response is the JSON literal null, rootItems is null and the Count
                    // below throws; the catch at the end of the method logs that.
                    List<GST_PushPartyMaster> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushPartyMaster>>(json);

                    UtilityFunction.WriteErrorLog("Party Insert count :" + rootItems.Count);
                    // Code for Insert Party
                    foreach (var item in rootItems)
                    {
                        // The same BLL instance takes every item, one after another, and is then
                        // used for the single insert call after the loop. Each item is set on the
                        // property first, and only then are the two Add calls made.
                        objPartyMasterBLL.DataGST_PartyMaster = item;
                        objPartyMasterBLL.AddGST_PartyMaster();
                        objPartyMasterBLL.AddPartyMasterRecord();
                    }
                }

                UtilityFunction.WriteErrorLog("Party Before Insert Data");
                // The insert runs even when the list was empty; webex is filled through the out
                // parameter.
                if (objPartyMasterBLL.InsertPartyMaster(out webex))
                {
                    UtilityFunction.WriteErrorLog("PARTY JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }
                else
                {
                    // webex.DatabaseError is read only when the insert reports false.
                    UtilityFunction.WriteErrorLog("Party Before Insert Error In database" + webex.DatabaseError);
                }
            }
            catch (Exception ex)
            {
                // Config, download, parse and insert failures all land here; only the exception
                // message is logged, and the method returns normally.
                UtilityFunction.WriteErrorLog("PARTY JSON DATA INSERT * ERROR * : " + ex.Message);
            }
        }
        #endregion

        #region "SALE INVOICE PUSH API "
        private void Insert_Sales()
        {

            UtilityFunction.WriteErrorLog("SALES JSON DATA INSERT : CALLED");
            try
            {
                // Same download, deserialize, add and insert sequence as the party loader, using
                // the "Sale" address.
                Sales_BLL objSales_BLL = new Sales_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("Sale");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushDataSale> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushDataSale>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objSales_BLL.DataGST_Sale = item;
                        objSales_BLL.AddGST_Sales();
                        objSales_BLL.AddSalesRecord();
                    }
                }
                // There is no else branch, so a false result from the insert writes no log line.
                if (objSales_BLL.InsertSaleRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("SALES JSON DATA INSERT ** SUCCESSFULLY ** : CALLED");
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed after logging, and the next loader in InsertData
                // still runs.
                UtilityFunction.WriteErrorLog("SALES JSON DATA INSERT * ERROR * : " + ex.Message);
            }
        }
        #endregion

        #region "PURCHASE INVOICE PUSH API "
        private void Insert_Purchase()
        {
            UtilityFunction.WriteErrorLog("PURCHASES JSON DATA INSERT : CALLED");
            try
            {
                // Follows the same sequence with the "Purchase" address and Purchase_BLL; the loop
                // comment below says Sales but inserts purchase items.
                Purchase_BLL objPurchase_BLL = new Purchase_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("Purchase");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushDataPurchase> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushDataPurchase>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objPurchase_BLL.DataGST_Purchase = item;
                        objPurchase_BLL.AddGST_Purchase();
                        objPurchase_BLL.AddPurchaseRecord();
                    }
                }
                // As with sales, only success is logged here; a false return is silent.
                if (objPurchase_BLL.InsertPurchaseRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("PURCHASES JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("PURCHASES JSON DATA INSERT * ERROR * : END " + ex.Message);
            }
        }
        #endregion

        #region "DEBIT /CREDIT PUSH API "
        private void Insert_DrCrNoteSales()
        {
            UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE SALES JSON DATA INSERT : CALLED");
            try
            {
                // Sales debit and credit notes come from the "DrCrSale" address.
                DrCrNote_BLL objDrCrNote_BLL = new DrCrNote_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("DrCrSale");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushCreditDebitNoteRegister> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushCreditDebitNoteRegister>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objDrCrNote_BLL.DataGST_CrDrSales = item;
                        objDrCrNote_BLL.AddGST_CrDr();
                        objDrCrNote_BLL.AddCrDrRecord();
                    }
                }
                if (objDrCrNote_BLL.InsertDrCrNoteRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE SALES JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }
                else
                {
                    // This loader and the party loader are the only ones that log a false insert
                    // result.
                    UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE SALES JSON DATA INSERT * ERROR * : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE SALES JSON DATA INSERT * ERROR * : END" + ex.Message);
            }

        }
        #endregion

        #region "ADVANCE TAX PUSH API "
        private void Insert_AdvanceTax()
        {
            UtilityFunction.WriteErrorLog("ADVANCE TAX SALES JSON DATA INSERT : CALLED");
            try
            {
                // Sales advance tax records come from the "AdvanceSale" address.
                AdvanceTax_BLL objAdvanceTax_BLL = new AdvanceTax_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("AdvanceSale");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushAdvanceTaxRegister> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushAdvanceTaxRegister>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objAdvanceTax_BLL.DataGST_Advancetax = item;
                        objAdvanceTax_BLL.AddGST_Advance();
                        objAdvanceTax_BLL.AddAdvancetaxRecord();
                    }
                }

                // A false result writes no log line.
                if (objAdvanceTax_BLL.InsertAdvanceTaxRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("ADVANCE TAX SALES JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }
            }
            catch (Exception)
            {
                // The catch keeps no exception variable, so only a fixed error text is logged,
                // without the message.
                UtilityFunction.WriteErrorLog("ADVANCE TAX SALES JSON DATA * ERROR * : END");
            }
        }
        #endregion




        #region "DEBIT /CREDIT PUSH API "
        private void Insert_DrCrNotePurchase()
        {
            UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE PURCHASES JSON DATA INSERT : CALLED");
            try
            {
                // Purchase debit and credit notes use DrCrNotePurchase_BLL and the "DrCrPurchase"
                // address.
                DrCrNotePurchase_BLL objDrCrNote_BLL = new DrCrNotePurchase_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("DrCrPurchase");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushCreditDebitNoteRegisterPurchase> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushCreditDebitNoteRegisterPurchase>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objDrCrNote_BLL.DataGST_CrDrPurchase = item;
                        objDrCrNote_BLL.AddGST_CrDrPurchase();
                        objDrCrNote_BLL.AddCrDrPurchaseRecord();
                    }
                }
                if (objDrCrNote_BLL.InsertDrCrNotePurchaseRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE PURCHASES JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }
            }
            catch (Exception)
            {
                // As in the sales advance tax loader, the exception message is not logged here.
                UtilityFunction.WriteErrorLog("DEBIT CREDIT NOTE PURCHASES JSON DATA INSERT * ERROR * : END");
            }

        }
        #endregion

        #region "ADVANCE TAX PUSH API "
        private void Insert_AdvanceTaxPurchase()
        {
            UtilityFunction.WriteErrorLog("ADVANCE TAX PURCHASES JSON DATA INSERT : CALLED");
            try
            {
                // Purchase advance tax uses AdvanceTaxPurchase_BLL with the "AdvancePurchase"
                // address. It calls the same Add and Insert method names as the sales advance tax
                // loader.
                AdvanceTaxPurchase_BLL objAdvanceTaxPurchase_BLL = new AdvanceTaxPurchase_BLL();
                BrasatiaException.BrasatiaException webex;

                using (WebClient wc = new WebClient())
                {
                    string API = this.GetUploadOption("AdvancePurchase");
                    string json = wc.DownloadString(API.Replace("&amp;", "&"));
                    List<GST_PushAdvanceTaxRegisterPurchase> rootItems = Newtonsoft.Json.JsonConvert.DeserializeObject<List<GST_PushAdvanceTaxRegisterPurchase>>(json);
                    // Code for Insert Sales
                    foreach (var item in rootItems)
                    {
                        objAdvanceTaxPurchase_BLL.DataGST_Advancetaxpurchase = item;
                        objAdvanceTaxPurchase_BLL.AddGST_Advance();
                        objAdvanceTaxPurchase_BLL.AddAdvancetaxRecord();
                    }
                }

                if (objAdvanceTaxPurchase_BLL.InsertAdvanceTaxRegister(out webex))
                {
                    UtilityFunction.WriteErrorLog("ADVANCE TAX PURCHASES JSON DATA INSERT ** SUCCESSFULLY ** : END");
                }

            }
            catch (Exception ex)
            {
                // This is the last loader; after it, InsertData writes its end log line.
                UtilityFunction.WriteErrorLog("ADVANCE TAX PURCHASES JSON DATA INSERT * ERROR * : END" + ex.Message);
            }
        }
        #endregion

        /// <summary>
        /// Maps a short API name to the text of one child element under ApiConfig/LoadData in the
        /// settings XML. The XML file is loaded again on every call, so changes to it are picked up
        /// between loaders.
        /// </summary>
        private string GetUploadOption(string ApiName)
        {
            string API = string.Empty;
            // The file is looked up relative to the application's base directory, not the current
            // working directory.
            string Path = AppDomain.CurrentDomain.BaseDirectory + "/setting/Bus1ApiConfig.xml";
            // When the file is missing, the method returns an empty string. The caller passes that
            // empty string to DownloadString, and any exception that follows is caught by the
            // caller.
            if (File.Exists(Path))
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(Path);
                // If the LoadData node is absent, API stays empty and is returned as is.
                XmlNode unConfigRoot = doc.SelectSingleNode("ApiConfig/LoadData");
                if (unConfigRoot != null)
                {
                    // The element name is the API name with "Api" appended; for example,
                    // "DrCrSale" reads the inner text of the DrCrSaleApi element. If that element
                    // is missing, the indexer gives null and reading InnerText throws, which ends
                    // up in the caller's catch.
                    switch (ApiName)
                    {
                        case "Party":
                            API = unConfigRoot["PartyApi"].InnerText;
                            break;
                        case "Sale":
                            API = unConfigRoot["SaleApi"].InnerText;
                            break;
                        case "Purchase":
                            API = unConfigRoot["PurchaseApi"].InnerText;
                            break;
                        case "DrCrSale":
                            API = unConfigRoot["DrCrSaleApi"].InnerText;
                            break;
                        case "DrCrPurchase":
                            API = unConfigRoot["DrCrPurchaseApi"].InnerText;
                            break;
                        case "AdvanceSale":
                            API = unConfigRoot["AdvanceSaleApi"].InnerText;
                            break;
                        case "AdvancePurchase":
                            API = unConfigRoot["AdvancePurchaseApi"].InnerText;
                            break;
                        // An unknown name returns an empty string at once, the same value as a
                        // missing file or node.
                        default:
                            return "";
                    }
                }
            }
            // The text is returned as stored, still holding "&amp;"; the callers turn it back into
            // "&".
            return API;

        }
    }
}
