/*
 * Reads assessee login records through SP_GetMakerChecker, either every row whose DelFlag is not 1
 * or the row with one id. Each method fills its own dictionary with a single @whrClause1 WHERE
 * string for BaseDALC. On an exception it records the error and returns the DataSet it holds.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_AssesseeLoginData_DALC : BaseDALC
    {
        Dictionary<string, string> dictWhereParams;
        /// <summary>
        /// Kept apart from dictWhereParams and filled only by the id lookup.
        /// </summary>
        Dictionary<string, string> dictWhereParamsById;

        #region custom methods

        public DataSet GetDataGST_AssesseeLoginDataList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Under SQL comparison rules a NULL DelFlag does not satisfy <>1, so such rows are
                // left out along with those flagged 1.
                this.dictWhereParams.Add("@whrClause1", "Where  DelFlag <>1");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetMakerChecker]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        public DataSet GetDataGST_AssesseeLoginDataById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParamsById = new Dictionary<string, string>();
            try
            {
                // A whole-number id such as 15 prints as where Id=15; no DelFlag test is applied,
                // so a row flagged 1 is still returned.
                this.dictWhereParamsById.Add("@whrClause1", "where Id=" + prmId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParamsById, "[SP_GetMakerChecker]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        #endregion
    }
}
