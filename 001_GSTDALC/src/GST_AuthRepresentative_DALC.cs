/*
 * Reads authorised representative rows through SP_GetAuthRepresentative, either for one assessee
 * and premise or for one record id. Each method fills its own dictionary with a single @whrClause1
 * clause on alias A and hands it to BaseDALC. Any exception is recorded before the method returns
 * the DataSet it holds.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_AuthRepresentative_DALC : BaseDALC
    {
        Dictionary<string, string> dictWhereParams;
        Dictionary<string, string> dictWhereParamsById;

        #region custom methods

        public DataSet GetDataGST_AuthRepresentativeList(double Assesseeid,double PremiseId ,ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // For Assesseeid 12 and PremiseId 3 the clause is where A.AssesseeId = 12 and
                // A.PremiseId = 3; no DelFlag test is made, so every row for that pair is listed.
                this.dictWhereParams.Add("@whrClause1", "where A.AssesseeId = " + Assesseeid + " and A.PremiseId = " + PremiseId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAuthRepresentative]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        public DataSet GetDataGST_AuthRepresentativeById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParamsById = new Dictionary<string, string>();
            try
            {
                // The id lookup ignores assessee and premise and returns whichever row has that
                // Id.
                this.dictWhereParamsById.Add("@whrClause1", "Where  A.Id=" + prmId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParamsById, "[SP_GetAuthRepresentative]", ref webexception);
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
