using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using BrasatiaException;

namespace GSTDALC
{
    /// <summary>
    /// Data Access Layer for GST_TallyCompList_DALC
    /// </summary>    
    public class GST_TallyCompList_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;

        /// <summary>
        /// getAllGST_CompListList method Gets  GST_CompList data 
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetComplist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Only companies whose TallyYear column equals the text '15' are listed. Rows are
                // ordered by AssesseeId ascending and, within an assessee, by PremiseId
                // descending.
                sqlParam.Add("Qry", "select AssesseeId,PremiseId,CompanyName,TallyFilePath,CINNO,Address,Mobile1,TallyYear,ITTaxNo from GST_schGST_TallyCompList where TallyYear = '15' order by AssesseeId, PremiseId DESC;");
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            // An empty DataSet is returned if the query throws.
            return ds;
        }       
    }    
}
