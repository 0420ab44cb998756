namespace GSTWebApp.Entity
{
    using System.Collections.Generic;

    /// <summary>
    ///     Party Return Detail ViewModel
    /// </summary>
    public class PartyReturnDetailVM
    {
        /// <summary>
        ///     Gets or sets PartyMaster
        /// </summary>
        public PartyMaster PartyMaster { get; set; }

        /// <summary>
        ///     Gets or sets PartyPremise
        /// </summary>
        public PartyPremise PartyPremise { get; set; }

        /// <summary>
        ///     Gets or sets MonthlyReturnsDetailVM
        /// </summary>
        public MonthlyReturnsDetailVM MonthlyDetailVM = new MonthlyReturnsDetailVM();

        /// <summary>
        ///     Gets or sets ReturnSummary List
        /// </summary>
        public List<ReturnSummary> lstReturnSummary { get; set; }

        /// <summary>
        ///     Gets or sets ReturnSummaryDetail List
        /// </summary>
        public List<ReturnSummaryDetail> lstReturnSummaryDetail { get; set; }

        /// <summary>
        ///    Gets or sets OtherSuppliesDetail List
        /// </summary>
        public List<OtherSuppliesDetail> lstOtherDetails { get; set; }
    }
}
