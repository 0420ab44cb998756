using System;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A line of a credit or debit note on sales: a row of gst_pushcreditdebitnoteregister as the
    /// source API serves it. The properties are its JSON names and the table's columns; JsonObject
    /// opts them in, since the base's DataContract would leave Json.NET filling none. ID is the
    /// table's key, 0 for a row not yet stored.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushCreditDebitNoteRegister : EntityBaseNew
    {
        public long ID { get; set; }
        public string NoteType { get; set; }
        public string NoteNum { get; set; }
        public DateTime? Crdbdate { get; set; }
        public string Reasoncode { get; set; }
        public string ReverseCharge { get; set; }
        public string InvoiceNo { get; set; }
        public DateTime? InvoiceDate { get; set; }
        public decimal DifferVal { get; set; }
        public decimal IGSTRate { get; set; }
        public decimal IGSTValue { get; set; }
        public decimal CGSTRate { get; set; }
        public decimal CGSTValue { get; set; }
        public decimal SGSTRate { get; set; }
        public decimal SGSTValue { get; set; }
        public decimal CESSRate { get; set; }
        public decimal CESSValue { get; set; }
        public string EcomGSTIN { get; set; }
        public string GSTIN { get; set; }
        public string PartyCode { get; set; }
        public string BusVerticalCode { get; set; }
        public string UnitCode { get; set; }
        public int Year { get; set; }
        public int Month { get; set; }
        public string VoucherNo { get; set; }
        public DateTime? VoucherDate { get; set; }
        public string LineItemCode { get; set; }
        public string VoucherType { get; set; }
        public string ItemName { get; set; }
        public string ItemHead { get; set; }
        public int MismatchFlag { get; set; }
        public string POS { get; set; }
        public string PreGSTRegime { get; set; }
        public string PartyGSTIN { get; set; }
        public string PartyUnitCode { get; set; }
        public int IsModified { get; set; }

        public override string GetTableName()
        {
            return "gst_pushcreditdebitnoteregister";
        }

        public override long GetId()
        {
            return ID;
        }

        public override MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            return PushColumnType.Of(this, PropertyName);
        }
    }
}
