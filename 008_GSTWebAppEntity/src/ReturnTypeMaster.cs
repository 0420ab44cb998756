/*
 * Entity for the ReturnTypeMaster table. It holds a return type's code and text, two integer
 * late-fee settings, a late-fee amount and a maximum, plus generic flag columns and a DelFlag. Its
 * constructor sets defaults through Utility.InitializeObject.
 */
namespace GSTWebApp.Entity
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("ReturnTypeMaster")]
    public class ReturnTypeMaster
    {
        public int Id { get; set; }
        public string ReturnTypeCode { get; set; }
        public string ReturnTYpeText { get; set; }
        public int LateFeeType { get; set; }
        public int LateFeeApplicability { get; set; }
        public Nullable<decimal> LateFeeAmount { get; set; }
        public Nullable<decimal> MaxLateFee { get; set; }
        public string FlagC1 { get; set; }
        public string FlagC2 { get; set; }
        public string FlagC3 { get; set; }
        public Nullable<decimal> FlagN1 { get; set; }
        public Nullable<decimal> FlagN2 { get; set; }
        public Nullable<decimal> FlagN3 { get; set; }
        public int DelFlag { get; set; }
        /// <summary>
        /// Strings become empty and the int fields become zero, while the nullable LateFeeAmount,
        /// MaxLateFee and numeric flags stay null.
        /// </summary>
        public ReturnTypeMaster()
        {
            Utility.InitializeObject(this);
        }
    }
}
