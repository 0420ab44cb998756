/*
 * Builds and runs the stored-procedure calls that fetch one month's purchase extraction data for
 * an assessee and premise. Each public method starts a fresh command dictionary, adds two EXEC
 * strings keyed by name, and hands them together to CommDALC.GetDataset, which returns a single
 * DataSet. The two methods take the same four arguments and differ only in the procedures they
 * call and the keys they use. Any exception is logged and passed to the shared exception handler,
 * and the caller then gets an empty DataSet.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Data;
using Brasatia.ExceptionManagement;
using GSTUtility;

namespace GSTDALC
{
    public class GST_2PurchaseRegisterDump_DALC : BaseDALC
    {
        #region Variable

        /// <summary>
        /// Replaced at the start of every call, so commands from an earlier call never carry over
        /// into the next DataSet request.
        /// </summary>
        Dictionary<string, string> dicComm;

        #endregion Variable

        #region Constructor

        public GST_2PurchaseRegisterDump_DALC()
        {
        }

        #endregion Constructor

        #region ReadWriteData

        /// <summary>
        /// Uses the keys "InputExtraction" and "InputExtractionPending", so callers reading the
        /// result must use this method's naming, not the one in GetInvoiceListR2.
        /// </summary>
        public DataSet GetInvoiceList(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsGst = new DataSet();
            dicComm = new Dictionary<string, string>();

            try
            {
                // Values are joined into the text as they stand; for AsseseeId 12, Premiseid 3,
                // Fyear 24, Monthid 4 the command ends "@pintAsseseeid=12, @pintCompanyId=3,
                // @pintFinancialYear=24, @pintMonthId=4".
                dicComm.Add("InputExtraction", "EXEC R2_GSTR2InputExtraction @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                dicComm.Add("InputExtractionPending", "EXEC R2_GSTR2InputExtractionPending @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                // Both commands go out in one call, so the pending results arrive in the same
                // DataSet as the extraction results.
                dsGst = CommDALC.GetDataset(this, dicComm, ref webexception);

                webex.PrintLogMessage(CommonConstants.EXIT);
            }
            catch (Exception ex)
            {
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }
            
            // If GetDataset threw, dsGst is still the empty DataSet created at the top.
            return dsGst;

        }


        /// <summary>
        /// Same arguments and flow as GetInvoiceList, but it calls the _For2A procedures and uses
        /// the keys "Invoice" and "Pending".
        /// </summary>
        public DataSet GetInvoiceListR2(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsGst = new DataSet();
            dicComm = new Dictionary<string, string>();

            try
            {
                dicComm.Add("Invoice", "EXEC R2_GSTR2InputExtraction_For2A @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                dicComm.Add("Pending", "EXEC R2_GSTR2InputExtractionPending_For2A @pintAsseseeid=" + AsseseeId + ", @pintCompanyId=" + Premiseid + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + Monthid);

                dsGst = CommDALC.GetDataset(this, dicComm, ref webexception);

                webex.PrintLogMessage(CommonConstants.EXIT);
            }
            catch (Exception ex)
            {
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }

            return dsGst;

        }

        #endregion ReadWriteData
    }
}
