/*
 * Reads and deletes rows of m_GST_ChallanDetails through the query helpers inherited from
 * BaseDALC. The two read methods put one select under the key GST_ChallanDetails in a dictionary
 * and pass it to PerformDataOperation. The delete builds one statement and passes it to
 * ExecuteBasicQuery. If a method's try block throws, the method sets the DALC_EXCEP status and
 * stores the exception message instead of letting the exception reach the caller.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_ChallanDetails_DALC : BaseDALC
    {
        /// <summary>
        /// Query dictionary that each read method fetches again from objDALCQuery.GetObject()
        /// before filling its key.
        /// </summary>
        Dictionary<string, string> LstQuery;
        public GST_ChallanDetails_DALC()
        {
        }

        public bool DeleteChallan(string Id, ref BrasatiaException.BrasatiaException webexception)
        {
            bool resultSucccess = false;
            try
            {
                long idValue;
                // This is only a guard. A non-empty Id that is not a whole number, such as "12a",
                // returns false without a database call. A null or empty Id passes through, and
                // the original string, not idValue, goes into the SQL.
                if (!string.IsNullOrEmpty(Id) && !long.TryParse(Id, out idValue))
                {
                    return resultSucccess;
                }
                // GetOptPara receives " where ", Id and the text " Id =<Id> and ". Its result sits
                // between the table name and the closing delflag ='N' condition, so only rows with
                // delflag 'N' can match.
                resultSucccess = ExecuteBasicQuery("Delete From m_GST_ChallanDetails " + GetOptPara(" where ", Id, " Id =" + Id + " and ") + " delflag ='N' ", ref webexception);
                // The success status is recorded only when ExecuteBasicQuery reports true; a false
                // result leaves the status untouched and returns false.
                if (resultSucccess == true)
                {
                    resultSucccess = true;
                    Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
                }
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
                resultSucccess = false;
            }
            return resultSucccess;
        }

        public DataSet GetDataGST_ChallanDetailsList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GST_ChallanDetails"] = "select * FROM m_GST_ChallanDetails where delflag='N'";
                ds = PerformDataOperation(LstQuery, ref webexception);
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return ds;

        }

        public DataSet GetDataGST_ChallanDetailsById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                // prmId is appended as text, so prmId 15 gives "... where delflag='N' and
                // ChallanDetailsId=15".
                LstQuery["GST_ChallanDetails"] = "select * FROM m_GST_ChallanDetails where delflag='N' and ChallanDetailsId=" + prmId;
                ds = PerformDataOperation(LstQuery, ref webexception);
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webex.expMessage = _ex.Message;
            }
            return ds;
        }
    }
}
