/*
 * Looks up ParamValue and ParamFlag rows in GST_schGST_smaster for a set of parameter IDs and
 * registration numbers. It runs one query through DBHelper.ExecuteDataSetWithDictonary and, after
 * auditing and notifying on failure, returns an empty DataSet.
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
    /// Data Access Layer for GST_smaster_DALC
    /// </summary>    
    public class GST_smaster_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;

        /// <summary>
        /// GetData method Gets  GST_smaster data
        /// </summary>
        public DataSet GetData(string CDKey_val, string RegID_val, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Each value from UTILITIES.QuotedStr.ForSqlInQuery is placed straight after "in",
                // so SQL needs it to be a complete parenthesised list. A row must match one of the
                // CDKey_val entries and one of the RegID_val entries.
                sqlParam.Add("Qry", @"select ParamValue,ParamFlag from GST_schGST_smaster where ParamID in " + UTILITIES.QuotedStr.ForSqlInQuery(CDKey_val) + " and CRegNo in " + UTILITIES.QuotedStr.ForSqlInQuery(RegID_val) + ";");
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
    }
}
