using System.Linq;
using MySql.Data.MySqlClient;
using static GSTBLL.Example.Client;

namespace GSTBLL.Example
{
    /// <summary>
    /// The rows that the client's reads need, put in directly in the server's database (MariaDB on the server's host,
    /// root/gst) with parameterised inserts: saving records through 006 and the server rests on the hidden strings
    /// (README). Each is of a month of 2017 of assessee 1, premise 2; an invoice or note has one item at 18% IGST.
    /// </summary>
    public class Rows
    {
        readonly string connection;

        public Rows(string server, string database)
        {
            connection = "Server=" + server + ";Database=" + database + ";User ID=root;Password=gst";
        }

        public void Party(string code, string name, string gstin, string state)
        {
            Put("gst_partymaster", new { AssesseeID = Assessee, PremiseID = Premise, PartyCode = code, DealerName = name, DisplayName = name, TIN = gstin, Statecode = state });
        }

        public void SaleInvoice(int month, string invoiceNo, long partyId, decimal taxable)
        {
            long id = Put("gst_saleregistermaster", new { ASSESSEEID = Assessee, PremiseForFyearID = Premise, FYEAR = Year, MonthID = month, partymasterid = partyId,
                InvoiceNo = invoiceNo, InvioceDate = Year + "-" + month.ToString("00") + "-10", POS = "27", InvoiceValue = taxable * 1.18m });
            Put("gst_itemwisesaleregister", new { SaleRegisterMasterID = id, Fyear = Year, AssesseeId = Assessee, PremiseForFyearId = Premise, MonthId = month, HSNCode = "9983",
                IGSTRate = 18, IGSTValue = taxable * 0.18m, ItemTotalAmount = taxable * 1.18m, ItemTaxableAmount = taxable, Supply_Type = "Inter" });
        }

        public void Note(int month, string noteNo, string type, decimal difference)
        {
            long id = Put("gst_debitcreditnotemaster", new { Assesseeid = Assessee, PremiseForFyearId = Premise, Fyear = Year, MonthID = month, NoteNum = noteNo, NoteType = type });
            Put("gst_debitcreditnotedetails", new { DebitCreditNoteMasterId = id, AssesseeId = Assessee, PremiseMasterId = Premise, Fyear = Year, Monthid = month,
                NoteNum = noteNo, NoteType = type, DifferVal = difference });
        }

        public void Advance(int month, string documentNo, decimal amount)
        {
            long id = Put("GST_Advance", new { AssesseeId = Assessee, PremiseId = Premise, Year, Month = month, DocumentNo = documentNo, AdvanceAmount = amount });
            Put("GST_AdvanceItem", new { AdvanceId = id, TaxableValue = amount, IGSTRate = 18, IGSTValue = amount * 0.18m });
        }

        /// <summary>A purchase invoice, its credit available.</summary>
        public void PurchaseInvoice(int month, string invoiceNo, long partyId, decimal taxable)
        {
            long id = Put("gst_2purchaseregistermaster", new { ASSESSEEID = Assessee, PremiseForFyearID = Premise, FYEAR = Year, MonthID = month, PartyMasterID = partyId,
                InvoiceNo = invoiceNo, inviocedate = Year + "-" + month.ToString("00") + "-12", POS = "27", InvoiceValue = taxable * 1.18m });
            Put("gst_2itemwisepurchaseregister", new { PurchaseRegisterMasterID = id, FYEAR = Year, AssesseeID = Assessee, PremiseForFyearID = Premise, MonthID = month, HSNCode = "8471",
                ItemType = "Inputs", IGSTRate = 18, IGSTValue = taxable * 0.18m, IGSTAvailable = taxable * 0.18m, ItemTotalAmount = taxable * 1.18m, ItemTaxableAmount = taxable, Supply_Type = "Inter" });
        }

        public void PurchaseNote(int month, string noteNo, string type, decimal difference)
        {
            long id = Put("gst_2dbcrpurchasemaster", new { Assesseeid = Assessee, PremiseForFyearId = Premise, Fyear = Year, MonthID = month, NoteNum = noteNo, NoteType = type });
            Put("gst_2dbcrpurchasedetails", new { DebitCreditNoteMasterId = id, Assesseeid = Assessee, PremisemasterId = Premise, Fyear = Year, Monthid = month,
                NoteNum = noteNo, NoteType = type, DifferVal = difference });
        }

        /// <summary>A tax deducted at source (2% IGST) by a contract's payer.</summary>
        public void Tds(int month, string contractNo, decimal taxable)
        {
            Put("gst_tdsdetails", new { AssesseeID = Assessee, PremiseForFyearID = Premise, Fyear = Year, MonthID = month, Contract_No = contractNo,
                Taxable_Value = taxable, IGST_Rate = 2, IGST_Value = taxable * 0.02m });
        }

        /// <summary>A challan and the heads it pays.</summary>
        public void Challan(int month, string challanNo, params (string Head, decimal Paid)[] heads)
        {
            long id = Put("m_GST_Challan", new { Assesseeid = Assessee, PremiseId = Premise, Financialyear = Year, Month = month, ChallanNo = challanNo, TotalAmountPaidByChallan = heads.Sum(h => h.Paid) });
            foreach (var (head, paid) in heads)
                Put("m_GST_ChallanDetails", new { Id = id, Assesseeid = Assessee, PremiseId = Premise, Financialyear = Year, Month = month, Head = head, TaxAmountPaid = paid });
        }

        /// <summary>A parameterised insert of the row's properties; the new row's id.</summary>
        long Put(string table, object row)
        {
            var columns = row.GetType().GetProperties();
            using (var database = new MySqlConnection(connection))
            {
                database.Open();
                var insert = new MySqlCommand("INSERT INTO " + table + " (" + string.Join(", ", columns.Select(c => c.Name))
                    + ") VALUES (" + string.Join(", ", columns.Select(c => "@" + c.Name)) + ")", database);
                foreach (var column in columns)
                    insert.Parameters.AddWithValue("@" + column.Name, column.GetValue(row));
                insert.ExecuteNonQuery();
                return insert.LastInsertedId;
            }
        }
    }
}
