/*
 * Reads and deletes rows of GST_schGST_InvoicesIssued. The three read methods share one select
 * list and differ only in their WHERE clause: none for the full list, GSTDetailIDFld for one
 * invoice, and assessee, premise, year and month for a period. Each read builds a dictionary with
 * a single "Qry" entry, runs it with DBHelper.ExecuteDataSetWithDictonary and returns a DataSet.
 * The delete method builds its statement with DBHelper.MakeParam and runs it through
 * ExecuteBoolWithString. Every method writes a success or failure entry to the audit trail and, on
 * an exception, calls BrasatiaNotify and returns its default result instead of rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using BrasatiaException;

namespace GSTDALC
{
    /// <summary>
    /// Data Access Layer for GST_InvoicesIssued_DALC
    /// </summary>    
    public class GST_InvoicesIssued_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;
        /// <summary>
        /// Used only by GetDataGST_InvoicesIssuedById; the full-list and period methods both
        /// reassign sqlParam.
        /// </summary>
        private Dictionary<string, string> sqlParam1;
        /// <summary>
        /// getAllGST_InvoicesIssuedList method Gets  GST_InvoicesIssued data
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_InvoicesIssuedList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty when the query call throws.
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Rows of every StatusFld value are listed, newest GSTDetailIDFld first.
                // DocDtFormat is applied to EntryDtTMFld in the database and aliased back to the
                // same name, so callers read the formatted value under the original column name.
                sqlParam.Add("Qry", "select GSTDetailIDFld,InvoiceIDFld,InvoiceDateFld,SenderMasterGSTINFld,ReceiverMasterGSTINFld,InvoiceQTYFld,InvoiceAmountFld,BillToShipTOFld,BillToShipToGSTINFld,AddressforBIllingLine1fld,AddressforBIllingLine2fld,AddressforBIllingLine3fld,AddressforBIllingLine4fld,AddressforBIllingLine5fld,AddressForBillingStateFld,Addressforshippingline1fld,Addressforshippingline2fld,Addressforshippingline3fld,Addressforshippingline4fld,Addressforshippingline5fld,AddressForshippingStateFld,ApplycableOfTaxForSaleOfServicesFld,DocumentTypeFld,supplyTypeFld,SubsupplyTypeFld,TransportTypeFld,FYearFld,MonthIdFld,StatusFld,DocDtFormat(EntryDtTMFld) as EntryDtTMFld,EditedDtTMFld from GST_schGST_InvoicesIssued order by GSTDetailIDFld DESC;");
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                // The exception is swallowed after logging and notification, and the caller gets
                // the empty DataSet created above.
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }

        /// <summary>
        /// getGST_InvoicesIssuedById method Gets  GST_InvoicesIssued data
        /// </summary>
        /// <param name="prmId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_InvoicesIssuedById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam1 = UTILITIES.Utility.CreateDictionary();
                // prmId is matched against GSTDetailIDFld, not an Id column; for prmId 1005 the
                // clause reads "where GSTDetailIDFld = 1005".
                sqlParam1.Add("Qry", "select GSTDetailIDFld,InvoiceIDFld,InvoiceDateFld,SenderMasterGSTINFld,ReceiverMasterGSTINFld,InvoiceQTYFld,InvoiceAmountFld,BillToShipTOFld,BillToShipToGSTINFld,AddressforBIllingLine1fld,AddressforBIllingLine2fld,AddressforBIllingLine3fld,AddressforBIllingLine4fld,AddressforBIllingLine5fld,AddressForBillingStateFld,Addressforshippingline1fld,Addressforshippingline2fld,Addressforshippingline3fld,Addressforshippingline4fld,Addressforshippingline5fld,AddressForshippingStateFld,ApplycableOfTaxForSaleOfServicesFld,DocumentTypeFld,supplyTypeFld,SubsupplyTypeFld,TransportTypeFld,FYearFld,MonthIdFld,StatusFld,DocDtFormat(EntryDtTMFld) as EntryDtTMFld,EditedDtTMFld from GST_schGST_InvoicesIssued where GSTDetailIDFld = " + prmId);
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam1, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }

        /// <summary>
        /// getGST_InvoicesIssuedById method Gets  GST_InvoicesIssued data
        /// </summary>
        /// <param name="assesseeId"></param>
        /// <param name="premiseId"></param>
        /// <param name="fyear"></param>
        /// <param name="MonthId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_InvoicesIssuedByAssesseeIDPremiseIDFYear(double assesseeId, double premiseId, double fyear, double MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // The four values are concatenated in order into tests on AssesseeIdFld,
                // PremiseFld, Fyear and MonthId, so assesseeId 3, premiseId 7, fyear 18 and
                // MonthId 4 give "AssesseeIdFld=3 and PremiseFld=7 and Fyear=18 and MonthId=4".
                // The filter columns Fyear and MonthId are named differently from FYearFld and
                // MonthIdFld in the select list, and no ORDER BY is applied.
                sqlParam.Add("Qry", "select GSTDetailIDFld,InvoiceIDFld,InvoiceDateFld,SenderMasterGSTINFld,ReceiverMasterGSTINFld,InvoiceQTYFld,InvoiceAmountFld,BillToShipTOFld,BillToShipToGSTINFld,AddressforBIllingLine1fld,AddressforBIllingLine2fld,AddressforBIllingLine3fld,AddressforBIllingLine4fld,AddressforBIllingLine5fld,AddressForBillingStateFld,Addressforshippingline1fld,Addressforshippingline2fld,Addressforshippingline3fld,Addressforshippingline4fld,Addressforshippingline5fld,AddressForshippingStateFld,ApplycableOfTaxForSaleOfServicesFld,DocumentTypeFld,supplyTypeFld,SubsupplyTypeFld,TransportTypeFld,FYearFld,MonthIdFld,StatusFld,DocDtFormat(EntryDtTMFld) as EntryDtTMFld,EditedDtTMFld from GST_schGST_InvoicesIssued where AssesseeIdFld=" + assesseeId + " and PremiseFld=" + premiseId + " and Fyear="+fyear+" and MonthId="+MonthId);
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }
        /// <summary>
        /// This method is used to delete the record of particular item in the GST_InvoicesIssued table.
        /// </summary>
        /// <param name="Id"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public Boolean DeleteInvoicesIssued(double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays false unless ExecuteBoolWithString returns true; the catch block also sets it
            // back to false.
            Boolean result = false;
            try
            {
                // Only rows still marked StatusFld = 'A' are removed, so an Id whose row has
                // another status deletes nothing. MakeParam combines the SITUATION_DELETE constant
                // with the statement into the single string that ExecuteBoolWithString takes.
                string situation = UTILITIES.DBHelper.MakeParam(UTILITIES.Constants.situation.SITUATION_DELETE, "delete from GST_schGST_InvoicesIssued where  StatusFld = 'A' and GSTDetailIDFld = " + Id);
                // The helper's boolean is returned unchanged. The success audit entry below is
                // written whatever that boolean is, as long as no exception is thrown.
                result = DBHelper.ExecuteBoolWithString(this, situation, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (Exception ex)
            {
                result = false;
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return result;
        }
    }    
}
