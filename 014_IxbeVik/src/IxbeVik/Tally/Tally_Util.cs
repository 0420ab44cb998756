/*
 * Static helpers that translate sale and purchase nature-of-transaction codes between three forms:
 * numeric code strings, Tally_SaleNatureOfTransaction or Tally_PurchaseNatureOfTransaction enum
 * values, and Tally tax classification labels. The forward path turns a code string into an enum
 * through NatureOfTransaction_Sale or NatureOfTransaction_Purchase, then into a label through an
 * if/else chain. The reverse path matches a label back to an enum and reads its code from NoT_Sale
 * or NoT_Purchase. Each lookup method builds a fresh Hashtable on every call. The rest of the
 * class writes text files, loads server settings into the shared TallyServer properties, rewrites
 * include lines in TBS.TDL and appends to an error log.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;

namespace IxbeVik.Tally
{
    /// <summary>
    /// Holds only static members; apart from the nested TallyServer properties, nothing keeps state
    /// between calls.
    /// </summary>
    public class Tally_Util
    {
        #region LedgerType
        /// <summary>
        /// Returns the ledger-type option string for a sale enum key, passed through
        /// clsCommon.LCase, or "" when the key is null or not in the table. The key must be a boxed
        /// Tally_SaleNatureOfTransaction, because Hashtable matches keys with Equals and a boxed
        /// int never equals a boxed enum, even when their numbers are the same.
        /// </summary>
        public static string LedgerType_Sale(object _Key)
        {
            string retVal = "";
            if (_Key != null)
            {
                // The table is rebuilt on each call, so a caller that changes the returned
                // Hashtable from the parameterless overload cannot affect later lookups.
                Hashtable Ht_LedgerType = LedgerType_Sale();
                if (Ht_LedgerType.ContainsKey(_Key))
                {
                    retVal = clsCommon.LCase(Ht_LedgerType[_Key]);
                }
            }
            return retVal;
        }
        /// <summary>
        /// Only some enum members have a ledger-type entry; any other key misses and the overload
        /// above returns "". Hashtable.Add throws on a duplicate key, so each member can appear
        /// only once here.
        /// </summary>
        public static Hashtable LedgerType_Sale()
        {
            Hashtable Ht_LedgerType = new Hashtable();

            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.AcceptanceAgainstOtherPartysBG, "True,False");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.ApplicationModificationExtension, "True,False");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.BidBuyer, "True,False");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.BidSeller, "True,False");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.CancellationOfBG, "5");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.CancellationOfLC, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.CancellationOfLOU, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.ClaimAgainstOtherPartysBG, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.ClaimInFavourOfOtherParty, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.CommissionOfLC, "5");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.ConfirmationOfLC, "11");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.CustomsTransferOfProperty, "12");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.DelincenceOfLC, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.FinancingFee, "True,False,0.00");
            Ht_LedgerType.Add(Tally_SaleNatureOfTransaction.GovernmentContract, "True,False,0.00");
            return Ht_LedgerType;
        }
        /// <summary>
        /// Maps each sale enum member to its numeric code string, the reverse of
        /// NatureOfTransaction_Sale. GetSaleNatureofTransaction reads its results from this table.
        /// The only non-enum key is the plain int 0, mapped to "0". Codes 14 and 15 have no entry.
        /// </summary>
        public static Hashtable NoT_Sale()
        {
            Hashtable Ht_NoT = new Hashtable();

            Ht_NoT.Add(0, "0");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.SalesIcludingAccrualOfCST, "1");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.LocalSales, "2");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.OutOfStateSales, "3");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransfer, "4");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.Sales, "5");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.MemoPartyInvoices, "6");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.ConsolidatedInvoices, "7");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.SalesAssetIH, "8");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.LocalSalesAssetIH, "9");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.OutOfStateSalesAssetIH, "10");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransferAssetIH, "11");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.RejectionOut, "12");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.StockTransfer, "13");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.JobWork, "16");
            Ht_NoT.Add(Tally_SaleNatureOfTransaction.GSTLocalSales, "17");
            return Ht_NoT;
        }
        /// <summary>
        /// Maps numeric code strings to sale enum members, the reverse of NoT_Sale. The empty
        /// string maps to a boxed int 0 rather than to an enum member.
        /// GetSaleTaxClassicficationName uses this table by default.
        /// </summary>
        public static Hashtable NatureOfTransaction_Sale()
        {
            Hashtable retVal = new Hashtable();
            retVal.Add("", 0);
            retVal.Add("1", Tally_SaleNatureOfTransaction.SalesIcludingAccrualOfCST);
            retVal.Add("2", Tally_SaleNatureOfTransaction.LocalSales);
            retVal.Add("3", Tally_SaleNatureOfTransaction.OutOfStateSales);
            retVal.Add("4", Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransfer);
            retVal.Add("5", Tally_SaleNatureOfTransaction.Sales);
            retVal.Add("6", Tally_SaleNatureOfTransaction.MemoPartyInvoices);
            retVal.Add("7", Tally_SaleNatureOfTransaction.ConsolidatedInvoices);
            retVal.Add("8", Tally_SaleNatureOfTransaction.SalesAssetIH);
            retVal.Add("9", Tally_SaleNatureOfTransaction.LocalSalesAssetIH);
            retVal.Add("10", Tally_SaleNatureOfTransaction.OutOfStateSalesAssetIH);
            retVal.Add("11", Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransferAssetIH);
            retVal.Add("12", Tally_SaleNatureOfTransaction.RejectionOut);
            retVal.Add("13", Tally_SaleNatureOfTransaction.StockTransfer);
            retVal.Add("16", Tally_SaleNatureOfTransaction.JobWork);
            retVal.Add("17", Tally_SaleNatureOfTransaction.GSTLocalSales);
            return retVal;
        }
        /// <summary>
        /// Turns a sale code string into its Tally tax classification label. Callers that convert
        /// many rows can pass one prebuilt table as Ht_NatureOfTransaction so it is not rebuilt
        /// each time. A code that is absent from the table returns "". For example, "1" with
        /// TaxRate 12.50m finds SalesIcludingAccrualOfCST and returns "CST-4 12.50%".
        /// </summary>
        public static string GetSaleTaxClassicficationName(string NatureOfTransaction, decimal TaxRate, Hashtable Ht_NatureOfTransaction = null)
        {
            string Retval = "";
            Hashtable Ht = Ht_NatureOfTransaction;
            if (Ht == null)
            {
                Ht = NatureOfTransaction_Sale();
            }
            if (Ht.ContainsKey(NatureOfTransaction))
            {
                // The table value is unboxed to the enum. A caller-supplied table whose values are
                // not of this enum type makes this cast throw InvalidCastException.
                Tally_SaleNatureOfTransaction type = (Tally_SaleNatureOfTransaction)Ht[NatureOfTransaction];
                if (type == Tally_SaleNatureOfTransaction.SalesIcludingAccrualOfCST)
                {
                    // The rate is appended with decimal.ToString for the current culture. Decimal
                    // keeps its scale, so 12.5m gives "CST-4 12.5%" and 12.50m gives "CST-4
                    // 12.50%". Only this branch and the OutOfStateSales and JobWork branches
                    // include the rate.
                    Retval = "CST-4 " + TaxRate + "%";
                }
                else if (type == Tally_SaleNatureOfTransaction.LocalSales)
                {
                    Retval = "Tax GSTLocalSales";
                }
                else if (type == Tally_SaleNatureOfTransaction.OutOfStateSales)
                {
                    Retval = "CST Exempt " + TaxRate + "%";
                }
                else if (type == Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransfer)
                {
                    Retval = "Taxable Export Before Custom-form H";
                }
                else if (type == Tally_SaleNatureOfTransaction.Sales)
                {
                    Retval = "NoTax GSTLocalSales";
                }
                else if (type == Tally_SaleNatureOfTransaction.MemoPartyInvoices)
                {
                    Retval = "Not Applicable";
                }
                else if (type == Tally_SaleNatureOfTransaction.ConsolidatedInvoices)
                {
                    Retval = "@4";
                }
                else if (type == Tally_SaleNatureOfTransaction.SalesAssetIH)
                {
                    Retval = "@5";
                }
                else if (type == Tally_SaleNatureOfTransaction.LocalSalesAssetIH)
                {
                    Retval = "VAT+Surcharge";
                }
                else if (type == Tally_SaleNatureOfTransaction.OutOfStateSalesAssetIH)
                {
                    Retval = "CST 2%";
                }
                else if (type == Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransferAssetIH)
                {
                    // This label is the literal text "11". GetSaleNatureofTransaction matches it
                    // exactly and maps it back to the code for this same enum member.
                    Retval = "11";
                }
                else if (type == Tally_SaleNatureOfTransaction.RejectionOut)
                {
                    Retval = "@8";
                }
                else if (type == Tally_SaleNatureOfTransaction.StockTransfer)
                {
                    Retval = "@9";
                }
                else if (type == Tally_SaleNatureOfTransaction.JobWork)
                {
                    Retval = "Inward JW " + TaxRate + "%";
                }
                else if (type == Tally_SaleNatureOfTransaction.GSTLocalSales)
                {
                    Retval = "GSTLocalSales";
                }
                else
                {
                    Retval = "";
                }
            }
            return Retval;
        }
        /// <summary>
        /// Reverse of GetSaleTaxClassicficationName: returns the numeric code string for a
        /// classification label, or "" when nothing matches. The input goes through clsCommon.LTrim
        /// and clsCommon.LCase first, so case does not matter, but only leading whitespace is
        /// removed before the exact comparisons.
        /// </summary>
        public static string GetSaleNatureofTransaction(string TaxClassicficationName)
        {
            TaxClassicficationName = clsCommon.LCase(clsCommon.LTrim(TaxClassicficationName));
            string Retval = "";
            // NoT_Sale is built before the empty-input check, so an empty label still pays for
            // building the table.
            var Dic = NoT_Sale();
            // Input that is empty after trimming returns "" at once, without testing any label.
            if (clsCommon.LCase(TaxClassicficationName) == "")
            {
                return Retval;
            }
            // Each branch compares the input exactly with a fixed label that is trimmed and
            // lower-cased the same way. The first branch that matches sets the result from
            // NoT_Sale.
            if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Tax GSTLocalSales")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.LocalSales]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("CST Exempt ")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.OutOfStateSales]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Taxable Export Before Custom-form H")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransfer]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("NoTax GSTLocalSales")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.Sales]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Not Applicable")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.MemoPartyInvoices]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("@4")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.ConsolidatedInvoices]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("@5")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.SalesAssetIH]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("VAT+Surcharge")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.LocalSalesAssetIH]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("CST 2%")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.OutOfStateSalesAssetIH]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("11")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.OfWhichExportOthanCESATransferAssetIH]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("@8")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.RejectionOut]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("@9")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.StockTransfer]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("GSTLocalSales")))
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.GSTLocalSales]);
            }
            else if (clsCommon.LCase(TaxClassicficationName).IndexOf(clsCommon.LCase(clsCommon.Trim("CST-4 ")), StringComparison.Ordinal) >= 0)
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.SalesIcludingAccrualOfCST]);
            }
            else if (clsCommon.LCase(TaxClassicficationName).IndexOf(clsCommon.LCase(clsCommon.Trim("Inward JW ")), StringComparison.Ordinal) >= 0)
            {
                Retval = clsCommon.NZ(Dic[Tally_SaleNatureOfTransaction.JobWork]);
            }
            // An input that matched no branch is returned as "".
            return Retval;
        }
        #endregion
        #region

        #region Purchase
        /// <summary>
        /// Purchase version of LedgerType_Sale: returns the option string for a boxed
        /// Tally_PurchaseNatureOfTransaction key, passed through clsCommon.LCase. A null key or one
        /// missing from the table returns "". The table is built before the null check, so it is
        /// built even for a null key.
        /// </summary>
        public static string LedgerType_Purchase(object _Key)
        {
            string retVal = "";
            Hashtable Ht_LedgerType = LedgerType_Purchase();
            if (_Key != null)
            {
                if (Ht_LedgerType.ContainsKey(_Key))
                {
                    retVal = clsCommon.LCase(Ht_LedgerType[_Key]);
                }
            }
            return retVal;
        }
        /// <summary>
        /// Builds the purchase ledger-type table. Members that are not listed here give "" from the
        /// overload above, and a duplicate key would make Add throw.
        /// </summary>
        public static Hashtable LedgerType_Purchase()
        {
            Hashtable Ht_LedgerType = new Hashtable();

            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.CentralTaxPaybleByUs, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.CentralTaxRecoverableFromUs, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSold, "3");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSucplusSold, "4");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.DemurrageCharges, "True,False,0.00");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSold, "5");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSurplus, "True,False,0.00");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ExceiseRecoverableFromUs, "True,False,0.00");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ExceiseTaxPaybleByUs, "True,False,0.00");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.Expenses, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ExpensesPostedToPurchaseSide, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.FabricationExpenses, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ICGSTPaybleByUs, "True,False");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ICGSTRecoverableFromUs, "5");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ICGSTWithCentralTaxInputInfo, "True,False,0.00");
            Ht_LedgerType.Add(Tally_PurchaseNatureOfTransaction.ICSTPaybleByUs, "True,False,0.00");

            return Ht_LedgerType;
        }
        /// <summary>
        /// Maps each purchase enum member to its numeric code string, "1" to "16". Unlike NoT_Sale,
        /// the plain int 0 key maps to "" rather than "0". GetPurchaseNatureofTransaction reads its
        /// results from this table.
        /// </summary>
        public static Hashtable NoT_Purchase()
        {
            Hashtable Ht_NoT = new Hashtable();

            Ht_NoT.Add(0, "");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.AccuralOfIGST, "1");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.AccuralOfIGSTOent, "2");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.CentralTaxPaybleByUs, "3");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.CentralTaxRecoverableFromUs, "4");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSold, "5");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSucplusSold, "6");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ICSTPaybleByUs, "7");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.DemurrageCharges, "8");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSold, "9");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSurplus, "10");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ExceiseRecoverableFromUs, "11");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ExceiseTaxPaybleByUs, "12");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.Expenses, "13");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ExpensesPostedToPurchaseSide, "14");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.FabricationExpenses, "15");
            Ht_NoT.Add(Tally_PurchaseNatureOfTransaction.ICGSTPaybleByUs, "16");
            return Ht_NoT;
        }
        /// <summary>
        /// Maps purchase code strings "1" to "16" to enum members, the reverse of NoT_Purchase. The
        /// empty string maps to a boxed int 0. GetPurchaseTaxClassicficationName uses this table by
        /// default.
        /// </summary>
        public static Hashtable NatureOfTransaction_Purchase()
        {
            Hashtable retVal = new Hashtable();

            retVal.Add("", 0);
            retVal.Add("1", Tally_PurchaseNatureOfTransaction.AccuralOfIGST);
            retVal.Add("2", Tally_PurchaseNatureOfTransaction.AccuralOfIGSTOent);
            retVal.Add("3", Tally_PurchaseNatureOfTransaction.CentralTaxPaybleByUs);
            retVal.Add("4", Tally_PurchaseNatureOfTransaction.CentralTaxRecoverableFromUs);
            retVal.Add("5", Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSold);
            retVal.Add("6", Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSucplusSold);
            retVal.Add("7", Tally_PurchaseNatureOfTransaction.ICSTPaybleByUs);
            retVal.Add("8", Tally_PurchaseNatureOfTransaction.DemurrageCharges);
            retVal.Add("9", Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSold);
            retVal.Add("10", Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSurplus);
            retVal.Add("11", Tally_PurchaseNatureOfTransaction.ExceiseRecoverableFromUs);
            retVal.Add("12", Tally_PurchaseNatureOfTransaction.ExceiseTaxPaybleByUs);
            retVal.Add("13", Tally_PurchaseNatureOfTransaction.Expenses);
            retVal.Add("14", Tally_PurchaseNatureOfTransaction.ExpensesPostedToPurchaseSide);
            retVal.Add("15", Tally_PurchaseNatureOfTransaction.FabricationExpenses);
            retVal.Add("16", Tally_PurchaseNatureOfTransaction.ICGSTPaybleByUs);
            return retVal;
        }

        /// <summary>
        /// Turns a purchase code string into its Tally tax classification label, or returns "" when
        /// the code is absent from the table. A caller can pass a prebuilt table so it is not
        /// rebuilt for each row. For example, "7" with TaxRate 2m finds ICSTPaybleByUs and returns
        /// "ECST(2) 2%".
        /// </summary>
        public static string GetPurchaseTaxClassicficationName(string NatureOfTransaction, decimal TaxRate, Hashtable Ht_NatureOfTransaction = null)
        {
            string RetVal = "";
            Hashtable Ht = Ht_NatureOfTransaction;
            if (Ht == null)
            {
                Ht = NatureOfTransaction_Purchase();
            }
            if (Ht.ContainsKey(NatureOfTransaction))
            {
                // The unboxing cast needs the table values to be
                // Tally_PurchaseNatureOfTransaction; values of another type make it throw
                // InvalidCastException.
                Tally_PurchaseNatureOfTransaction type = (Tally_PurchaseNatureOfTransaction)Ht[NatureOfTransaction];
                if (type == Tally_PurchaseNatureOfTransaction.AccuralOfIGST)
                {
                    // The rate is appended with the culture-dependent decimal.ToString. "1" with
                    // 18.00m gives "CENTRAL IGST INP(IN) @2 18.00%". The AccuralOfIGSTOent and
                    // ICSTPaybleByUs branches also include the rate.
                    RetVal = "CENTRAL IGST INP(IN) @2 " + TaxRate + "%";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.AccuralOfIGSTOent)
                {
                    RetVal = "IGST INP(IN) @2 " + TaxRate + "%";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.CentralTaxPaybleByUs)
                {
                    RetVal = "C.Tax G.C.L";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.CentralTaxRecoverableFromUs)
                {
                    // This label is the literal text "4". GetPurchaseNatureofTransaction matches
                    // it exactly and returns code "4" for this member.
                    RetVal = "4";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSold)
                {
                    RetVal = "Cust.Asset(assest)";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSucplusSold)
                {
                    RetVal = "CUSTOM ASSET IH";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ICSTPaybleByUs)
                {
                    RetVal = "ECST(2) " + TaxRate + "%";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.DemurrageCharges)
                {
                    RetVal = "Demurrage";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSold)
                {
                    RetVal = "Excise IH";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSurplus)
                {
                    RetVal = "EXCISE SURPLUS";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ExceiseRecoverableFromUs)
                {
                    RetVal = "SSI D.S.Rs";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ExceiseTaxPaybleByUs)
                {
                    RetVal = "SSI E. D.GCL";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.Expenses)
                {
                    RetVal = "A(0.0D-a)GDR";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ExpensesPostedToPurchaseSide)
                {
                    RetVal = "S(III-IA-a";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.FabricationExpenses)
                {
                    RetVal = "F(3T)";
                }
                else if (type == Tally_PurchaseNatureOfTransaction.ICGSTPaybleByUs)
                {
                    RetVal = "ECGN (Acce-1)";
                }
                else
                {
                    RetVal = "";
                }
            }
            return RetVal;
        }
        /// <summary>
        /// Reverse of GetPurchaseTaxClassicficationName: returns the numeric code string for a
        /// label, or "" when nothing matches. The input is run through clsCommon.LTrim and
        /// clsCommon.LCase, so only leading whitespace is removed and case does not matter.
        /// </summary>
        public static string GetPurchaseNatureofTransaction(string TaxClassicficationName)
        {
            TaxClassicficationName = clsCommon.LCase(clsCommon.LTrim(TaxClassicficationName));
            string Retval = "";
            var Dic = NoT_Purchase();
            // Input that is empty after trimming returns "" before any label is compared.
            if (clsCommon.LCase(TaxClassicficationName) == "")
            {
                return Retval;
            }
            // Exact comparisons come first, each against a trimmed, lower-cased fixed label. The
            // first branch that matches decides the code, which is read from NoT_Purchase.
            if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("C.Tax G.C.L")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.CentralTaxPaybleByUs]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("4")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.CentralTaxRecoverableFromUs]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Cust.Asset(assest)")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSold]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("CUSTOM ASSET IH")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.CustomsDutyOnAssetSucplusSold]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Not Applicable")))
            {
                // This branch matches the exact label "Not Applicable" and returns the
                // DemurrageCharges code, "8".
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.DemurrageCharges]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("Excise IH")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSold]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("EXCISE SURPLUS")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ExceiseOnAssetsSurplus]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("SSI D.S.Rs")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ExceiseRecoverableFromUs]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("ECGL(T2)")))
            {
                // This branch matches the exact label "ECGL(T2)" and returns the
                // ExceiseTaxPaybleByUs code, "12".
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ExceiseTaxPaybleByUs]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("A(0.0D-a)GDR")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.Expenses]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("S(III-IA-a")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ExpensesPostedToPurchaseSide]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("F(3T)")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.FabricationExpenses]);
            }
            else if (clsCommon.LCase(TaxClassicficationName) == clsCommon.LCase(clsCommon.Trim("ECGN (Acce-1)")))
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ICGSTPaybleByUs]);
            }
            else if (clsCommon.LCase(TaxClassicficationName).IndexOf(clsCommon.LCase(clsCommon.Trim("IGST INP(IN) @2 ")), StringComparison.Ordinal) >= 0)
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.AccuralOfIGSTOent]);
            }
            else if (clsCommon.LCase(TaxClassicficationName).IndexOf(clsCommon.LCase(clsCommon.Trim("CENTRAL IGST INP(IN) @2 ")), StringComparison.Ordinal) >= 0)
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.AccuralOfIGST]);
            }
            else if (clsCommon.LCase(TaxClassicficationName).IndexOf(clsCommon.LCase(clsCommon.Trim("ECST(2) ")), StringComparison.Ordinal) >= 0)
            {
                Retval = clsCommon.NZ(Dic[Tally_PurchaseNatureOfTransaction.ICSTPaybleByUs]);
            }
            // An input that matched no branch is returned as "".
            return Retval;
        }
        #endregion
        #endregion
        #region Writefile
        /// <summary>
        /// Writes Contents to FileName inside the folder Path. The folder is created if it is
        /// missing, and an existing file of that name is deleted first. Exceptions from these
        /// preparation steps are swallowed by the empty catch, but an exception from the write
        /// itself reaches the caller.
        /// </summary>
        public static bool WriteFile(string Path, string FileName, string Contents)
        {
            //-- Kiểm tra và tạo thư mục --//
            try
            {
                if (!clsCommon.fnc_CheckExistDir(Path))
                {
                    Directory.CreateDirectory(Path);
                }
                // The folder and file name are joined with a literal backslash, the Windows path
                // separator, and Path is reused to hold the full file path.
                Path = clsCommon.NZ(Path) + @"\" + FileName;
                if (clsCommon.fnc_CheckExistFile(Path))
                {
                    File.Delete(Path);
                }
            }
            catch
            {
            }
            //-- Ghi dữ liệu --//
            File.WriteAllText(Path, Contents);
            // This line runs only after File.WriteAllText returns without throwing, so true means
            // the contents were written.
            return true;
        }
        #endregion        
        #region ReadCooperation

        /// <summary>
        /// Reads the Tally server and port from an XML settings file into TallyServer and returns
        /// whether it is enabled. The settings are reset first, so a missing file, an unreadable
        /// file, or one with fewer than two ITEMS nodes leaves the feature disabled with empty
        /// values. Exceptions are swallowed.
        /// </summary>
        public static bool ReadTallyConfig(string FilePath)
        {
            try
            {
                TallyServer.IsEnabled = false;
                TallyServer.Server = "";
                TallyServer.Port = "";

                if (clsCommon.fnc_CheckExistFile(FilePath))
                {
                    var XMLDocument = new System.Xml.XmlDocument();
                    clsGSTUltity.fnc_LoadXMLIntoXMLDocument(ref XMLDocument, clsGSTUltity.fnc_ReadXMLValueIntoDataSet(FilePath));

                    if (XMLDocument != null)
                    {
                        // The ITEMS elements are returned in document order. Only the first two
                        // are read, and any later ones are ignored.
                        var xmlNodeList = XMLDocument.GetElementsByTagName("ITEMS");
                        if (xmlNodeList.Count >= 2)
                        {
                            TallyServer.IsEnabled = true;
                            // The first ITEMS element holds the server and the second holds the
                            // port. The "Server:" and "Port:" labels are removed with
                            // clsCommon.fnc_RemoveStringBySubString, the result is passed through
                            // clsCommon.VNOnly and the leading whitespace is trimmed. The port is
                            // kept as a string.
                            TallyServer.Server = clsCommon.LTrim(clsCommon.VNOnly(clsCommon.fnc_RemoveStringBySubString(xmlNodeList[0].InnerText, "Server:")));
                            TallyServer.Port = clsCommon.LTrim(clsCommon.VNOnly(clsCommon.fnc_RemoveStringBySubString(xmlNodeList[1].InnerText, "Port:")));
                        }
                    }
                }
            }
            catch
            {
            }
            return TallyServer.IsEnabled;
        }

        /// <summary>
        /// Process-wide settings that ReadTallyConfig fills in. Every call resets all three
        /// properties before reading, so their values always come from the most recent call.
        /// </summary>
        public static class TallyServer
        {
            public static bool IsEnabled { get; set; }
            public static string Server { get; set; }
            public static string Port { get; set; }
        }

        #endregion
        /// <summary>
        /// Rewrites TBS.TDL in the Tally folder so that it includes the Reports.TDL file found in
        /// StartUpPath. Returns true once the file has been rewritten. Returns false, after writing
        /// a message to a log file in StartUpPath, when the folder or file is missing or any step
        /// throws.
        /// </summary>
        public static bool WriteTDL(string StartUpPath, string TallyPath)
        {
            try
            {
                // An empty TallyPath or a missing TBS.TDL ends the method early. A null TallyPath
                // throws on .Length instead and is handled by the catch below.
                if (TallyPath.Length == 0 || !clsCommon.fnc_CheckExistFile(TallyPath + @"\TBS.TDL"))
                {
                    clsCommon.WriteErrorLog($"{StartUpPath}\\Log{clsCommon.MMYYYY(DateTime.Now)}.txt", "Không ghi được file TBS.TDL vào thư mục Tally, do Tally chưa cài đặt hoặc đường dẫn đến Tally chưa đúng!\r\nKhông thể in ấn được, chỉ có thể gửi dữ liệu đến Tally");
                    return false;
                }
                // The whole file is read into memory before anything is written, so the same path
                // can be overwritten safely at the end.
                var TDLText = File.ReadAllLines(TallyPath + @"\TBS.TDL");
                var List = new System.Collections.Generic.List<string>();
                foreach (var item in TDLText)
                {
                    // Any line that contains the marker text, ignoring case, is dropped and
                    // replaced with two include lines: one for TBS.TDL and one for the full path
                    // of Reports.TDL under StartUpPath. Because the marker line is replaced,
                    // running the method again does not add the include lines a second time.
                    if (clsCommon.LCase(item).IndexOf(clsCommon.LCase("Use: ÔGSTFORMRU"), StringComparison.Ordinal) >= 0)
                    {
                        List.Add("Include : TBS.TDL");
                        List.Add($"Include: {StartUpPath}\\Reports.TDL");
                    }
                    else if (clsCommon.LCase(item).IndexOf(clsCommon.LCase("Include: Reports.TDL"), StringComparison.Ordinal) < 0)
                    {
                        // Debug.WriteLine compiles only when DEBUG is defined, so kept lines are
                        // echoed to the debug output in debug builds only.
                        System.Diagnostics.Debug.WriteLine(item);
                        List.Add(item);
                    }
                }
                // File.WriteAllLines replaces the whole file with the edited lines, in their
                // original order.
                File.WriteAllLines(TallyPath + @"\TBS.TDL", List);
                return true;
            }
            catch (Exception ex)
            {
                // The logged message includes the current date, the calling method's name from
                // clsCommon.fnc_GetMethodName and the full exception text.
                clsCommon.WriteErrorLog($"{StartUpPath}\\Log{clsCommon.MMYYYY(DateTime.Now)}.txt", $"{clsCommon.DDMMYYYY(DateTime.Now)} >> {clsCommon.fnc_GetMethodName()} >>Không ghi được file TBS.TDL vào thư mục Tally, do Tally chưa cài đặt hoặc đường dẫn đến Tally chưa đúng!\r\nKhông thể in ấn được, chỉ có thể gửi dữ liệu đến Tally\r\n{ex.ToString()}");
                return false;
            }
        }

        /// <summary>
        /// Appends one line to a log file under the application's startup folder. logFilename is
        /// joined to Application.StartupPath with no separator added, so it must begin with a
        /// backslash, as the default "\TLog.txt" does.
        /// </summary>
        public static void WriteErrorLog(string ErrMsg, string logFilename = @"\TLog.txt")
        {
            // Passing true to the StreamWriter constructor opens the file for appending, and the
            // file is created if it does not exist.
            StreamWriter writer = new StreamWriter(Application.StartupPath + logFilename, true);
            // Each entry is written as the message, ": ", the clsCommon.DDMMYYYYHHMM timestamp,
            // "--->" and the GSTAPPENTITY.Utility.NowInFull value, ending with CRLF.
            writer.Write(ErrMsg + ": " + clsCommon.DDMMYYYYHHMM(DateTime.Now) + "--->" + GSTAPPENTITY.Utility.NowInFull() + "\r\n");
            writer.Close();
            writer.Dispose();
        }

    }
}
