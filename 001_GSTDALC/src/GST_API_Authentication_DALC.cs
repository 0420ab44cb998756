/*
 * Fetches a verification record for one company, business place, GSTIN code and user name through
 * the SP_GetVerficationID procedure. GetData puts the whole WHERE text into one @whrClause1
 * parameter for BaseDALC. On an exception it records the error and returns the DataSet it holds,
 * which stays empty unless the query had already returned.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_API_Authentication_DALC: BaseDALC
    {
        Dictionary<string, string> dictWhereParams;

        #region custom methods

        public DataSet GetData(long AssesseeID, long PremiseID,string GSTIN, string UserID, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Single quotes are doubled, so ab'c is sent as 'ab''c', and a null GSTIN or user
                // becomes an empty literal; the numeric ids are inserted as plain text.
                this.dictWhereParams.Add("@whrClause1", "where  CompanyId = " + AssesseeID + " and BusinessPlaceID=" + PremiseID + " and Code='" + (GSTIN ?? "").Replace("'", "''") + "' and UserName ='" + (UserID ?? "").Replace("'", "''") + "'");
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetVerficationID]", ref webexception);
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
