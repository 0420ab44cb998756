using System;
using System.Data;
using System.IO;
using System.Linq;
using GSTBLL;
using Holder = BrasatiaException.BrasatiaException;

namespace GSTBLL.Example
{
    /// <summary>
    /// A desktop client's jobs through 006's business classes and the server, one method a step, for a month
    /// of 2017 of assessee 1, premise 2. Saving records rests on the hidden strings (README), so the rows are
    /// put in directly (Rows); they are read back, checked and deleted through the classes of their register.
    /// </summary>
    public class Client : MarshalByRefObject
    {
        public const int Year = 2017, Assessee = 1, Premise = 2;

        #region the server and the seats

        /// <summary>Registers the client channel and the server's object (port file Config\ServerPort.xml), then asks whether the server answers.</summary>
        public bool Connect(string server)
        {
            var registration = new ApplicationRegistration_BLL();
            return registration.RegisterChanel() && registration.ActivateServer(server) && registration.IsConnectedToServer();
        }

        /// <summary>Asks for a seat: "" when the desk has one, else the server's refusal.</summary>
        public string TakeSeat(string desk)
        {
            var registration = new ApplicationRegistration_BLL();
            return registration.AddClient(desk) ? "" : registration.webex.Error_Message.ToString();
        }

        public bool HasSeat(string desk) => new ApplicationRegistration_BLL().CheckValidClient(desk);
        public bool LeaveSeat(string desk) => new ApplicationRegistration_BLL().RemoveClient(desk);
        public string[] Seats() => new ApplicationRegistration_BLL().GetClientList().Cast<object>().Select(Convert.ToString).ToArray();

        /// <summary>
        /// The start-up checks that run here: an assessee, a premise, a premise for the auditor's edition. The
        /// database checks, creation and repair rest on the hidden strings (README) and are not called.
        /// </summary>
        public bool[] StartupChecks()
        {
            var application = new GSTApplicatationClass();
            return new[] { application.CheckAssesseeExist(), application.CheckPremiseExist(), application.CheckPremiseForAuditorVersion() };
        }

        #endregion

        #region masters: parties (the other masters' tables are not in the tree, README)

        /// <summary>The entity save of a party (the vendor masters): "False: Rolled Back, No Entry." here.</summary>
        public string SavePartyAsEntity(string code, string name)
        {
            Holder ex;
            var parties = new PartyMaster_BLL();
            parties.DataGST_PartyMaster.VendorCode = code;
            parties.DataGST_PartyMaster.VendorName = name;
            parties.AddGST_PartyMaster();
            parties.AddPartyMasterRecord();
            return parties.InsertParty(out ex) + ": " + ex.Message;
        }

        public long PartyId(string code)
        {
            Holder ex;
            return Ids(new PartyMaster_BLL().CheckPartyExist(code, out ex)).FirstOrDefault();
        }

        public string[] Parties()
        {
            Holder ex;
            return Column(new PartyMaster_BLL().GetDataPartylist(Assessee, Premise, out ex), "DealerName");
        }

        public string PartyName(long id)
        {
            Holder ex;
            return Column(new PartyMaster_BLL().GetDataParty_ById((int)id, out ex), "DealerName").FirstOrDefault();
        }

        public bool DeleteParties()
        {
            Holder ex;
            return new PartyMaster_BLL().DeletePartyMaster(Assessee, Premise, out ex);
        }

        #endregion

        #region GSTR-1: sales, their notes, advance tax

        /// <summary>The month's sale invoices by id, as the GSTR-1 dashboard reads them.</summary>
        public long[] SaleIds(int month)
        {
            Holder ex;
            return Ids(new Computation_BLL().GetGSTR1DataForDashboard(Year, month, Assessee, Premise, out ex), "gst_SaleRegisterMaster");
        }

        /// <summary>An invoice's number, as the server reads the invoice by id.</summary>
        public string SaleInvoice(long id)
        {
            var ex = new Holder();
            return Column(new Computation_BLL().GetInvoiceData(id, ref ex), "InvoiceNo", "gst_SaleRegisterMaster").FirstOrDefault();
        }

        public string[] Notes(int month)
        {
            var ex = new Holder();
            return Column(new GST_DebitCreditNoteRegister_BLL().GetDrCrList(Assessee, Premise, Year, month, ref ex), "NoteNum");
        }

        public long[] NoteIds(int month)
        {
            var ex = new Holder();
            return Ids(new GST_DebitCreditNoteRegister_BLL().GetDrCrList(Assessee, Premise, Year, month, ref ex));
        }

        public bool DeleteNote(long id)
        {
            Holder ex;
            return new GST_DebitCreditNoteRegister_BLL().DeleteNoteById(id, out ex);
        }

        public string[] Advances(int month)
        {
            var ex = new Holder();
            return Column(new GST_AdvanceTaxImp_BLL().GetAdvanceList(Assessee, Premise, Year, month, ref ex), "DocumentNo");
        }

        public long[] AdvanceIds(int month)
        {
            var ex = new Holder();
            return Ids(new GST_AdvanceTaxImp_BLL().GetAdvanceList(Assessee, Premise, Year, month, ref ex));
        }

        /// <summary>Deletes a sale invoice through the server's object (no 006 class sends this delete).</summary>
        public bool DeleteSale(long id)
        {
            var ex = new Holder();
            return Server.SaleRegisterMaster_DALC_DeleteSaleByInvoiceId(id, ref ex);
        }

        public bool DeleteAdvance(long id)
        {
            Holder ex;
            return new GST_AdvanceTaxImp_BLL().DeleteAdvanceTaxRegisterById(id, out ex);
        }

        #endregion

        #region GSTR-2: purchases, their notes, TDS credit

        /// <summary>The month's purchase invoices' numbers, as the GSTR-2 dashboard reads them.</summary>
        public string[] Purchases(int month)
        {
            Holder ex;
            return Column(new Computation_BLL().GetGSTR2DataForDashboard(Year, month, Assessee, Premise, out ex), "InvoiceNo", "gst_2purchaseregistermaster");
        }

        public string[] PurchaseNotes(int month)
        {
            var ex = new Holder();
            return Column(new GSTR2_DebitCreditNoteRegister_BLL().GetDrCrList(Assessee, Premise, Year, month, ref ex), "NoteNum");
        }

        public long[] PurchaseNoteIds(int month)
        {
            var ex = new Holder();
            return Ids(new GSTR2_DebitCreditNoteRegister_BLL().GetDrCrList(Assessee, Premise, Year, month, ref ex));
        }

        public bool DeletePurchaseNote(long id)
        {
            Holder ex;
            return new GSTR2_DebitCreditNoteRegister_BLL().DeleteNoteById(id, out ex);
        }

        public string[] Tds(int month)
        {
            var ex = new Holder();
            return Column(new GST_TdsDetails_BLL().GetTDSDetailsList(Assessee, Premise, Year, month, ref ex), "Contract_No");
        }

        #endregion

        #region challans

        public string[] Challans(int month)
        {
            var ex = new Holder();
            return Column(new GST_Challan_BLL().GetChallanList(Assessee, Premise, Year, month, ref ex), "ChallanNo");
        }

        /// <summary>A challan's heads and amounts paid, as the challan read by id gives them.</summary>
        public string[] ChallanHeads(long id)
        {
            var ex = new Holder();
            DataSet challan = new GST_Challan_BLL().GetChallanData(id, ref ex);
            return Column(challan, "Head", "GST_ChallanDetails").Zip(Column(challan, "TaxAmountPaid", "GST_ChallanDetails"), (head, paid) => head + " " + paid).ToArray();
        }

        public long[] ChallanIds(int month)
        {
            var ex = new Holder();
            return Ids(new GST_Challan_BLL().GetChallanList(Assessee, Premise, Year, month, ref ex));
        }

        #endregion

        #region computation, dashboard, returns

        /// <summary>The month's computation: "table: invoice numbers" of its sale and purchase registers.</summary>
        public string[] Computation(int month)
        {
            Holder ex;
            DataSet computation = new Computation_BLL().GetDataComputation(Year, month, Assessee, Premise, out ex);
            return new[] { "gst_SaleRegisterMaster", "gst_2purchaseregistermaster" }
                .Select(table => table + ": " + string.Join(", ", Column(computation, "InvoiceNo", table))).ToArray();
        }

        /// <summary>Which registers hold entries for the month: sales, purchases (GSTR-2).</summary>
        public bool[] RecordsOf(int month)
        {
            Holder ex;
            GSTEntity.GST_CheckRecord records = new Computation_BLL().IfRecordExist(Assessee, Premise, month, Year, out ex);
            return new[] { records.SaleRegister, records.PurchaseRegister2 };
        }

        /// <summary>The GSTR-1 return's items (HSN and taxable value).</summary>
        public string[] Gstr1Items(int month)
        {
            Holder ex;
            DataSet gstr1 = new GSTR1Return_BLL().GetDataGSTR1Return(Year, month, Assessee, Premise, out ex);
            return Column(gstr1, "HSNCode", "gst_itemwisesaleregister").Zip(Column(gstr1, "ItemTaxableAmount", "gst_itemwisesaleregister"), (hsn, value) => hsn + " " + value).ToArray();
        }

        /// <summary>The taxable values of the month's sale lines in its computation and in its HSN summary (the latter
        /// through the server's object: no 006 class reads it).</summary>
        public string[] SaleLines(int month)
        {
            Holder ex;
            var summary = new Holder();
            return new[]
            {
                Column(new Computation_BLL().GetDataComputation(Year, month, Assessee, Premise, out ex), "ItemTaxableAmount", "gst_itemwisesaleregister"),
                Column(Server.GST_Returns_DALC_GetGSTR1Summary(Assessee, Premise, Year, month, ref summary), "TaxableValue", "FetchGSTR1HSNSummary")
            }.Select(values => string.Join(", ", values)).ToArray();
        }

        /// <summary>The month's purchases in the GSTR-2 and in the GSTR-2A print data.</summary>
        public string[] PrintedPurchases(int month)
        {
            Holder ex;
            return new[] { new Print_GSTR2Report_BLL().GetData_GSTR2(Year, month, "27", out ex), new Print_GSTR2AReport_BLL().GetData_GSTR1(Year, month, "27", out ex) }
                .Select(print => string.Join(", ", Column(print, "InvoiceNo", "_INV_COUNT"))).ToArray();
        }

        /// <summary>The GSTR-2 return's invoices.</summary>
        public string[] Gstr2Invoices(int month)
        {
            Holder ex;
            return Column(new GSTR2Return_BLL().GetDataGSTR2Return(Year, month, Assessee, Premise, out ex), "InvoiceNo", "gst_2purchaseregistermaster");
        }

        #endregion

        #region live update

        public decimal ServerVersion() => new LocalUpdate_BLL().Get_ServerVersion();

        /// <summary>The server's version file, as the client fetches it.</summary>
        public string ServerConfig()
        {
            byte[] config = new LocalUpdate_BLL().Get_ServerConfigXML();
            return config == null ? null : System.Text.Encoding.UTF8.GetString(config);
        }

        /// <summary>Sends the client's local update (its module archives and Brasatia_GSTServerConfig.XML) to the server's fresh TempUpdate.</summary>
        public bool UploadLocalUpdate()
        {
            var update = new LocalUpdate_BLL();
            return update.CreateServerTempFolder() && update.TransferZipFileFromClientToServer();
        }

        /// <summary>Fetches the server's version file, then each module archive newer there than the client's.</summary>
        public bool DownloadUpdate() => new LocalUpdate_BLL().TransferZipFileFromServerToClient();

        /// <summary>The client's local update version (Brasatia_GSTServerConfig.XML).</summary>
        public decimal LocalUpdateVersion() => new LocalUpdate_BLL().Get_LocalUpdateVersion();

        #endregion

        /// <summary>The server's object, as 006's classes reach it (a call made on the new object itself would run in
        /// the client: Mono's JIT skips the proxy for it).</summary>
        static GSTDALC.GetRemotClassObject Server => new GSTDALC.GetRemotClassObject();

        /// <summary>A column of the read's table (its first unless named; [] when the read gave none).</summary>
        static string[] Column(DataSet data, string column, string table = null)
        {
            DataTable rows = data == null ? null : table == null ? data.Tables.Cast<DataTable>().FirstOrDefault() : data.Tables[table];
            return rows == null || !rows.Columns.Contains(column) ? new string[0] : rows.Rows.Cast<DataRow>().Select(row => Convert.ToString(row[column])).ToArray();
        }

        static long[] Ids(DataSet data, string table = null) => Column(data, "Id", table).Select(long.Parse).ToArray();
    }
}
