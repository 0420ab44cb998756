/*
 * Reads the Tally ledger master through BaseDALC, either as a full list selected by a procedure
 * name under the "mode" key or as one record filtered by its id. Errors are caught and written
 * into the caller's BrasatiaException, so a failing SelectData leaves the empty DataSet created at
 * the start as the result.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_TallyLedgerMaster_DALC : BaseDALC
    {
        #region " Private Variable "
        Dictionary<string, string> dbParams;
        /// <summary>
        /// Second dictionary, used only by the by-id lookup; the list method fills dbParams.
        /// </summary>
        Dictionary<string, string> dbParams1;

        #endregion

        public GST_TallyLedgerMaster_DALC()
        {
        }

        #region " Query Select "

        public DataSet GetDatagst_TallyLedgerMasterList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                SetDictionaryValue(dbParams, "mode", "P.GetGST_TallyLedgerMasterData");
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

        public DataSet GetDatagst_TallyLedgerMasterById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams1 = GetDictionaryObject();

            try
            {
                // The mode value is plain text built from the id; prmId 42 gives "ID=42",
                // replacing the procedure name the list method puts under the same key.
                SetDictionaryValue(dbParams1, "mode", "ID=" + prmId + "");
                resultDs = SelectData(dbParams1, ref webexception);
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
