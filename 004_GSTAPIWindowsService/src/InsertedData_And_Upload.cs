/*
 * Reads pending records of seven kinds through BLL classes (party master, sales, purchases,
 * debit/credit notes for sales and for purchases, and advance tax for sales and for purchases) and
 * posts them as JSON to a web API. UploadData runs the kinds in a fixed order. For each kind, a
 * fetch fills a DataSet, a recursive method cuts its first table into batches of at most
 * RecordCount rows, and an upload method posts each batch. After an accepted response, the batch
 * IDs go to an Update...Set call and any per-row errors go to an Update...Result call. The
 * constructor must run first, because it reads the database type and RecordCount from
 * setting/ConfigFile.xml.
 */
using GST_API_Entity;
using GST_API_Entity.PartyMaster;
using GST_API_Entity.Purchase_Reg;
using GST_API_Entity.Sales_Reg;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using BrasatiaException;
using GSTEntity;

namespace GST_API_WindowsService
{
    /// <summary>
    /// Every kind follows the same chain of a fetch method, a batching method that recurses once
    /// per batch, and a per-batch upload method. Only the upload methods catch exceptions. Errors
    /// raised while fetching or batching go up to whoever called UploadData.
    /// </summary>
    class InsertedData_And_Upload
    {
        /// <summary>
        /// Each top-level Upload_ method reassigns this field before its fetch. The batching and
        /// upload methods take a parameter also named ds, which hides this field, so inside them ds
        /// always means the argument.
        /// </summary>
        DataSet ds;

        BrasatiaException.BrasatiaException webex;
        /// <summary>
        /// Batch size in rows. It stays 2000 unless the RecordCount node in the config file holds
        /// an integer. A value of zero or below makes Take return nothing, so no kind would upload
        /// any row.
        /// </summary>
        private int RecordCount = 2000;

        /// <summary>
        /// Both config reads happen here. This sets the database type before any BLL call and fixes
        /// the batch size before UploadData splits anything. The return value of GetNoOfRecord is
        /// not needed, because that method writes RecordCount directly.
        /// </summary>
        public InsertedData_And_Upload()
        {
            SetDataBaseType();
            GetNoOfRecord();
        }

        /// <summary>
        /// Runs the kinds one after another on the calling thread. Each HTTP call is waited on with
        /// .Result, so this method returns only after every batch has been posted or has failed. An
        /// exception raised while fetching or batching, outside the try blocks of the upload
        /// methods, leaves this method, and the kinds after it are skipped in this run.
        /// </summary>
        public void UploadData()
        {

            UtilityFunction.WriteErrorLog("UPLOAD DATA : CALLED");
            Upload_PartyMaster();
            Upload_Sales();
            Upload_Purchase();
            Upload_DrCrNoteSales();
            Upload_AdvanceTax();
            Upload_DrCrNotePurchase();
            Upload_AdvanceTaxPurchase();
            UtilityFunction.WriteErrorLog("DATA UPLOADED : END");
        }

        private void Upload_PartyMaster()
        {
            // Page index for UploadPartyRecursive. Page n covers rows n*RecordCount up to
            // n*RecordCount+RecordCount-1.
            int flag = 0;
            UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER : CALLED");
            ds = new DataSet();
            PartyMaster_BLL PartyBal = new PartyMaster_BLL();
            ds = PartyBal.GetDataPartylist();
            // The else branch logs only when ds or its table collection is null. A first table
            // with no rows ends the step without a log line.
            if (ds != null && ds.Tables != null)
            {
                if (ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                    // Party rows are cut into fixed pages with no document grouping and no
                    // Year/Month split, unlike every other kind.
                    UploadPartyRecursive(ds, flag);
                }
            }
            else
            {
                UtilityFunction.WriteErrorLog("No record found for Party Master.");
            }
        }

        /// <summary>
        /// Keeps the whole table and advances flagCounter on each call. With 4500 rows and
        /// RecordCount 2000, calls 0, 1 and 2 send 2000, 2000 and 500 rows, and call 3 finds no
        /// rows and stops. The source table is never altered, because CopyToDataTable gives a new
        /// table. The column dropped in UploadpartyData is therefore dropped only from that copy,
        /// and later pages still read the ID column.
        /// </summary>
        private void UploadPartyRecursive(DataSet ds, int flagCounter)
        {
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                // Skip and Take re-read the table from its start on every call. The query then
                // runs once for Count() and again for CopyToDataTable.
                var rows = ds.Tables[0].AsEnumerable().Skip(flagCounter * RecordCount).Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        dsnew.Tables.Add(dtnew);
                        // The upload runs before the recursive call, so pages go out in row order.
                        // A failed page is logged inside UploadpartyData and the next page is
                        // still sent.
                        UploadpartyData(dsnew);
                        flagCounter++;
                        UploadPartyRecursive(ds, flagCounter);
                    }
                }
            }
        }
        /// <summary>
        /// Sends one page in one POST to api/UploadData/Party. Any failure is caught here and
        /// logged once, whether it comes from the config, the network, response parsing or the BLL
        /// updates. No later step of that page runs after the failure.
        /// </summary>
        public void UploadpartyData(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    String JSONresult;
                    // GetIds reads the "ID" column, so it must run before the first column is
                    // dropped below. Moved after the drop, it would fail whenever that first
                    // column is ID.
                    String allIds = GetIds(ds.Tables[0]);
                    //remove ID column from table
                    ds.Tables[0].Columns.RemoveAt(0);
                    // With NullValueHandling.Ignore, cells holding null or DBNull are left out of
                    // each row's JSON object instead of being written as null. Each DataRow
                    // becomes one object keyed by column name.
                    JSONresult = JsonConvert.SerializeObject(ds.Tables[0], new JsonSerializerSettings
                    {
                        NullValueHandling = NullValueHandling.Ignore
                    });
                    var client = new HttpClient();
                    // The body is built by string concatenation around the already serialized
                    // array. It gives {"Push_Data_List":[{...},{...}]} with no other fields.
                    String value = "{\"Push_Data_List\":" + JSONresult + "}";
                    // The base address is read again from the config file for every request. A
                    // missing file or node gives an empty string, new Uri then throws, and the
                    // catch logs it. The relative path passed to PostAsync is resolved against
                    // this base, so a base address ending in a path segment needs a trailing slash
                    // to keep that segment.
                    client.BaseAddress = new Uri(GetBaseAddress());
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // The scheme is the literal word "Authorization" and the parameter is the
                    // configured value. The request therefore carries the header Authorization:
                    // Authorization <value>.
                    client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());
                    var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                    UtilityFunction.WriteErrorLog(DateTime.Now + " Before response");
                    // Blocks until the response arrives. A transport failure surfaces as an
                    // AggregateException from .Result, and its message is what the catch logs.
                    HttpResponseMessage response = client.PostAsync("api/UploadData/Party", str).Result;
                    UtilityFunction.WriteErrorLog(DateTime.Now + " Response Get" + response.IsSuccessStatusCode.ToString());
                    // A non-success status ends the page, with only the status line above in the
                    // log. No update call is made.
                    if (response.IsSuccessStatusCode)
                    {
                        // ReadAsAsync with typeof(string) reads the body as a JSON string. The API
                        // is therefore expected to return the Result serialized inside a string,
                        // and that inner text is then parsed a second time into Result.
                        Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                        Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                        // Only an empty or whitespace Error means the API accepted the call. Any
                        // text there logs the page as failed and leaves it unmarked. A null Error
                        // throws on Trim, and that exception is logged like any other.
                        if (objResult.Error.Trim() == "")
                        {

                            // All IDs of the page are passed on, including rows the API lists in
                            // ErrorList. The error list is handed over separately right after.
                            UpdatePartyMasterSet(allIds);
                            // ErrorList is read without a null test, so the API must always send
                            // the list, empty when every row passed.
                            if (objResult.ErrorList.Count > 0)
                            {
                                UpdatePartyMasterResult(objResult.ErrorList);
                                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER * ERROR * : END");
                            }
                            else
                            {
                                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER ** SUCCESSFULLY ** : END");
                            }
                        }
                        else
                        {
                            UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER   * ERROR * : Api Calling");
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER NO NEW UPLOADED : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PARTY MASTER * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Each of these wrappers makes a fresh PartyMaster_BLL per call. No BLL instance is kept
        /// between calls.
        /// </summary>
        private void UpdatePartyMasterSet(string allIds)
        {
            PartyMaster_BLL PBLL = new PartyMaster_BLL();
            PBLL.UpdatePartyMasterSet(allIds);
        }

        private void UpdatePartyMasterResult(List<Push_ErrorList> objErrorList)
        {
            PartyMaster_BLL PBLL = new PartyMaster_BLL();
            PBLL.UpdatePartyMasterResult(objErrorList);
        }

        ////////---------------------------------------SALE----------------------------//////////////////////////
        private void Upload_Sales()
        {
            // Unlike the party step, a first table with no rows produces no "no record" line, only
            // this call line.
            UtilityFunction.WriteErrorLog("UPLOAD DATA SALES : CALLED");
            ds = new DataSet();
            Sales_BLL SalesBal = new Sales_BLL();
            ds = SalesBal.GetDataSaleslist();
            // ds.Tables[0] is read without checking the table count, so the sales fetch must
            // return at least one table.
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA SALES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                UploadSalesRecursive(ds);
            }
        }
        /// <summary>
        /// Takes the first RecordCount rows as a batch. If the last invoice in that batch continues
        /// into the rest of the table, all of that invoice's rows are moved out of the batch into
        /// the rest, unless they are the whole batch. An invoice is then split across API calls
        /// only when it has more rows than RecordCount. The method recurses on the rest, once per
        /// batch.
        /// </summary>
        private void UploadSalesRecursive(DataSet ds)
        {
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                // Takes rows from the front of the current table. Each recursive call gets a fresh
                // DataSet holding only what is left, instead of the page index used in the party
                // path. Every batch after the first is cut from rows sorted by InvoiceNo. The
                // first batch depends on the order the fetch returns.
                var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        // The key of the last row decides whether the batch edge cuts an invoice.
                        // Single quotes are doubled so the value can sit inside the quoted Select
                        // filters below, which turns A'1 into A''1.
                        String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["InvoiceNo"].ToString().Replace("'", "''");
                        // These are the rows after the first RecordCount, read from the same table
                        // as the batch. Batch and remainder together hold every row exactly once.
                        var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                        // With nothing left, this batch is the final one and goes out unchanged in
                        // the else branch, where the recursion stops.
                        if (remainingRows.Count() > 0)
                        {
                            DataTable remainder = remainingRows.CopyToDataTable();
                            // Example with RecordCount 5 and rows A,A,A,B,B followed by B,C. The
                            // last key is B, B appears in the rest and A appears in the batch, so
                            // both B rows move. The batch sends A,A,A, and the rest becomes
                            // B,C,B,B, which sorts to B,B,B,C for the next call. If the batch held
                            // five B rows, the second test would fail and nothing would move.
                            if (remainder.Select("InvoiceNo ='" + invoiceNo + "'").Length != 0 && dtnew.Select("InvoiceNo<>'" + invoiceNo + "'").Length != 0)
                            {
                                // Select returns the batch's own DataRow objects, so the removal
                                // below acts on dtnew itself.
                                DataRow[] lastDocumentRows = dtnew.Select("InvoiceNo='" + invoiceNo + "'");

                                // The loop walks the array returned by Select, which is a fixed
                                // snapshot. Removing rows from dtnew.Rows during the loop does not
                                // disturb it.
                                foreach (DataRow lastDocumentRow in lastDocumentRows)
                                {
                                    // ImportRow copies the row into remainder before it is removed from
                                    // dtnew. Swapping these two lines would lose the row.
                                    remainder.ImportRow(lastDocumentRow);
                                    dtnew.Rows.Remove(lastDocumentRow);
                                }
                            }
                            // The trimmed batch is uploaded before recursing, so batches go out in
                            // order. A batch whose upload fails is only logged, and the remainder
                            // is still processed.
                            dsnew.Tables.Add(dtnew);
                            UploadSaleData(dsnew);
                            ds = null;
                            ds = new DataSet();
                            // Select with "1=1" returns every row, ordered by InvoiceNo. This puts
                            // the moved rows next to the rows of the same invoice that were
                            // already in the remainder. The remainder is never empty here, so
                            // CopyToDataTable, which throws on an empty sequence, always has rows
                            // to copy.
                            ds.Tables.Add(remainder.Select("1=1", "InvoiceNo ASC").CopyToDataTable());
                            UploadSalesRecursive(ds);
                        }
                        else
                        {
                            dsnew.Tables.Add(dtnew);
                            UploadSaleData(dsnew);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Splits one batch by its Year and Month columns and makes one POST to api/UploadData/Sale
        /// per pair, so a batch spanning two months becomes two requests. The try wraps the whole
        /// loop. An exception in one group stops the groups after it in this batch, while groups
        /// already posted keep their updates.
        /// </summary>
        public void UploadSaleData(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // Field<int> throws on DBNull or on a column that is not int. A single row
                    // without Year or Month therefore makes the whole batch fail before anything
                    // is sent.
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // Copies the group's rows into a new table, so dropping the first column
                        // below does not remove it from ds.Tables[0], which later groups still
                        // filter. Year and Month are ints, so the filter needs no quoting.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();
                        String allIds = GetIds(dtnew);

                        // Rows with a zero Year or Month are never posted. The BLL gets only the
                        // pair, through the two-argument UpdateSaleResult, and the IDs built above
                        // are not passed on for this group.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdateSaleResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD DATA SALES * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);
                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });
                            var client = new HttpClient();
                            // Year and Month are appended after the array as quoted values, so the
                            // API receives them as JSON strings. Month has no leading zero, so the
                            // fourth month is sent as "4".
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";
                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            // Same header setup and blocking call as the party upload, against
                            // api/UploadData/Sale. A non-success status is not logged here and
                            // leads to no update.
                            HttpResponseMessage response = client.PostAsync("api/UploadData/Sale", str).Result;
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                if (objResult.Error.Trim() == "")
                                {
                                    // As with parties, every ID of the group is passed on first.
                                    // Rows the API rejects are then reported together with the
                                    // group's Year and Month.
                                    UpdateSaleSet(allIds);
                                    if (objResult.ErrorList.Count > 0)
                                    {
                                        UpdateSaleResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA SALES * ERROR * : END");
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA SALES ** SUCCESSFULLY ** : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD DATA SALES  * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA SALES NO NEW DATA : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA SALES * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Two overloads exist. This one carries the API's per-row errors, and the one below gets
        /// only Year and Month for groups with a zero Year or Month.
        /// </summary>
        private void UpdateSaleResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            Sales_BLL SBLL = new Sales_BLL();
            SBLL.UpdateSaleResult(objErrorList, year, month);
        }

        private void UpdateSaleResult(int year, int month)
        {
            Sales_BLL SBLL = new Sales_BLL();
            SBLL.UpdateSaleResult(year, month);
        }

        /// <summary>
        /// AllIds is the comma-joined string that GetIds built for one Year/Month group.
        /// </summary>
        private void UpdateSaleSet(string AllIds)
        {
            Sales_BLL SBLL = new Sales_BLL();
            SBLL.UpdateSaleSet(AllIds);
        }

        ///////////------------------------------PURCHASE\-----------------------------///////////////////////

        private void Upload_Purchase()
        {
            // Same flow as sales, with the purchase BLL calls and the api/UploadData/Purchase
            // endpoint.
            UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES : CALLED");
            ds = new DataSet();
            Purchase_BLL PurchaseBal = new Purchase_BLL();
            ds = PurchaseBal.GetDataPurchaselist();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload_PurchaseRecursive(ds);
            }
        }
        /// <summary>
        /// Keeps every InvoiceNo that fits in a batch within a single batch; see UploadSalesRecursive
        /// for the rule and an example.
        /// </summary>
        private void Upload_PurchaseRecursive(DataSet ds)
        {
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                // The batching here keeps in step with UploadSalesRecursive: it keys on InvoiceNo
                // and sorts the rest by it.
                var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        // Quote doubling keeps the key valid inside the Select filters that
                        // follow.
                        String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["InvoiceNo"].ToString().Replace("'", "''");
                        var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                        if (remainingRows.Count() > 0)
                        {
                            DataTable remainder = remainingRows.CopyToDataTable();
                            if (remainder.Select("InvoiceNo ='" + invoiceNo + "'").Length != 0 && dtnew.Select("InvoiceNo<>'" + invoiceNo + "'").Length != 0)
                            {
                                DataRow[] lastDocumentRows = dtnew.Select("InvoiceNo='" + invoiceNo + "'");

                                // Iterates a snapshot array from Select, so removing from
                                // dtnew.Rows inside the loop is allowed.
                                foreach (DataRow lastDocumentRow in lastDocumentRows)
                                {
                                    remainder.ImportRow(lastDocumentRow);
                                    dtnew.Rows.Remove(lastDocumentRow);
                                }
                            }
                            dsnew.Tables.Add(dtnew);
                            UploadPurchaseData(dsnew);
                            ds = null;
                            ds = new DataSet();
                            // The sorted remainder is never empty here, because this branch runs
                            // only when rows remained.
                            ds.Tables.Add(remainder.Select("1=1", "InvoiceNo ASC").CopyToDataTable());
                            Upload_PurchaseRecursive(ds);
                        }
                        else
                        {
                            dsnew.Tables.Add(dtnew);
                            UploadPurchaseData(dsnew);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Posts each Year/Month group of a batch separately. It logs more than the sales version:
        /// the status of every response, the marking step and the error count.
        /// </summary>
        public void UploadPurchaseData(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // A copy per group keeps ds.Tables[0] intact for the next group's filter.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();

                        String allIds = GetIds(dtnew);
                        // A zero Year or Month skips the POST, and only the two-argument
                        // UpdatePurchaseResult is called.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdatePurchaseResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);

                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });
                            var client = new HttpClient();
                            // Year and Month travel as JSON strings after the array, as in the
                            // sales body.
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";

                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            HttpResponseMessage response = client.PostAsync("api/UploadData/Purchase", str).Result;
                            // Logged for every response, success or not. A non-success status is
                            // therefore visible in the log even though nothing else is done for
                            // it.
                            UtilityFunction.WriteErrorLog("Purchase Api Response" + response.IsSuccessStatusCode.ToString());
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                // Only an empty Error text counts as accepted.
                                if (objResult.Error.Trim() == "")
                                {
                                    UtilityFunction.WriteErrorLog("Purchase Api Update Purchase Data Set To 1");
                                    // Marks every ID of the group, including rows reported in
                                    // ErrorList.
                                    UpdatePurchaseSet(allIds);
                                    if (objResult.ErrorList.Count > 0)
                                    {

                                        UtilityFunction.WriteErrorLog("Purchase Api Error count " + objResult.ErrorList.Count);
                                        // Per-row errors are recorded against this group's Year
                                        // and Month.
                                        UpdatePurchaseResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES * ERROR * : END Count:: " + objResult.ErrorList.Count);
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES * SUCCESSFULLY * : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES  * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES NO NEW DATA : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA PURCHASES * ERROR * : END" + ex.Message);
            }
        }

        /// <summary>
        /// Overload that carries per-row errors. The one below serves groups with a zero Year or
        /// Month.
        /// </summary>
        private void UpdatePurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            Purchase_BLL PBLL = new Purchase_BLL();
            PBLL.UpdatePurchaseResult(objErrorList, year, month);
        }

        private void UpdatePurchaseResult(int year, int month)
        {
            Purchase_BLL PBLL = new Purchase_BLL();
            PBLL.UpdatePurchaseResult(year, month);
        }

        private void UpdatePurchaseSet(string AllIds)
        {
            Purchase_BLL PBLL = new Purchase_BLL();
            PBLL.UpdatePurchaseSet(AllIds);
        }

        private void Upload_DrCrNoteSales()
        {
            // Fetches pending debit and credit notes for sales. Documents are keyed by NoteNum
            // instead of InvoiceNo from here through the purchase note step.
            UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES : CALLED");
            ds = new DataSet();
            DrCrNote_BLL DrCrBal = new DrCrNote_BLL();
            ds = DrCrBal.GetDataDrCrlist();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload_DrCrNoteSalesRecursive(ds);
            }
        }

        /// <summary>
        /// The same document-preserving split as sales, using NoteNum. All rows of one note go in
        /// the same batch, unless it has more rows than a batch holds.
        /// </summary>
        private void Upload_DrCrNoteSalesRecursive(DataSet ds)
        {
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                // Same batching from the front of the table as sales, taking at most RecordCount
                // rows.
                var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        // The variable is named invoiceNo but holds the NoteNum of the batch's
                        // last row, with quotes doubled for the filters.
                        String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["NoteNum"].ToString().Replace("'", "''");
                        var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                        if (remainingRows.Count() > 0)
                        {
                            DataTable remainder = remainingRows.CopyToDataTable();
                            // Moves the last note's rows to the remainder only if that note
                            // continues there and the batch holds at least one other note.
                            if (remainder.Select("NoteNum ='" + invoiceNo + "'").Length != 0 && dtnew.Select("NoteNum<>'" + invoiceNo + "'").Length != 0)
                            {
                                DataRow[] lastDocumentRows = dtnew.Select("NoteNum='" + invoiceNo + "'");

                                foreach (DataRow lastDocumentRow in lastDocumentRows)
                                {
                                    remainder.ImportRow(lastDocumentRow);
                                    dtnew.Rows.Remove(lastDocumentRow);
                                }
                            }
                            dsnew.Tables.Add(dtnew);
                            UploadDrCrNoteSale(dsnew);
                            ds = null;
                            ds = new DataSet();
                            // The remainder is sorted by NoteNum so the moved rows join the rest
                            // of their note for the next batch.
                            ds.Tables.Add(remainder.Select("1=1", "NoteNum ASC").CopyToDataTable());
                            Upload_DrCrNoteSalesRecursive(ds);
                        }
                        else
                        {
                            dsnew.Tables.Add(dtnew);
                            UploadDrCrNoteSale(dsnew);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Posts each Year/Month group of a note batch to api/UploadData/Crdrnote, one request per
        /// group.
        /// </summary>
        public void UploadDrCrNoteSale(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // The per-group copy keeps the source table's first column for the groups
                        // that follow.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();
                        String allIds = GetIds(dtnew);

                        // A zero Year or Month means no POST, only the two-argument
                        // UpdateDrCrNoteResult.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdateDrCrNoteResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES  * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);

                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });

                            var client = new HttpClient();
                            // Body shape matches sales: the row array, then Year and Month as JSON
                            // strings.
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";
                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            HttpResponseMessage response = client.PostAsync("api/UploadData/Crdrnote", str).Result;
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                if (objResult.Error.Trim() == "")
                                {
                                    // Every ID of the group is marked before any per-row errors
                                    // are reported.
                                    UpdateDrCrNoteSet(allIds);

                                    if (objResult.ErrorList.Count > 0)
                                    {
                                        UpdateDrCrNoteResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES * ERROR * : END");
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES ** SUCCESSFULLY ** : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE SALE  * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES NO NEW DATA : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE SALES * ERROR * : END" + ex.Message);
            }
        }
        /// <summary>
        /// Overload that carries per-row errors. The one below handles groups with a zero Year or
        /// Month.
        /// </summary>
        private void UpdateDrCrNoteResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            DrCrNote_BLL DBLL = new DrCrNote_BLL();
            DBLL.UpdateDrCrNoteResult(objErrorList, year, month);
        }

        private void UpdateDrCrNoteResult(int year, int month)
        {
            DrCrNote_BLL DBLL = new DrCrNote_BLL();
            DBLL.UpdateDrCrNoteResult(year, month);
        }

        private void UpdateDrCrNoteSet(string AllIds)
        {
            DrCrNote_BLL DBLL = new DrCrNote_BLL();
            DBLL.UpdateDrCrNoteSet(AllIds);
        }

        private void Upload_DrCrNotePurchase()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES : CALLED");
            ds = new DataSet();
            DrCrNotePurchase_BLL DrCrPurBal = new DrCrNotePurchase_BLL();
            ds = DrCrPurBal.GetDataDrCrPurchaselist();
            // The count is logged before the emptiness test, so a run with nothing to send logs a
            // count of 0 here. The sales note step logs its count only when rows exist.
            UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE PURCHASES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                Upload_DrCrNotePurchaseRecursive(ds);
            }
        }

        /// <summary>
        /// Keeps each NoteNum that fits in a batch in one batch; the rule is the same as
        /// UploadSalesRecursive.
        /// </summary>
        private void Upload_DrCrNotePurchaseRecursive(DataSet ds)
        {
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        // Key for keeping a purchase note in one batch is NoteNum, quote-doubled
                        // for the filters.
                        String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["NoteNum"].ToString().Replace("'", "''");
                        var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                        if (remainingRows.Count() > 0)
                        {
                            DataTable remainder = remainingRows.CopyToDataTable();
                            // Moves the last note's rows only when that note continues into the
                            // rest and the batch also holds another note.
                            if (remainder.Select("NoteNum ='" + invoiceNo + "'").Length != 0 && dtnew.Select("NoteNum<>'" + invoiceNo + "'").Length != 0)
                            {
                                DataRow[] lastDocumentRows = dtnew.Select("NoteNum='" + invoiceNo + "'");

                                foreach (DataRow lastDocumentRow in lastDocumentRows)
                                {
                                    remainder.ImportRow(lastDocumentRow);
                                    dtnew.Rows.Remove(lastDocumentRow);
                                }
                            }
                            dsnew.Tables.Add(dtnew);
                            UploadDrCrNotePurchase(dsnew);
                            ds = null;
                            ds = new DataSet();
                            // The non-empty remainder is sorted by NoteNum before the next call.
                            ds.Tables.Add(remainder.Select("1=1", "NoteNum ASC").CopyToDataTable());
                            Upload_DrCrNotePurchaseRecursive(ds);
                        }
                        else
                        {
                            dsnew.Tables.Add(dtnew);
                            UploadDrCrNotePurchase(dsnew);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Posts each Year/Month group of a purchase note batch to api/UploadData/CrdrnotePurchase.
        /// </summary>
        public void UploadDrCrNotePurchase(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // The copy per group keeps the shared table unchanged for later filters.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();
                        String allIds = GetIds(dtnew);

                        // Groups with a zero Year or Month are not posted, only reported by Year
                        // and Month.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdateDrCrNotePurchaseResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD DATA DEBIT CREDIT NOTE PURCHASES  * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);

                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });
                            var client = new HttpClient();
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";
                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            HttpResponseMessage response = client.PostAsync("api/UploadData/CrdrnotePurchase", str).Result;
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                if (objResult.Error.Trim() == "")
                                {
                                    // IDs of the whole group are marked first, then any rejected
                                    // rows are reported.
                                    UpdateDrCrNotePurchaseSet(allIds);
                                    if (objResult.ErrorList.Count > 0)
                                    {
                                        UpdateDrCrNotePurchaseResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES * ERROR * : END");
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES ** SUCCESSFULLY ** : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES  * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES NO NEW DATA : END ");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DEBIT CREDIT NOTE PURCHASES * ERROR * : END " + ex.Message);
            }
        }

        /// <summary>
        /// Overload with per-row errors. The next one takes only Year and Month.
        /// </summary>
        private void UpdateDrCrNotePurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            DrCrNotePurchase_BLL DBLL = new DrCrNotePurchase_BLL();
            DBLL.UpdateDrCrNotePurchaseResult(objErrorList, year, month);
        }

        private void UpdateDrCrNotePurchaseResult(int year, int month)
        {
            DrCrNotePurchase_BLL DBLL = new DrCrNotePurchase_BLL();
            DBLL.UpdateDrCrNotePurchaseResult(year, month);
        }

        private void UpdateDrCrNotePurchaseSet(string AllIds)
        {
            DrCrNotePurchase_BLL DBLL = new DrCrNotePurchase_BLL();
            DBLL.UpdateDrCrNotePurchaseSet(AllIds);
        }

        private void Upload_AdvanceTax()
        {
            UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES : CALLED");
            ds = new DataSet();
            AdvanceTax_BLL AdvanceBal = new AdvanceTax_BLL();
            // Advance tax rows are keyed by DocumentNo in the batching below.
            ds = AdvanceBal.GetDataAdvanceTaxlist();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA ADVANCE TAX SALES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload_AdvanceTaxRecursive(ds);
            }
        }

        /// <summary>
        /// Unlike the other batching methods, this one has no check at its head. Its callers only
        /// pass a table with rows: Upload_AdvanceTax tests the count, and the recursive call passes
        /// a remainder that is non-empty.
        /// </summary>
        private void Upload_AdvanceTaxRecursive(DataSet ds)
        {
            DataSet dsnew = new DataSet();
            var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
            if (rows.Count() > 0)
            {
                DataTable dtnew = rows.CopyToDataTable();
                if (dtnew != null && dtnew.Rows.Count > 0)
                {
                    // DocumentNo of the batch's last row, quote-doubled so it fits inside the
                    // Select filters.
                    String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["DocumentNo"].ToString().Replace("'", "''");
                    var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                    if (remainingRows.Count() > 0)
                    {
                        DataTable remainder = remainingRows.CopyToDataTable();
                        // Moves that document's rows out only when it continues in the rest and is
                        // not the only document in the batch.
                        if (remainder.Select("DocumentNo ='" + invoiceNo + "'").Length != 0 && dtnew.Select("DocumentNo<>'" + invoiceNo + "'").Length != 0)
                        {
                            DataRow[] lastDocumentRows = dtnew.Select("DocumentNo='" + invoiceNo + "'");

                            foreach (DataRow lastDocumentRow in lastDocumentRows)
                            {
                                remainder.ImportRow(lastDocumentRow);
                                dtnew.Rows.Remove(lastDocumentRow);
                            }
                        }
                        dsnew.Tables.Add(dtnew);
                        UploadAdvanceTaxSale(dsnew);
                        ds = null;
                        ds = new DataSet();
                        // The remainder is sorted by DocumentNo so the moved rows sit beside the
                        // rest of their document.
                        ds.Tables.Add(remainder.Select("1=1", "DocumentNo ASC").CopyToDataTable());
                        Upload_AdvanceTaxRecursive(ds);
                    }
                    else
                    {
                        dsnew.Tables.Add(dtnew);
                        UploadAdvanceTaxSale(dsnew);
                    }
                }
            }
        }
        /// <summary>
        /// Posts each Year/Month group of an advance tax batch to api/UploadData/AdvanceTax.
        /// </summary>
        public void UploadAdvanceTaxSale(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // Copying per group keeps the first column in ds.Tables[0] for later
                        // groups.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();
                        String allIds = GetIds(dtnew);

                        // A zero Year or Month skips the POST and calls only the two-argument
                        // UpdateAdvanceTaxResult.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdateAdvanceTaxResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES   * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);
                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });
                            var client = new HttpClient();
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";
                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            HttpResponseMessage response = client.PostAsync("api/UploadData/AdvanceTax", str).Result;
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                if (objResult.Error.Trim() == "")
                                {
                                    // Marks every ID of the group, then reports rejected rows with
                                    // Year and Month.
                                    UpdateAdvanceTaxSet(allIds);
                                    if (objResult.ErrorList.Count > 0)
                                    {
                                        UpdateAdvanceTaxResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES * ERROR * : END");
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES ** SUCCESSFULLY ** : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX SALES * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES O NEW DATA : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX SALES * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Overload with per-row errors. The one below serves groups with a zero Year or Month.
        /// </summary>
        private void UpdateAdvanceTaxResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            AdvanceTax_BLL ABLL = new AdvanceTax_BLL();
            ABLL.UpdateAdvanceTaxResult(objErrorList, year, month);
        }

        private void UpdateAdvanceTaxResult(int year, int month)
        {
            AdvanceTax_BLL ABLL = new AdvanceTax_BLL();
            ABLL.UpdateAdvanceTaxResult(year, month);
        }

        private void UpdateAdvanceTaxSet(string AllIds)
        {
            AdvanceTax_BLL ABLL = new AdvanceTax_BLL();
            ABLL.UpdateAdvanceTaxSet(AllIds);
        }

        private void Upload_AdvanceTaxPurchase()
        {
            UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES : CALLED");
            ds = new DataSet();
            AdvanceTaxPurchase_BLL AdvancePurBal = new AdvanceTaxPurchase_BLL();
            ds = AdvancePurBal.GetDataAdvanceTaxPurchaselist();
            // Logs the count before the emptiness test, like the purchase note step, so a run with
            // no rows logs 0.
            UtilityFunction.WriteErrorLog("UPLOAD DATA ADVACE TAX PURCHASES TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                Upload_AdvanceTaxPurchaseRecursive(ds);
            }
        }

        /// <summary>
        /// Keeps each DocumentNo that fits in a batch in one batch; the rule is the same as
        /// UploadSalesRecursive.
        /// </summary>
        private void Upload_AdvanceTaxPurchaseRecursive(DataSet ds)
        {
            // Same DocumentNo batching as the sales advance tax method, with a guard at its head.
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                DataSet dsnew = new DataSet();
                var rows = ds.Tables[0].AsEnumerable().Take(RecordCount);
                if (rows.Count() > 0)
                {
                    DataTable dtnew = rows.CopyToDataTable();
                    if (dtnew != null && dtnew.Rows.Count > 0)
                    {
                        // DocumentNo of the last row in the batch, with quotes doubled.
                        String invoiceNo = dtnew.Rows[dtnew.Rows.Count - 1]["DocumentNo"].ToString().Replace("'", "''");
                        var remainingRows = ds.Tables[0].Rows.Cast<DataRow>().Skip(RecordCount);
                        if (remainingRows.Count() > 0)
                        {
                            DataTable remainder = remainingRows.CopyToDataTable();
                            if (remainder.Select("DocumentNo ='" + invoiceNo + "'").Length != 0 && dtnew.Select("DocumentNo<>'" + invoiceNo + "'").Length != 0)
                            {
                                DataRow[] lastDocumentRows = dtnew.Select("DocumentNo='" + invoiceNo + "'");

                                foreach (DataRow lastDocumentRow in lastDocumentRows)
                                {
                                    remainder.ImportRow(lastDocumentRow);
                                    dtnew.Rows.Remove(lastDocumentRow);
                                }
                            }
                            dsnew.Tables.Add(dtnew);
                            UploadAdvanceTaxPurchase(dsnew);
                            ds = null;
                            ds = new DataSet();
                            // The non-empty remainder is sorted by DocumentNo before recursing.
                            ds.Tables.Add(remainder.Select("1=1", "DocumentNo ASC").CopyToDataTable());
                            Upload_AdvanceTaxPurchaseRecursive(ds);
                        }
                        else
                        {
                            dsnew.Tables.Add(dtnew);
                            UploadAdvanceTaxPurchase(dsnew);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Posts each Year/Month group of a batch to api/UploadData/AdvanceTaxPurchase.
        /// </summary>
        public void UploadAdvanceTaxPurchase(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var groups = ds.Tables[0]
                  .AsEnumerable()
                  .GroupBy(r => new { Year = r.Field<int>("Year"), Month = r.Field<int>("Month") })
                  .ToList();
                    string json = string.Empty;
                    foreach (var grp in groups)
                    {
                        int _Year = grp.Key.Year;
                        int _Month = grp.Key.Month;
                        // The per-group copy leaves the shared table whole for the next group's
                        // filter.
                        DataTable dtnew = ds.Tables[0].Select("Year=" + _Year + " AND Month=" + _Month + "").CopyToDataTable();
                        String allIds = GetIds(dtnew);

                        // Zero Year or Month groups are reported by pair only and never posted.
                        if (_Year == 0 || _Month == 0)
                        {
                            UpdateAdvanceTaxPurchaseResult(_Year, _Month);
                            UtilityFunction.WriteErrorLog("UPLOAD ADVANCE TAX PURCHASES   * SUCCESSFULLY * : END");
                        }
                        else
                        {
                            //remove ID column from table
                            dtnew.Columns.RemoveAt(0);
                            json = JsonConvert.SerializeObject(dtnew, new JsonSerializerSettings
                            {
                                NullValueHandling = NullValueHandling.Ignore
                            });
                            var client = new HttpClient();
                            String value = "{\"Push_Data_List\":" + json + ",\"Year\":\"" + _Year + "\", \"Month\": \"" + _Month + "\"}";
                            client.BaseAddress = new Uri(GetBaseAddress());
                            client.DefaultRequestHeaders.Accept.Clear();
                            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                            client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Authorization", GetAuthorization());

                            var str = new StringContent(value, System.Text.Encoding.UTF8, "application/json");
                            HttpResponseMessage response = client.PostAsync("api/UploadData/AdvanceTaxPurchase", str).Result;
                            if (response.IsSuccessStatusCode)
                            {
                                Task<object> readTask = response.Content.ReadAsAsync(typeof(string));
                                Result objResult = JsonConvert.DeserializeObject<Result>(readTask.Result.ToString());
                                if (objResult.Error.Trim() == "")
                                {
                                    // Marks every ID of the group before reporting rejected rows.
                                    UpdateAdvanceTaxPurchaseSet(allIds);
                                    if (objResult.ErrorList.Count > 0)
                                    {
                                        UpdateAdvanceTaxPurchaseResult(objResult.ErrorList, _Year, _Month);
                                        UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES * ERROR * : END");
                                    }
                                    else
                                    {
                                        UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES ** SUCCESSFULLY ** : END");
                                    }
                                }
                                else
                                {
                                    UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES * ERROR * : Api Calling");
                                }
                            }
                        }
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES NO NEW DATA : END");
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD ADVACE TAX PURCHASES * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Overload with per-row errors. The next one takes only Year and Month.
        /// </summary>
        private void UpdateAdvanceTaxPurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            AdvanceTaxPurchase_BLL ABLL = new AdvanceTaxPurchase_BLL();
            ABLL.UpdateAdvanceTaxPurchaseResult(objErrorList, year, month);
        }

        private void UpdateAdvanceTaxPurchaseResult(int year, int month)
        {
            AdvanceTaxPurchase_BLL ABLL = new AdvanceTaxPurchase_BLL();
            ABLL.UpdateAdvanceTaxPurchaseResult(year, month);
        }

        private void UpdateAdvanceTaxPurchaseSet(string AllIds)
        {
            AdvanceTaxPurchase_BLL ABLL = new AdvanceTaxPurchase_BLL();
            ABLL.UpdateAdvanceTaxPurchaseSet(AllIds);
        }

        /// <summary>
        /// Joins the ID column of every row with commas. Rows 5, 9 and 12 give "5,9,12,", then
        /// "5,9,12,@", and the Replace of ",@" leaves "5,9,12". An empty table would give "@", but
        /// every caller passes at least one row, since party pages are non-empty and each
        /// Year/Month group has a row.
        /// </summary>
        private string GetIds(DataTable dt)
        {
            string strIds = string.Empty;
            foreach (DataRow dr in dt.Rows)
            {
                // ToString on a DBNull ID gives an empty string, so such a row adds an empty entry
                // between two commas.
                strIds = strIds + dr["ID"].ToString() + ",";
            }
            strIds = strIds + "@";
            strIds = strIds.Replace(",@", "");

            return strIds;
        }

        /// <summary>
        /// Reloads the config file on every call, so each POST uses the value in the file at that
        /// moment. A missing file or BaseAddress node returns an empty string. There is no try
        /// here, so a malformed file throws into the upload method's catch and that group or page
        /// is logged as failed.
        /// </summary>
        private string GetBaseAddress()
        {
            string BaseAddress = string.Empty;
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                System.Xml.XmlDocument xmlSettingdoc = new System.Xml.XmlDocument();
                xmlSettingdoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                System.Xml.XmlNode nodeTemp = xmlSettingdoc.SelectSingleNode("ServerConfig/BaseAddress");
                if (nodeTemp != null)
                {
                    BaseAddress = UtilityFunction.DBNullToStr(nodeTemp.InnerText);
                }
            }
            return BaseAddress;
        }


        /// <summary>
        /// Read the same way as the base address, from ServerConfig/Authorization, once per
        /// request. A malformed file throws into the caller's catch, unlike in the two config
        /// readers below, which swallow errors.
        /// </summary>
        private string GetAuthorization()
        {
            string Authorization = string.Empty;
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                System.Xml.XmlDocument xmlSettingdoc = new System.Xml.XmlDocument();
                xmlSettingdoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                System.Xml.XmlNode nodeTemp = xmlSettingdoc.SelectSingleNode("ServerConfig/Authorization");
                if (nodeTemp != null)
                {
                    Authorization = UtilityFunction.DBNullToStr(nodeTemp.InnerText);
                }
            }
            return Authorization;
        }

        /// <summary>
        /// Reads the config file and sets the database type accordingly.
        /// </summary>
        private void SetDataBaseType()
        {
            UtilityFunction.WriteErrorLog("SetDataBaseType Called : ");

            String databaseType = string.Empty;
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                // An unreadable or malformed file is swallowed with no log line, and the database
                // type stays as it was.
                try
                {
                    System.Xml.XmlDocument xmlSettingdoc = new System.Xml.XmlDocument();
                    xmlSettingdoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    System.Xml.XmlNode nodeTemp = xmlSettingdoc.SelectSingleNode("ServerConfig/DatabaseType");
                    if (nodeTemp != null)
                    {
                        databaseType = nodeTemp.InnerText;
                    }
                    UtilityFunction.WriteErrorLog("DatabaseType : " + databaseType);

                    // Only the values 1, 2 and 4 change the BaseDALC type. Any other text, an
                    // empty node or a missing file leaves whatever type was already set.
                    if (databaseType == "1")//SqlServer
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.SQLServer);
                    }
                    else if (databaseType == "2")//MySqlServer
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.MySQLServer);
                    }
                    else if (databaseType == "4")//OracleServer
                    {
                        BaseDALC.SetDBType(BaseDALC.DatabaseType.MySQLServer);
                    }
                }
                catch (Exception)
                {
                }
            }
        }


        /// <summary>
        /// Overwrites RecordCount only when the node holds text that Convert.ToInt32 accepts, and
        /// surrounding spaces are allowed. Text such as "2k", or a value beyond the int range,
        /// throws and is swallowed, which keeps the previous value. The return value just echoes
        /// the field.
        /// </summary>
        private int GetNoOfRecord()
        {
            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml"))
            {
                try
                {
                    System.Xml.XmlDocument xmlSettingdoc = new System.Xml.XmlDocument();
                    xmlSettingdoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/setting/ConfigFile.xml");
                    System.Xml.XmlNode nodeTemp = xmlSettingdoc.SelectSingleNode("ServerConfig/RecordCount");
                    // An empty node is skipped before conversion, so it keeps the default instead
                    // of throwing.
                    if (nodeTemp != null && nodeTemp.InnerText != "")
                    {
                        RecordCount = Convert.ToInt32(nodeTemp.InnerText);
                    }
                }
                catch (Exception)
                {

                }
            }
            return RecordCount;
        }

    }
}
