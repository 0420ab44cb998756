/*
 * Reads user master rows and user assignment data through BaseDALC, and checks whether a user name
 * is already taken. Each method builds a parameter dictionary from GetDictionaryObject, passes it
 * to SelectData and catches any exception into the caller's BrasatiaException. The name check
 * reads the nested GST_UserMaster table through the FormartDS and FormartDT helpers of
 * ApplicationRegistration_DALC and reduces the result to a bool.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_UserMaster_DALC : BaseDALC
    {
        #region " Private Variable "
        Dictionary<string, string> dbParams;


        #endregion

        public GST_UserMaster_DALC()
        {
        }

        #region " Query Select "

        public DataSet GetUserMasterData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                SetDictionaryValue(dbParams, "mode", "P.GetUserMasterData");
              
                resultDs = SelectData(dbParams, ref webexception);
                
                SetStatusMessage(webex, "DALC: SQL Query formation completed successfully");
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
            }
            // If SelectData throws, the empty DataSet created at the start is returned.
            return resultDs;
        }

        /// <summary>
        /// Returns true when the first row of the formatted result holds a GST_UserMaster table
        /// with at least one row; false means either no match or a failure, and only webexception
        /// tells them apart.
        /// </summary>
        public bool IsExistUserName(string UserName, ref BrasatiaException.BrasatiaException webexception)
        {
            dbParams = GetDictionaryObject();
           
            try
            {
                // Null becomes an empty string, then each backslash and each single quote is
                // doubled before the name is put inside quotes, so a'b\c becomes a''b\\c.
                string safeUserName = (UserName ?? "").Replace("\\", "\\\\").Replace("'", "''");
                SetDictionaryValue(dbParams, "mode", "P.GetUserMasterData");
                SetDictionaryValue(dbParams, "where", "F_get_querystring_rxv('username',username )='" + safeUserName + "'");
                
                DataSet resultDs = SelectData(dbParams, ref webexception);
                SetStatusMessage(webexception, "DALC: SQL Query formation completed successfully");

                // A null DataSet from SelectData falls through to the false return below.
                if (resultDs != null)
                {
                    if (ApplicationRegistration_DALC.FormartDS(resultDs).Rows.Count > 0)
                    {
                        if (ApplicationRegistration_DALC.FormartDT(ApplicationRegistration_DALC.FormartDS(resultDs).Rows[0]["GST_UserMaster"]).Rows.Count > 0)
                        {
                            if (ApplicationRegistration_DALC.FormartDT(ApplicationRegistration_DALC.FormartDS(resultDs).Rows[0]["GST_UserMaster"]).Rows.Count > 0)
                            {
                                return true;
                            }
                        }
                    }
                }
                return false;
            }
            catch (Exception e)
            {
                SetStatusMessage(webexception, "DALC: Database exception...Operation failed");
                populateExceptionDetails(webexception, ExceptionCategory.DATAACCESS, e);
                // An exception anywhere in the lookup yields false, the same answer as a name that
                // is not found.
                return false;
            }
        }

        public DataSet GetDataGST_AssignedData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // The two col keys carry procedure names with no user condition, unlike the
                // overload that takes a UserId.
                SetDictionaryValue(dbParams, "colGST_AssignedData", "P.GetGST_AssignedData");
                SetDictionaryValue(dbParams, "colGST_MenuAssigned", "P.GetGST_MenuAssigned");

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

        /// <returns>DataSet</returns>
        public DataSet GetDataGST_AssignedData(long UserId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet resultDs = new DataSet();
            dbParams = GetDictionaryObject();

            try
            {
                // UserId 15 yields "UserId=15" under mode and colGST_AssignedData and "UserId=15
                // ", with a trailing space, under colGST_MenuAssigned; these take the place of the
                // procedure names the parameterless overload sets.
                SetDictionaryValue(dbParams, "mode", "UserId=" + UserId + "");
                SetDictionaryValue(dbParams, "colGST_AssignedData", "UserId=" + UserId + "");
                SetDictionaryValue(dbParams, "colGST_MenuAssigned", "UserId=" + UserId + " ");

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
