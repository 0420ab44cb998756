using System;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A line of a credit or debit note on purchases: a row of gst_creditdebitnoteregisterpurchase as
    /// the source API serves it, the columns of a note on sales and the input tax credit's.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushCreditDebitNoteRegisterPurchase : GST_PushCreditDebitNoteRegister
    {
        public string EligibilityOfITC { get; set; }
        public decimal TotalIGSTValue { get; set; }
        public decimal TotalCGSTValue { get; set; }
        public decimal TotalSGSTValue { get; set; }
        public decimal TotalCessValue { get; set; }
        public decimal IGSTAvailable { get; set; }
        public decimal CGSTAvailable { get; set; }
        public decimal SGSTAvailable { get; set; }
        public decimal CessAvailable { get; set; }

        public override string GetTableName()
        {
            return "gst_creditdebitnoteregisterpurchase";
        }
    }
}
