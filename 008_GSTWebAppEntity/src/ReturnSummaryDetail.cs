/*
 * Entity mapped to the ReturnSummaryDetail table. Each row is one summary line with a particulars
 * label, an invoice count, a taxable amount and three tax amounts, plus style, ordering, party and
 * premise keys and generic flag columns. The constructor runs Utility.InitializeObject so that
 * strings start empty rather than null.
 */
namespace GSTWebApp.Entity
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("ReturnSummaryDetail")]
    public class ReturnSummaryDetail
    {
        public long Id { get; set; }
        public long MRDId { get; set; }
        public string Particulars { get; set; }
        public Nullable<int> InvoiceCount { get; set; }
        public Nullable<decimal> TaxableAmount { get; set; }
        public Nullable<decimal> CGST { get; set; }
        public Nullable<decimal> SGST { get; set; }
        public Nullable<decimal> IGST { get; set; }
        public string Style { get; set; }
        public Nullable<decimal> DisplayOrder { get; set; }
        public decimal PartyId { get; set; }
        public decimal PremiseId { get; set; }
        public string FlagC1 { get; set; }
        public string FlagC2 { get; set; }
        public string FlagC3 { get; set; }
        public Nullable<decimal> FlagN1 { get; set; }
        public Nullable<decimal> FlagN2 { get; set; }
        public Nullable<decimal> FlagN3 { get; set; }
        public int DelFlag { get; set; }

        /// <summary>
        /// InitializeObject handles only Int32, Int64, Double, String and Boolean properties. Id,
        /// MRDId and DelFlag become zero and strings become empty, while every Nullable field stays
        /// null and the decimal PartyId and PremiseId keep their default of zero.
        /// </summary>
        public ReturnSummaryDetail()
        {
            Utility.InitializeObject(this);
        }

    }
}
