/*
 * Reads received TCS credit for one assessee, premise, financial year and month. Both methods call
 * the same GST_2TCSCreditReceived procedure under the key "TCSCredit" through CommDALC.GetDataset.
 * The compare variant adds one extra named argument. Both return an empty DataSet after logging
 * any exception.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Data;
using Brasatia.ExceptionManagement;
using GSTUtility;
using MySql.Data.MySqlClient;
using System.Data.SqlClient;
using GSTEntity;

namespace GSTDALC
{
    public class GST_2TCSCreditReceived_DALC : BaseDALC
    {
        #region Variable

        Dictionary<string, string> dicComm;

        #endregion Variable

        #region Constructor

        public GST_2TCSCreditReceived_DALC()
        {
        }

        #endregion Constructor

        #region ReadData

        public DataSet GetTCSCreditData(double AsseseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsTCSCredit = new DataSet();
            dicComm = new Dictionary<string, string>();

            try
            {
                // The parameter names here are @pintAsseseeId and @pintPremiseId, unlike the
                // @pintCompanyId used by the purchase register classes.
                dicComm.Add("TCSCredit", "EXEC GST_2TCSCreditReceived @pintAsseseeId=" + AsseseeId + ", @pintPremiseId=" + PremiseId + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + MonthId);

                dsTCSCredit = CommDALC.GetDataset(this, dicComm, ref webexception);

                webex.PrintLogMessage(CommonConstants.EXIT);
            }
            catch (Exception ex)
            {
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }

            return dsTCSCredit;

        }

        public DataSet GetTCSCreditDataForCompare(double AsseseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsTCSCredit = new DataSet();
            dicComm = new Dictionary<string, string>();

            try
            {
                // The quoted literal 'Compare' is the only string argument; the four numbers are
                // concatenated without quotes.
                dicComm.Add("TCSCredit", "EXEC GST_2TCSCreditReceived @pintAsseseeId=" + AsseseeId + ", @pintPremiseId=" + PremiseId + ", @pintFinancialYear=" + Fyear + ", @pintMonthId=" + MonthId + ", @Fuction='Compare'");

                dsTCSCredit = CommDALC.GetDataset(this, dicComm, ref webexception);

                webex.PrintLogMessage(CommonConstants.EXIT);
            }
            catch (Exception ex)
            {
                webex.PrintLogMessage(CommonConstants.ERROR);
                webex.ManageAppExceptions(CommonFuction.getException(ex));
            }

            // The key "TCSCredit" is the same as in GetTCSCreditData, so callers can read either
            // result the same way.
            return dsTCSCredit;

        }
        #endregion ReadData
    }
}
