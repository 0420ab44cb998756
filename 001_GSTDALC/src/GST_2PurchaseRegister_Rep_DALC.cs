/*
 * Runs the stored procedures behind the purchase register report: one clears stored register data,
 * and the other collects the monthly extraction results. DeletePurchageRegisterR2 executes a fixed
 * query taken from StoredProcConstants and returns whether it succeeded. GetInvoiceList adds four
 * EXEC commands to one dictionary and fetches them all in a single CommDALC.GetDataset call. Both
 * methods catch exceptions, log them, and hand them to the common handler instead of rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using GSTEntity;
using Brasatia.ExceptionManagement;
using GSTUtility;


namespace GSTDALC
{
    public class GST_2PurchaseRegister_Rep_DALC : BaseDALC
    {
        #region Variable

        Dictionary<string, string> dicComm;

        #endregion Variable

        #region Constructor

        public GST_2PurchaseRegister_Rep_DALC()
        {
        }

        #endregion Constructor

        #region ReadWriteData

        /// <summary>
        /// Takes no filter arguments, so it runs the same constant command every time; the returned
        /// flag comes straight from ExecQuery.
        /// </summary>
        public bool DeletePurchageRegisterR2(ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            try
            {
                string strQuery = StoredProcConstants.SP_DWConnectionString__R2_DeletePurchageRegisterR2.ToString();

                result = CommDALC.ExecQuery(this, strQuery, ref webexception);
                webex.PrintLogMessage(CommonConstants.EXIT);
            }
            catch (Exception ex)
            {
                // Forces a false result even if ExecQuery had already set result before the
                // exception.
                result = false;
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }
            return result;
        }

        /// <summary>
        /// Builds four commands with identical parameter lists; the resulting DataSet contains the
        /// output of all of them together, not one per call.
        /// </summary>
        public DataSet GetInvoiceList(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsGst = new DataSet();
            dicComm = new Dictionary<string, string>();

            try
            {
                #region Call Extraction Procedure

                // "Invoice" and "Pending" hold the reverse-charge checks: the first for entries,
                // the second for monthly TDS reverse charge.
                dicComm.Add("Invoice", "EXEC MCC_GST_Check_ReverseChargeEntries_For_R2 @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                dicComm.Add("Pending", "EXEC MCC_GST_Check_TdsReverseChargedMonthly_For_R2 @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                #endregion

                #region Call Extraction Procedure for Pending Credit

                // "InvoiceDetail" and "NoteDetail" run the extraction for invoices and for debit
                // notes received, with the same four values as above.
                dicComm.Add("InvoiceDetail", "EXEC MCC_GST_GST2InputExtraction_Invoice_For_R2 @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                dicComm.Add("NoteDetail", "EXEC MCC_GST_GST2InputExtraction_DebitNoteReceived_For_R2 @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                #endregion

                #region Call Select Procedure

                // The dictionary must be complete before this point, because all four commands are
                // sent in this single request.
                dsGst = CommDALC.GetDataset(this, dicComm, ref webexception);

                webex.PrintLogMessage(CommonConstants.EXIT);

                #endregion
            }
            catch (Exception ex)
            {
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }

            // On an exception this is the empty DataSet created at the start, so callers must
            // check for missing tables rather than for null.
            return dsGst;

        }

        #endregion ReadWriteData
    }
}
