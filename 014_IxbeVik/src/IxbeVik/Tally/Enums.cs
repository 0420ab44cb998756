namespace IxbeVik.Tally
{
    /// <summary>
    /// Natures of a sale transaction. Those with a code in Tally_Util.NoT_Sale have that code as their value,
    /// so none is 0, the value that the code "" stands for.
    /// </summary>
    public enum Tally_SaleNatureOfTransaction
    {
        SalesIcludingAccrualOfCST = 1,
        LocalSales,
        OutOfStateSales,
        OfWhichExportOthanCESATransfer,
        Sales,
        MemoPartyInvoices,
        ConsolidatedInvoices,
        SalesAssetIH,
        LocalSalesAssetIH,
        OutOfStateSalesAssetIH,
        OfWhichExportOthanCESATransferAssetIH,
        RejectionOut,
        StockTransfer,
        JobWork = 16,
        GSTLocalSales,
        AcceptanceAgainstOtherPartysBG,
        ApplicationModificationExtension,
        BidBuyer,
        BidSeller,
        CancellationOfBG,
        CancellationOfLC,
        CancellationOfLOU,
        ClaimAgainstOtherPartysBG,
        ClaimInFavourOfOtherParty,
        CommissionOfLC,
        ConfirmationOfLC,
        CustomsTransferOfProperty,
        DelincenceOfLC,
        FinancingFee,
        GovernmentContract
    }

    /// <summary>Natures of a purchase transaction, valued as their codes in Tally_Util.NoT_Purchase.</summary>
    public enum Tally_PurchaseNatureOfTransaction
    {
        AccuralOfIGST = 1,
        AccuralOfIGSTOent,
        CentralTaxPaybleByUs,
        CentralTaxRecoverableFromUs,
        CustomsDutyOnAssetSold,
        CustomsDutyOnAssetSucplusSold,
        ICSTPaybleByUs,
        DemurrageCharges,
        ExceiseOnAssetsSold,
        ExceiseOnAssetsSurplus,
        ExceiseRecoverableFromUs,
        ExceiseTaxPaybleByUs,
        Expenses,
        ExpensesPostedToPurchaseSide,
        FabricationExpenses,
        ICGSTPaybleByUs,
        ICGSTRecoverableFromUs,
        ICGSTWithCentralTaxInputInfo
    }

    /// <summary>
    /// The package data is imported from, stored by frm_DataImportConfig as its number (ACCT_PACKG): Tally, or
    /// an Excel sheet (the import settings keep a sheet name and an upload file).
    /// </summary>
    public enum AcctPackgType
    {
        Tally = 1,
        Excel
    }
}
