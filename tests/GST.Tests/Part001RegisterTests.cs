/*
 * Checks the register data classes against a MariaDB database. Each test first calls
 * Part001Tests.CreateDatabase with a name of its own, then puts rows straight into the register
 * tables through Part001Registers.Put. It reads them back through the family's data class for an
 * assessee, premise, year and month, and asserts the values in row order. Several tests add rows
 * from another month or year to show they are left out, and call a delete twice or against a
 * linked row to show when it returns false. Every data-class call takes a BrasatiaException by
 * ref, made fresh by Holder.
 */
using System;
using System.Data;
using System.Linq;
using clconstException;
using GSTDALC;
using GSTUtility;
using MySql.Data.MySqlClient;
using Xunit;

namespace GST.Tests
{
    /// <summary>Rows put into the part's tables the way a test's fixture does: parameterised inserts.</summary>
    static class Part001Registers
    {
        /// <summary>Inserts the row (its properties are the columns) into the application's database; its new id.</summary>
        internal static long Put(string table, object row)
        {
            // The row's public properties give both the column names and the parameter names, so
            // each property must be named as its column. The table and column names go into the
            // SQL text as they stand, while the values go in as @-parameters.
            var columns = row.GetType().GetProperties();
            // Each insert opens and closes its own connection to the database named by
            // Commonvariables.MYSQLDBNAME, so a later Put can refer to the id of an earlier row.
            using (var connection = new MySqlConnection(clsMySQLDatabaseUtil.GetMySqlConnectionString(Commonvariables.MYSQLDBNAME)))
            {
                connection.Open();
                var insert = new MySqlCommand("insert into " + table + " (" + string.Join(", ", columns.Select(c => c.Name)) + ") values (" + string.Join(", ", columns.Select(c => "@" + c.Name)) + ")", connection);
                foreach (var column in columns) insert.Parameters.AddWithValue("@" + column.Name, column.GetValue(row));
                insert.ExecuteNonQuery();
                // LastInsertedId is the auto-increment id this insert produced; callers pass it on
                // as the link of a detail row, such as SaleRegisterMasterID in Sale.
                return insert.LastInsertedId;
            }
        }

        /// <summary>A sale invoice of assessee 1, premise 2, in a month of 2017, with one line.</summary>
        internal static long Sale(int month, string invoice, string gstin, decimal taxable, decimal igst, string hsn = "8471")
        {
            // InvoiceValue is the taxable amount plus IGST: Sale(5, "INV-1", ..., 1000m, 180m)
            // stores 1180 on the master and 1000 as ItemTaxableAmount on its single line.
            long id = Put("gst_saleregistermaster", new { ASSESSEEID = 1, PremiseForFyearID = 2, FYEAR = 2017, MonthID = month, InvoiceNo = invoice, PartyGSTIN = gstin, InvoiceValue = taxable + igst });
            Put("gst_itemwisesaleregister", new { SaleRegisterMasterID = id, AssesseeId = 1, PremiseForFyearId = 2, Fyear = 2017, MonthId = month, HSNCode = hsn, ItemQuantity = 1, ItemTaxableAmount = taxable, IGSTValue = igst, ItemTotalAmount = taxable + igst });
            return id;
        }

        /// <summary>
        /// Returns one column's values in row order as boxed objects, so a test can compare them
        /// with an object[] and so also checks the order in which the data class returns rows.
        /// </summary>
        internal static object[] Column(DataTable table, string column)
        {
            return table.Rows.Cast<DataRow>().Select(r => r[column]).ToArray();
        }
    }

    /// <summary>
    /// 001_GSTDALC's registers: each family's rows put in (the entity save rests on the hidden string table,
    /// README.md), then listed for a month, checked and deleted through the family's data classes, on MariaDB.
    /// </summary>
    [Collection("001 data layer")]
    public class Part001RegisterTests
    {
        /// <summary>
        /// A new holder for each test, passed by ref to every data-class call.
        /// </summary>
        static BrasatiaException.BrasatiaException Holder() => new BrasatiaException.BrasatiaException();

        [Fact]
        public void TheSalesRegisterListsAMonthChecksAndDeletesInvoices()
        {
            Part001Tests.CreateDatabase("gst001_sales");
            // INV-1 and INV-2 are in month 5 and INV-3 is in month 6, so the month-5 list must
            // hold exactly the first two.
            long first = Part001Registers.Sale(5, "INV-1", "27AAACA1234A1Z5", 1000m, 180m);
            Part001Registers.Sale(5, "INV-2", "", 500m, 90m);
            Part001Registers.Sale(6, "INV-3", "", 200m, 36m);
            var ex = Holder();

            // The masters come back in a table named GST_TransactionMaster and the lines in one
            // named invoicelist; the asserted 1000 and 500 are the lines' taxable amounts, not the
            // masters' 1180 and 590.
            DataSet month = new SaleRegisterMaster_DALC().GetInvoicelist(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { "INV-1", "INV-2" }, Part001Registers.Column(month.Tables["GST_TransactionMaster"], "InvoiceNo"));
            Assert.Equal(new object[] { 1000m, 500m }, Part001Registers.Column(month.Tables["invoicelist"], "ItemTaxableAmount"));
            // The fourth argument is an invoice id. With 0, INV-1 is found, while another year or
            // an unknown number is not. Given INV-1's own id, the check is false.
            Assert.True(new SaleRegisterMaster_DALC().IfInvoiceExist(1, 2, 2017, 0, "INV-1", ref ex));
            Assert.False(new SaleRegisterMaster_DALC().IfInvoiceExist(1, 2, 2018, 0, "INV-1", ref ex));
            Assert.False(new SaleRegisterMaster_DALC().IfInvoiceExist(1, 2, 2017, 0, "INV-9", ref ex));
            Assert.False(new SaleRegisterMaster_DALC().IfInvoiceExist(1, 2, 2017, first, "INV-1", ref ex));

            // The first delete of INV-1 returns true and a second one false, with nothing left to
            // delete; the month then lists INV-2 alone.
            Assert.True(new SaleRegisterMaster_DALC().DeleteSaleByInvoiceId(first, ref ex));
            Assert.False(new SaleRegisterMaster_DALC().DeleteSaleByInvoiceId(first, ref ex));
            Assert.Equal(new object[] { "INV-2" }, Part001Registers.Column(new SaleRegisterMaster_DALC().GetInvoicelist(1, 2, 2017, 5, ref ex).Tables[0], "InvoiceNo"));
        }

        [Fact]
        public void AnAmendedInvoiceNumberIsTakenOnlyByAnotherInvoice()
        {
            Part001Tests.CreateDatabase("gst001_sales1a");
            // The invoice number holds a quote and a slash, so the check must match it as stored;
            // passing the row's own id instead of 0 makes the check false.
            long id = Part001Registers.Put("gst1a_salesregistermaster", new { AssesseeId = 1, InvoiceNo = "O'Brien/7" });
            var ex = Holder();
            Assert.True(new GSTR1A_SaleRegisterMaster_DALC().IfInvoiceExist1A(0, "O'Brien/7", ref ex));
            Assert.False(new GSTR1A_SaleRegisterMaster_DALC().IfInvoiceExist1A(id, "O'Brien/7", ref ex));
            // DeleteSaleRegister1A takes no assessee or month and, as the last check shows,
            // removes this row.
            Assert.True(new GSTR1A_SaleRegisterMaster_DALC().DeleteSaleRegister1A(ref ex));
            Assert.False(new GSTR1A_SaleRegisterMaster_DALC().IfInvoiceExist1A(0, "O'Brien/7", ref ex));
        }

        [Fact]
        public void AnAmendedNoteIsReadWithItsOwnParty()
        {
            Part001Tests.CreateDatabase("gst001_notes1a");
            long party = Part001Registers.Put("gst_partymaster", new { AssesseeID = 1, PremiseID = 2, DealerName = "Asha" });
            // The note refers to the party only through PartyMasterID; GetDrCrData1A must return
            // that party's row in a table named gst_partymaster.
            long note = Part001Registers.Put("gst_debitcreditnotemaster1A", new { PartyMasterID = party, MonthID = 5, NoteNum = "CN-1" });
            var ex = Holder();
            Assert.Equal(new object[] { "Asha" }, Part001Registers.Column(new GSTR1A_DebitCreditRegisterMaster_DALC().GetDrCrData1A(note, ref ex).Tables["gst_partymaster"], "DealerName"));
        }

        [Fact]
        public void ThePurchaseRegisterListsAMonthAndIsCleared()
        {
            Part001Tests.CreateDatabase("gst001_purchase");
            foreach (var (invoice, value) in new[] { ("P-10", 1180m), ("P-11", 590m) })
            {
                long id = Part001Registers.Put("gst_purchaseregistermaster", new { AssesseeId = 1, PremiseForFyearId = 2, Fyear = 2017, MonthId = 5, InvoiceNo = invoice, InvoiceValue = value });
                // IGSTValue is the part of the invoice value above the taxable amount at 18%: 1180
                // - 1180/1.18 = 180 and 590 - 500 = 90, the values asserted below.
                Part001Registers.Put("gst_itemwisepurchaseregister", new { PurchaseRegisterMasterID = id, AssesseeId = 1, PremiseForFyearId = 2, Fyear = 2017, MonthId = 5, IGSTValue = value - value / 1.18m });
            }
            var ex = Holder();

            DataSet month = new PurchageRegisterMaster_DALC().GetInvoicelist(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { 1180m, 590m }, Part001Registers.Column(month.Tables["gst_purchaseregistermaster"], "InvoiceValue"));
            Assert.Equal(new object[] { 180m, 90m }, Part001Registers.Column(month.Tables["gst_itemwisepurchaseregister"], "IGSTValue"));
            // Computation_DALC reports per month whether purchase rows exist: month 5 has two,
            // month 6 none.
            Assert.True(new Computation_DALC().IfRecordExist(1, 2, 5, 2017, ref ex).PurchaseRegister);
            Assert.False(new Computation_DALC().IfRecordExist(1, 2, 6, 2017, ref ex).PurchaseRegister);

            // DeletePurchageRegister takes no filter; after it, the month-5 list comes back with
            // no rows.
            Assert.True(new PurchageRegisterMaster_DALC().DeletePurchageRegister(ref ex));
            Assert.Equal(0, new PurchageRegisterMaster_DALC().GetInvoicelist(1, 2, 2017, 5, ref ex).Tables[0].Rows.Count);
        }

        [Fact]
        public void DebitAndCreditNotesAreListedCheckedAndDeleted()
        {
            Part001Tests.CreateDatabase("gst001_notes");
            long[] notes = new[] { ("CN-1", "C", 100m), ("DN-1", "D", 40m) }.Select(n =>
            {
                long id = Part001Registers.Put("gst_debitcreditnotemaster", new { Assesseeid = 1, PremiseForFyearId = 2, Fyear = 2017, MonthID = 5, NoteNum = n.Item1, NoteType = n.Item2 });
                // Each note's detail row carries partymasterid 9 and the note's DifferVal, linked
                // to its master by DebitCreditNoteMasterId.
                Part001Registers.Put("gst_debitcreditnotedetails", new { DebitCreditNoteMasterId = id, NoteNum = n.Item1, partymasterid = 9, AssesseeId = 1, PremiseMasterId = 2, Fyear = 2017, Monthid = 5, DifferVal = n.Item3 });
                return id;
            }).ToArray();
            var ex = Holder();

            DataSet month = new GST_DebitCreditRegisterMaster_DALC().GetDbCrList(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { "C", "D" }, Part001Registers.Column(month.Tables["gst_debitcreditnotemaster"], "NoteType"));
            Assert.Equal(new object[] { 100m, 40m }, Part001Registers.Column(month.Tables["gst_debitcreditnotedetails"], "DifferVal"));
            // Changing only the third argument from 9, the party on the details, to 8 turns the
            // check false.
            Assert.True(new GST_DebitCreditRegisterMaster_DALC().IfNoteExist(0, "CN-1", 9, 1, 2, ref ex));
            Assert.False(new GST_DebitCreditRegisterMaster_DALC().IfNoteExist(0, "CN-1", 8, 1, 2, ref ex));

            // Deleting CN-1 by its master id removes it from the check and leaves DN-1 alone in
            // the month-5 list.
            Assert.True(new GST_DebitCreditRegisterMaster_DALC().DeleteNoteByNoteId(notes[0], ref ex));
            Assert.False(new GST_DebitCreditRegisterMaster_DALC().IfNoteExist(0, "CN-1", 9, 1, 2, ref ex));
            Assert.Equal(1, new GST_DebitCreditRegisterMaster_DALC().GetDbCrList(1, 2, 2017, 5, ref ex).Tables[0].Rows.Count);
        }

        [Fact]
        public void AdvancesAreListedCheckedAndDeletedUnlessASaleAdjustsThem()
        {
            Part001Tests.CreateDatabase("gst001_advance");
            long[] advances = new[] { ("ADV-1", 5000m), ("ADV-2", 2000m) }.Select(a =>
            {
                long id = Part001Registers.Put("GST_Advance", new { AssesseeId = 1, PremiseId = 2, Year = 2017, Month = 5, DocumentNo = a.Item1, AdvanceAmount = a.Item2 });
                // IGSTValue is 18% of the amount: 5000 * 0.18 = 900 and 2000 * 0.18 = 360.
                Part001Registers.Put("GST_AdvanceItem", new { AdvanceId = id, TaxableValue = a.Item2, IGSTValue = a.Item2 * 0.18m });
                return id;
            }).ToArray();
            // This month-6 sale points at ADV-2 through AdvanceId; the test expects this link to
            // keep ADV-2 from being deleted.
            Part001Registers.Put("GST_SaleRegister", new { AssesseeId = 1, PremiseId = 2, Yr = 2017, Mn = 6, AdvanceId = advances[1], InvoiceNo = "INV-9" });
            var ex = Holder();

            DataSet month = new GST_AdvanceTaxImp_DALC().GetAdvanceList(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { 5000m, 2000m }, Part001Registers.Column(month.Tables[0], "AdvanceAmount"));
            Assert.Equal(new object[] { 900m, 360m }, Part001Registers.Column(month.Tables[1], "IGSTValue"));
            // Every advance is in month 5, so month 6 lists none, while month 6's current-month
            // data carries the sale INV-9 in its second table.
            Assert.Equal(0, new GST_AdvanceTaxImp_DALC().GetAdvanceList(1, 2, 2017, 6, ref ex).Tables[0].Rows.Count);
            Assert.True(new GST_AdvanceTaxImp_DALC().CheckIfAdvanceExists(1, 2, 2017, 5, advances[0], ref ex));
            Assert.Equal(new object[] { "INV-9" }, Part001Registers.Column(new GST_AdvanceTaxImp_DALC().GetCurrentMonthData(1, 2, 2017, 6, ref ex).Tables[1], "InvoiceNo"));

            // ADV-1 has no sale and is deleted. ADV-2 is refused and still shows in the list with
            // its 360 IGST, yet the existence check given ADV-2's own id is false.
            Assert.True(new GST_AdvanceTaxImp_DALC().DeleteRecordById(advances[0], ref ex));
            Assert.False(new GST_AdvanceTaxImp_DALC().DeleteRecordById(advances[1], ref ex));
            Assert.False(new GST_AdvanceTaxImp_DALC().CheckIfAdvanceExists(1, 2, 2017, 5, advances[1], ref ex));
            Assert.Equal(new object[] { 360m }, Part001Registers.Column(new GST_AdvanceTaxImp_DALC().GetAdvanceList(1, 2, 2017, 5, ref ex).Tables[1], "IGSTValue"));
        }

        [Fact]
        public void TdsDeductionsAndDepositsAreListedForAMonth()
        {
            Part001Tests.CreateDatabase("gst001_tds");
            // C-1 has party 9 and is the row later found by id and by contract number; C-2 has no
            // party.
            long tds = Part001Registers.Put("gst_tdsdetails", new { AssesseeID = 1, PremiseForFyearID = 2, Fyear = 2017, MonthID = 5, PartyMasterID = 9, Contract_No = "C-1", Taxable_Value = 10000m, IGST_Value = 200m });
            Part001Registers.Put("gst_tdsdetails", new { AssesseeID = 1, PremiseForFyearID = 2, Fyear = 2017, MonthID = 5, Contract_No = "C-2", Taxable_Value = 5000m, IGST_Value = 100m });
            // The deposit's detail row points at the C-1 deduction through TDSDetailsId and
            // carries its 200 IGST, while the deposit itself totals 300.
            long deposit = Part001Registers.Put("GST_TDSDeposit", new { AssesseeId = 1, premiseid = 2, financialyear = 2017, monthid = 5, ChallanNo = "CH-1", IGST = 300m });
            Part001Registers.Put("GST_TDSDepositDt", new { DepositId = deposit, AssesseeId = 1, premiseid = 2, financialyear = 2017, monthid = 5, TDSDetailsId = tds, IGST = 200m });
            var ex = Holder();

            DataSet month = new GST_TdsDetails_DALC().GetDataGST_TDSDetailsList(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { 200m, 100m }, Part001Registers.Column(month.Tables["gst_tdsdetails"], "IGST_Value"));
            Assert.Equal(1, new GST_TdsDetails_DALC().GetDataGST_TDSDetailsById(1, 2, 2017, 5, tds, ref ex).Tables[0].Rows.Count);
            Assert.Equal(0, new GST_TdsDetails_DALC().GetDataGST_TDSDetailsList(1, 2, 2017, 6, ref ex).Tables[0].Rows.Count);
            Assert.Equal(1, new GST_TdsDetails_DALC().GetDataGST_TDSDetailsByContractNo(1, 2, 9, 2017, 5, "C-1", "", ref ex).Tables["gst_tdsdetails"].Rows.Count);

            // This list takes the year and month before the assessee and premise, unlike the other
            // data classes here.
            DataSet deposits = new GST_TDSDeposit_DALC().GetDataGST_TDSDepositList(2017, 5, 1, 2, ref ex);
            Assert.Equal(new object[] { 300m }, Part001Registers.Column(deposits.Tables["GST_TDSDeposit"], "IGST"));
            Assert.Equal(new object[] { 200m }, Part001Registers.Column(deposits.Tables["GST_TDSDepositDt"], "IGST"));
        }

        [Fact]
        public void IsdAndItcRegistersListTheirRowsAndIsdSuppliesAreDeleted()
        {
            Part001Tests.CreateDatabase("gst001_isd");
            foreach (var (document, igst) in new[] { ("ISD-1", 450m), ("ISD-2", 150m) })
            {
                // Each ISD document goes into both the inward ISD supplies and the ISD credit
                // register, with the same IGST.
                Part001Registers.Put("Inwsupfrom_ISD", new { assesseeid = 1, premiseid = 2, financialyear = 2017, monthid = 5, DocumentNo = document, IGST = igst });
                Part001Registers.Put("GST_2ISDCredit", new { AssesseeId = 1, PremiseForFyearId = 2, Fyear = 2017, MonthId = 5, Invoice_No = document, IGST = igst });
            }
            Part001Registers.Put("GST_HSNITCMaster", new { AssesseeID = 1, PremiseId = 2, FYear = 2017, MonthId = 5, HSNCode = "9983", ITCAmount = 75m });
            var ex = Holder();

            // GetDataPartylist takes only the assessee and premise, with no year or month; below,
            // the credit rows come back in a table named GST_ISDCredit and the HSN ITC rows in one
            // named Select.
            Assert.Equal(new object[] { 450m, 150m }, Part001Registers.Column(new InwsupfromISD_DALC().GetDataPartylist(1, 2, ref ex).Tables["Inwsupfrom_ISD"], "IGST"));
            Assert.Equal(new object[] { "ISD-1", "ISD-2" }, Part001Registers.Column(new GST_2ISDCreditReceived_DALC().GetGSTR_2ISDList(1, 2, 2017, 5, ref ex).Tables["GST_ISDCredit"], "Invoice_No"));
            Assert.Equal(new object[] { 75m }, Part001Registers.Column(new GST_HSNITCMaster_DALC().Gethsnitclist(1, 2, 2017, 5, ref ex).Tables["Select"], "ITCAmount"));

            // The first delete of the premise's ISD supplies returns true and the second false,
            // with nothing left.
            Assert.True(new InwsupfromISD_DALC().DeleteInwsupfromISD(1, 2, ref ex));
            Assert.False(new InwsupfromISD_DALC().DeleteInwsupfromISD(1, 2, ref ex));
            Assert.Equal(0, new InwsupfromISD_DALC().GetDataPartylist(1, 2, ref ex).Tables[0].Rows.Count);
        }

        [Fact]
        public void ChallansAreListedFoundAndDeletedByNumericIdOnly()
        {
            Part001Tests.CreateDatabase("gst001_challan");
            long[] challans = new[] { ("CIN-1", 1500m), ("CIN-2", 700m) }.Select(c =>
            {
                long id = Part001Registers.Put("m_GST_Challan", new { Assesseeid = 1, PremiseId = 2, Financialyear = 2017, Month = 5, ChallanNo = c.Item1, TotalAmountPaidByChallan = c.Item2 });
                // Each challan has one IGST detail row whose Id is the challan's own id.
                Part001Registers.Put("m_GST_ChallanDetails", new { Id = id, Assesseeid = 1, PremiseId = 2, Financialyear = 2017, Month = 5, Head = "IGST", TaxAmountPaid = c.Item2 });
                return id;
            }).ToArray();
            var ex = Holder();

            DataSet month = new GST_Challan_DALC().GetChallanlist(1, 2, 2017, 5, ref ex);
            Assert.Equal(new object[] { 1500m, 700m }, Part001Registers.Column(month.Tables["GST_Challan"], "TotalAmountPaidByChallan"));
            Assert.Equal(new object[] { 1500m, 700m }, Part001Registers.Column(month.Tables["GST_ChallanDetails"], "TaxAmountPaid"));
            Assert.Equal(new object[] { "CIN-2" }, Part001Registers.Column(new GST_Challan_DALC().GetChallanData(challans[1], ref ex).Tables["GST_Challan"], "ChallanNo"));

            // DeleteChallan takes the id as a string. One with text after the number deletes
            // nothing and returns false. The plain numeric id then deletes CIN-1 alone, and CIN-2
            // is still listed.
            Assert.False(new GST_Challan_DALC().DeleteChallan(challans[0] + " or 1=1", ref ex));
            Assert.True(new GST_Challan_DALC().DeleteChallan(challans[0].ToString(), ref ex));
            Assert.Equal(0, new GST_Challan_DALC().GetChallanData(challans[0], ref ex).Tables["GST_Challan"].Rows.Count);
            Assert.Equal(1, new GST_Challan_DALC().GetChallanlist(1, 2, 2017, 5, ref ex).Tables["GST_Challan"].Rows.Count);
        }

        [Fact]
        public void PendingEntriesAreListedForAYearAndTheirDetailsGoFirst()
        {
            Part001Tests.CreateDatabase("gst001_pending");
            long[] masters = new[] { ("INV-4", 300m), ("INV-5", 120m) }.Select(p =>
            {
                long id = Part001Registers.Put("gst_pendingmaster", new { AssesseeID = 1, PremiseId = 2, FYear = 2017, InvoiceNo = p.Item1, PendingAmount = p.Item2 });
                // Both pending masters are in 2017, and each has one detail row linked by
                // MasterId.
                Part001Registers.Put("GST_PendingDetails", new { MasterId = id, Particulars = "credit", Amount = p.Item2 });
                return id;
            }).ToArray();
            var ex = Holder();

            DataSet year = new GST_PendingMaster_DALC().GetPendingData(1, 2, 2017, ref ex);
            Assert.Equal(new object[] { 300m, 120m }, Part001Registers.Column(year.Tables["Select"], "PendingAmount"));
            Assert.Equal(new object[] { 300m, 120m }, Part001Registers.Column(year.Tables["Select1"], "Amount"));
            // GetPendingMasterData for 2018 has no rows, since every pending row is in 2017.
            Assert.Equal(0, new GST_PendingMaster_DALC().GetPendingMasterData(1, 2, 2018, ref ex).Tables[0].Rows.Count);

            // The details are deleted for the whole year before a master is. Afterwards INV-5's
            // master is still listed, but no detail row remains, including INV-5's.
            new GST_PendingMaster_DALC().DeletePendingDetailsData(1, 2, 2017, ref ex);
            new GST_PendingMaster_DALC().DeletePendingMasterData(masters[0], ref ex);
            year = new GST_PendingMaster_DALC().GetPendingData(1, 2, 2017, ref ex);
            Assert.Equal(new object[] { "INV-5" }, Part001Registers.Column(year.Tables["Select"], "InvoiceNo"));
            Assert.Equal(0, year.Tables["Select1"].Rows.Count);
        }
    }
}
