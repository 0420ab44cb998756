/*
 * Lists bank records for one assessee and premise through SP_GetBankMaster, and sets a bank's
 * DelFlag with a direct UPDATE statement. Reads go through SelectQueryDataSet with a WHERE clause
 * on alias b. The update goes through ExecuteSqlQueryList as a one-statement list. Exceptions are
 * recorded and surface as the DataSet held or false.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_BankMaster_DALC : BaseDALC
    {
        Dictionary<string, string> dictWhereParams;
        #region custom methods
        public DataSet GetData(double AsseessId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();            
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Rows flagged 1 are left out; ids 12 and 3 give Where b.DelFlag <>1 and
                // b.AssesseeId =12 And b.PremiseId =3.
                this.dictWhereParams.Add("@whrClause1", "Where b.DelFlag <>1  and b.AssesseeId =" + AsseessId + " And b.PremiseId =" + PremiseId);
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetBankMaster]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
              
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }

        public bool UpdateDelFlag(long BankId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            bool isSuccess = false;
            List<string> sqlqueryList = new List<string>();
           
            try
            {
                // BankId 5 with DelFlag 1 gives update <bank table> set DelFlag = 1 Where Id=5,
                // which hides the bank from GetData; any other value, such as 0, lists it again.
                sqlqueryList.Add("update " + GST_BankMasterTBL.tableName + " set DelFlag = " + DelFlag
                                    + " Where Id=" + BankId);
                
                // The list holds one statement; the result is what ExecuteSqlQueryList reports,
                // and it stays false if an exception is caught first.
                isSuccess = base.ExecuteSqlQueryList(sqlqueryList, ref webexception);

                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return isSuccess;
        }

        #endregion
    }
}
