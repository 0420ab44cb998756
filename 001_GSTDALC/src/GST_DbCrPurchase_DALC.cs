/*
 * Reads and clears debit and credit note data for the purchase side: a party list, a single note
 * with its party and detail lines, and monthly note lists with or without an approval filter. Each
 * reader fills the shared lstQuery field with table names mapped to SELECT text and sends them in
 * one GetDataSet call, so the caller gets one DataSet with a table per key. The delete method
 * sends two DELETE statements in one string through the inherited Delete. Every method writes
 * Success or Failed to the inherited webex object, and returns an empty DataSet or false when an
 * exception is caught.
 */
using System;
using System.Collections.Generic;
using System.Data;


using BrasatiaException;
namespace GSTDALC
{
    internal class GST_DbCrPurchase_DALC : BaseDALC
    {
        Dictionary<String, String> lstQuery;
        public GST_DbCrPurchase_DALC()
        {

        }
        /// <summary>
        /// Returns every row of gst_partymaster under the table key gst_SaleRegisterMaster, with no
        /// DelFlag filter, unlike GetPurchageDrCrData.
        /// </summary>
        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet lstSaleRegisterMaster = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                lstQuery.Add("gst_SaleRegisterMaster", "Select ID ,DealerName ,DisplayName ,TIN from gst_partymaster");
                lstSaleRegisterMaster = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return lstSaleRegisterMaster;
        }
        /// <summary>
        /// Empties gst_debitcreditnotemaster and gst_debitcreditnotedetails with no WHERE clause.
        /// bStatus starts true, takes Delete's result, and turns false only if an exception reaches
        /// the catch.
        /// </summary>
        public bool DeleteAllNotes(ref BrasatiaException.BrasatiaException webexception)
        {
            bool bStatus = true;
            try
            {
                string sQuery = "Delete from gst_debitcreditnotemaster;Delete from gst_debitcreditnotedetails";
                bStatus = Delete(sQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                bStatus = false;
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return bStatus;
        }
        public DataSet GetPurchageDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // The party row is found through the note's PartyMasterID. A party whose DelFlag
                // is not 0 yields an empty gst_partymaster table even though the master row still
                // comes back.
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN,Statecode from gst_partymaster Where DelFlag = 0 and id in (select partymasterid from gst_dbcrpurchasemaster where id=" + InvoiceId + ")");
                lstQuery.Add("gst_dbcrpurchasemaster", "Select Id, PartyMasterID, MonthID, NoteNum, SupplyType from gst_dbcrpurchasemaster where id=" + InvoiceId);
                // Detail lines are matched by DebitCreditNoteMasterId, so InvoiceId is the
                // master's Id, the same value used in the two queries above.
                lstQuery.Add("gst_dbcrpurchasedetails", "Select Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType,Reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_dbcrpurchasedetails where DebitCreditNoteMasterId = " + InvoiceId + "");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
        public DataSet GetGSTR2ADrCrListForApproval(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Only masters whose Action_Flag equals an empty string are returned; in SQL a
                // NULL Action_Flag does not equal '' either, so such rows are left out too.
                lstQuery.Add("gst_dbcrpurchasemaster", "Select AssesseeId,PremiseForFyearId, Id, PartyMasterID, MonthID, NoteNum, SupplyType from gst_dbcrpurchasemaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and Action_Flag=''");
                // The detail query repeats the master filter as a subquery, so both tables cover
                // the same notes: detail lines of a master with a non-empty Action_Flag are not
                // returned.
                lstQuery.Add("gst_dbcrpurchasedetails", "Select AssesseeId,PremisemasterId,Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType,Reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_dbcrpurchasedetails where DebitCreditNoteMasterId in (Select Id from  gst_dbcrpurchasemaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + Monthid + " and Action_Flag='')");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
        public DataSet GetGSTR2ADrCrList(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dslstInvoice = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                // Same shape as GetGSTR2ADrCrListForApproval but without the Action_Flag filter,
                // and Action_Flag is added to the master columns so the caller can see each note's
                // flag.
                lstQuery.Add("gst_dbcrpurchasemaster", "Select AssesseeId,PremiseForFyearId, Id, PartyMasterID, MonthID, NoteNum, SupplyType,Action_Flag from gst_dbcrpurchasemaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + Monthid + "");
                lstQuery.Add("gst_dbcrpurchasedetails", "Select AssesseeId,PremisemasterId,Id, DebitCreditNoteMasterId, NoteNum, Crdbdate, InvoiceNo, InvoiceDate, DifferVal, NoteType,Reasoncode, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue from gst_dbcrpurchasedetails where DebitCreditNoteMasterId in (Select Id from  gst_dbcrpurchasemaster where AssesseeId=" + AssesseeId + " and PremiseForFyearId=" + PremiseId + " and Fyear=" + Fyear + " and MonthId=" + Monthid + ")");
                dslstInvoice = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception ex)
            {
                webex.Message = "Failed";
                webex.DatabaseError = ex.Message;
            }
            return dslstInvoice;
        }
    }
}
