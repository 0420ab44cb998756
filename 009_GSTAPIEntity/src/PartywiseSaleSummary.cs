/*
 * One row of a party-wise sale summary: party, invoice, HSN code, taxable value, and IGST, CGST,
 * SGST and cess rates and amounts, read through APIContext.
 */
using System.ComponentModel.DataAnnotations;

namespace GSTAPI.Entity
{
    public class PartywiseSaleSummary
    {
        #region Public Properties
        public string TINNo { get; set; }
        public string PartyName { get; set; }
        public string InvoiceNo { get; set; }
        public string Date { get; set; }
        public double value { get; set; }
        public string HSNCode { get; set; }
        public double TaxableValue { get; set; }
        public double IGSTRate { set; get; }
        public double IGSTValue { set; get; }
        public double CGSTRate { set; get; }
        public double CGSTValue { set; get; }
        public double SGSTRate { set; get; }
        public double SGSTValue { set; get; }
        public double CESSRate { set; get; }
        public double CESSValue { set; get; }
        public string ItemType { set; get; }
        public string SuppyType { set; get; }
        public string POS { set; get; }

        public string ReverseCharge { set; get; }

        public string ProvisionalAssessment { get; set; }

        public string ShippingBillNo { get; set; }

        public string ShippingBillDate { get; set; }

        /// <summary>
        /// PartyMasterId is a double, so InitializeObject zeroes it just like the amounts.
        /// </summary>
        public double PartyMasterId { get; set; }

        /// <summary>
        /// rowidx is the only int column. Callers fill it in; it tells the rows apart, so it is the key.
        /// </summary>
        [Key]
        public int rowidx { get; set; }

        public string State { get; set; }


        #endregion
        /// <summary>
        /// InitializeObject sets every property declared here to a default: strings to empty and
        /// doubles and rowidx to zero, so a new row has no null text fields and its key starts at 0
        /// until a caller sets it.
        /// </summary>
        public PartywiseSaleSummary()
        {
            Utility.InitializeObject(this);
        }
    }

    
}
