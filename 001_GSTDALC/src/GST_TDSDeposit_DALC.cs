/*
 * Reads TDS deposit data for one assessee, premise, financial year and month through BaseDALC.
 * Each method fills a parameter dictionary from GetDictionaryObject with filter text under the
 * keys "where" and "wherecolGST_TDSDepositDt" and hands it to SelectData. Status text and
 * exception details go into the caller's BrasatiaException instead of being thrown. The by-Id
 * method adds one more condition to narrow the result to a single deposit; the list method returns
 * the whole month.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_TDSDeposit_DALC : BaseDALC
    {
        #region " Private Variable "
        /// <summary>
        /// Reassigned through GetDictionaryObject at the start of each query method.
        /// </summary>
        Dictionary<string, string> dbParams;


        #endregion

        public GST_TDSDeposit_DALC()
        {
        }

        #region " Query Select "

        public DataSet GetDataGST_TDSDepositById(int Fyear, int MonthId, double Assesseeid, double PremiseId, double Id , ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // The numbers are concatenated straight into the condition text; with Assesseeid
                // 12, PremiseId 3, Fyear 1, MonthId 4 and Id 7 it reads "... = 12 and ... = 3 and
                // ... = 1 and ... = 4 and ... = 7".
                SetDictionaryValue(dbParams, "where", " F_get_querystring_rxv('AssesseeId',@AssesseeId) = " + Assesseeid + " and F_get_querystring_rxv('premiseid' ,@AssesseeId) = " + PremiseId +" and F_get_querystring_rxv('financialyear',@AssesseeId) = " + Fyear + " and F_get_querystring_rxv('monthid',@AssesseeId) = " + MonthId +" and F_get_querystring_rxv('4458',@AssesseeId) = " + Id + "");
                // The identical condition is stored a second time under the deposit-detail key, so
                // SelectData receives it under both keys.
                SetDictionaryValue(dbParams, "wherecolGST_TDSDepositDt", " F_get_querystring_rxv('AssesseeId',@AssesseeId) = " + Assesseeid + " and F_get_querystring_rxv('premiseid' ,@AssesseeId) = " + PremiseId + " and F_get_querystring_rxv('financialyear',@AssesseeId) = " + Fyear + " and F_get_querystring_rxv('monthid',@AssesseeId) = " + MonthId + " and F_get_querystring_rxv('4458',@AssesseeId) = " + Id + "");
                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                // If SelectData throws, the empty DataSet created at the start is returned, and
                // the failure is visible only through webexception.
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return resultDs;
        }

        public DataSet GetDataGST_TDSDepositList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Same filter as the by-Id query without the final Id condition, so every deposit
                // of that month for the premise comes back.
                SetDictionaryValue(dbParams, "where", " F_get_querystring_rxv('AssesseeId',@AssesseeId) = " + Assesseeid + " and F_get_querystring_rxv('premiseid' ,@AssesseeId) = " + PremiseId + " and F_get_querystring_rxv('financialyear',@AssesseeId) = " + Fyear + " and F_get_querystring_rxv('monthid',@AssesseeId) = " + MonthId + "");
                SetDictionaryValue(dbParams, "wherecolGST_TDSDepositDt", " F_get_querystring_rxv('AssesseeId',@AssesseeId) = " + Assesseeid + " and F_get_querystring_rxv('premiseid' ,@AssesseeId) = " + PremiseId + " and F_get_querystring_rxv('financialyear',@AssesseeId) = " + Fyear + " and F_get_querystring_rxv('monthid',@AssesseeId) = " + MonthId + "");

                resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return resultDs;
        }
       
        #endregion
    }
}
