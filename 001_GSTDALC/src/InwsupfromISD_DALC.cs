/*
 * Reads party data and deletes inward-supply-from-ISD rows for an assessee's premise through
 * BaseDALC. Reads put a filter under the "where" key of a dictionary from GetDictionaryObject and
 * call SelectData; the delete builds a complete SQL statement and runs it with ExecuteSQL.
 * Failures of either kind are caught and written into the caller's BrasatiaException instead of
 * being thrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class InwsupfromISD_DALC : BaseDALC
    {
        #region " Private Variable "
        Dictionary<string, string> dbParams;

        #endregion

        public InwsupfromISD_DALC()
        {
        }

        #region " Query Select "

        public DataSet GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Only assessee and premise filter the party list; no year or month condition is
                // added.
                SetDictionaryValue(dbParams, "where", " F_get_querystring_rxv('AssesseeId',@AssesseeId) = " + Assesseeid + " and F_get_querystring_rxv('premiseid' ,@AssesseeId) = " + PremiseId + " ");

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

        public DataSet GetDataParty_ById(int prmPartyId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // Looks up by a single numeric condition; prmPartyId 9 gives the text "... = 9".
                string prmParams = "F_get_querystring_rxv('145',@AssesseeId) = " + prmPartyId + "";
                SetDictionaryValue(dbParams, "where", prmParams);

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

        #region " Query Insert "

        /// <returns>bool</returns>
        public bool DeleteInwsupfromISD( double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool retVal = false;
            string from = "P.Inwsupfrom_ISD";
            dbParams = GetDictionaryObject();

            try
            {
                // Assesseeid 12 and PremiseId 3 give "delete from P.Inwsupfrom_ISD where
                // assesseeid=12 and premiseid=3", which removes every matching row of that premise
                // with no year or month limit.
                string deleteStatement = "delete from " + from + " where assesseeid=" + Assesseeid + " and premiseid=" + PremiseId + "";

                retVal = ExecuteSQL(deleteStatement, ref webexception);
                SetStatusMessage(webexception, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                // False comes back both when ExecuteSQL reports failure and when it throws, so
                // callers read webexception to tell the two apart.
                retVal = false;
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            return retVal;
        }

      
        #endregion  

    }
}
