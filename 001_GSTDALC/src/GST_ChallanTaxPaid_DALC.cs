/*
 * Reads and deletes rows of m_GST_ChallanTaxPaid, using the same pattern as the other challan data
 * classes. The reads place one keyed select in the query dictionary and run it with
 * PerformDataOperation; the delete sends a single built statement to ExecuteBasicQuery. Each
 * method catches exceptions in its body, sets the DALC_EXCEP status and keeps the message.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_ChallanTaxPaid_DALC : BaseDALC
    {
        /// <summary>
        /// Query dictionary that is replaced from objDALCQuery.GetObject() at the start of both
        /// read methods, before the GST_ChallanTaxPaid key is set.
        /// </summary>
        Dictionary<string, string> LstQuery;

        public GST_ChallanTaxPaid_DALC()
        {

        }

        public bool DeleteChallan(string Id, ref BrasatiaException.BrasatiaException webexception)
        {
            bool resultSucccess = false;
            try
            {
                long idValue;
                // A non-empty Id that long.TryParse rejects, such as "x9", makes the method return
                // false before any SQL is built. Null or empty Id still continues to the delete,
                // and Id is concatenated as the raw string.
                if (!string.IsNullOrEmpty(Id) && !long.TryParse(Id, out idValue))
                {
                    return resultSucccess;
                }
                // The GetOptPara result (from " where ", Id and " Id =<Id>  and ") is placed
                // before the final delflag ='N' test, which limits the delete to rows still
                // flagged 'N'.
                resultSucccess = ExecuteBasicQuery("Delete from m_GST_ChallanTaxPaid " + GetOptPara(" where ", Id, " Id =" + Id + "  and ") + " delflag ='N' ", ref webexception);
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
        public DataSet GetDataGST_ChallanTaxPaidList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GST_ChallanTaxPaid"] = "select * FROM m_GST_ChallanTaxPaid where delflag='N'";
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

        public DataSet GetDataGST_ChallanTaxPaidById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                // Example: prmId 7 yields "select * FROM m_GST_ChallanTaxPaid where delflag='N'
                // and ChallanTaxPaidId=7".
                LstQuery["GST_ChallanTaxPaid"] = "select * FROM m_GST_ChallanTaxPaid where delflag='N' and ChallanTaxPaidId=" + prmId;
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
