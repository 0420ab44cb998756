/*
 * Declares the register entities as subclasses of EntityBaseNew; most add no column, so their Id
 * reads 0 and they count as new. The few that declare properties get columns in declaration order
 * for the cursor walk. A nullable property maps through its underlying type, so long? becomes
 * MySqlDbType.Int64 and int? becomes Int32. A null value counts as unchanged under
 * IsColumnChanged.
 */
using System;

namespace GSTEntity
{
    // The entities of the registers: sales, purchases, notes, advance tax, TDS/TCS, ISD/ITC, computation, challans.
    // Only the columns that the client layer (006) sets or reads are declared.

    [Serializable]
    public class GST2_DbCrPurchaseDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST2_DbCrPurchaseDetails_dup : EntityBaseNew
    {
    }

    [Serializable]
    public class GST2_DbCrPurchaseRegister : EntityBaseNew
    {
    }

    [Serializable]
    public class GST2_DbCrPurchaseRegister_dup : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_1B2CSA : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_1RHSNSummary_OutSup : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2AISDCreditReceived : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2ATCSCreditReceived : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2Intermediate4ITCReceived : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2ISDCreditReceived : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2ITCReceived : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2itemwisepurchaseregister : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2ItemwisePurchaseRegister_Rep : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2itemwisepurchaseregisterDump : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2purchaseregistermaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2PurchaseRegisterMaster_Rep : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2purchaseregistermasterDump : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_2TCSCreditReceivedcs : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AdvanceTaxDetailsR2 : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AdvanceTaxImpDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AdvanceTaxImpMaster : EntityBaseNew
    {
        /// <summary>
        /// Same hiding of the inherited Id as in the masters: this writable Id is what Find("ID")
        /// matches, so a non-zero value makes PEntityStatus 1.
        /// </summary>
        public long Id { get; set; }
        /// <summary>
        /// Null leaves the column unchanged under IsColumnChanged, while any value, even 0, counts
        /// as changed.
        /// </summary>
        public int? DeleteRow { get; set; }
    }

    [Serializable]
    public class GST_AdvanceTaxMasterR2 : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_Challan : EntityBaseNew
    {
        /// <summary>
        /// Its name does not equal "ID" under the case-insensitive match, so it never feeds the
        /// inherited Id. A challan therefore keeps PEntityStatus 0 even when ChallanId holds 15.
        /// </summary>
        public long? ChallanId { get; set; }
        /// <summary>GSTUtility.DeletedRow.Delete marks the challan for deletion.</summary>
        public int? DeleteRow { get; set; }
    }

    [Serializable]
    public class GST_ChallanDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_ChallanPayment : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_ChallanTaxPaid : EntityBaseNew
    {
    }

    [Serializable]
    public class gst_ComputationListData : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_CreditDistributionDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_CreditDistributionMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DbCrPurchaseDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DbCrPurchaseMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DebitCreditNoteDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DebitCreditNoteDetails_dup : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DebitCreditNoteMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_DebitCreditNoteMaster_dup : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_EcomItemwiseSaleRegister : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_EcomSalesRegisterMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_InvoicesIssued : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_ITC_ReversalR2 : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_ItemwisePurchageRegister : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_PurchageRegisterMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_TdsDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GSTR1A_DebitCreditNoteDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GSTR1A_DebitCreditNoteMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GSTR1A_ItemwiseSaleRegister : EntityBaseNew
    {
    }

    [Serializable]
    public class GSTR1A_SaleRegisterMaster : EntityBaseNew
    {
        /// <summary>
        /// Hides the inherited Id so the writable property becomes the column Find("ID") reads,
        /// which lets DeleteRow drive PEntityStatus.
        /// </summary>
        public long Id { get; set; }

        /// <summary>Marks the row to delete.</summary>
        public void DeleteRow(long id)
        {
            // A non-zero id, such as 7, makes PEntityStatus 1, so the row is treated as existing;
            // passing 0 leaves it new.
            Id = id;
        }

        /// <summary>The row stays (StateofEntity.Delete: the data layer keeps an existing row).</summary>
        public void RetainRow()
        {
            // EAction is a field, not a property, so it never joins the columns a statement
            // writes. PAction then reads 3.
            EAction = StateofEntity.Delete;
        }
    }

    /// <summary>
    /// Declares no column, like most classes here, so it relies on the base members alone.
    /// </summary>
    [Serializable]
    public class gstr2_tdscredit : EntityBaseNew
    {
    }

    [Serializable]
    public class GSTR2A_TDSCredit : EntityBaseNew
    {
    }
}
