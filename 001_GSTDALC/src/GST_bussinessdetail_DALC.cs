/*
 * Reads and removes the business detail rows for one assessee and premise in
 * m_GST_bussinessdetail. The read passes a keyed select to PerformDataOperation, and the delete
 * sends a single statement string to ExecuteBasicQuery. Both methods catch exceptions and record
 * the DALC_EXCEP status and message.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_bussinessdetail_DALC : BaseDALC
    {
        Dictionary<string, string> LstQuery;

        public GST_bussinessdetail_DALC()
        {

        }

        public DataSet GetDataGST_GstRegistrationList(double Assesseeid,double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                // Unlike the other selects in these classes, no delflag filter is applied, so
                // every row for the Assesseeid and PremiseId pair is returned.
                LstQuery["GST_bussinessdetail"] = "select * FROM m_GST_bussinessdetail where m_GST_bussinessdetail.Assesseeid = " + Assesseeid + " and m_GST_bussinessdetail.PremiseId = " + PremiseId + "";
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

        public bool DeleteBusinessDetails(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {

            bool resultSucccess = false;
            try
            {
                // This is a hard delete: every row matching both Assesseeid and PremiseId is
                // removed, not flagged. Assesseeid 3 and PremiseId 1 give "where ... Assesseeid =
                // 3 and ... PremiseId = 1".
                string deleteQuery = "delete FROM  m_GST_bussinessdetail where  m_GST_bussinessdetail.Assesseeid = " + Assesseeid + " and m_GST_bussinessdetail.PremiseId = " + PremiseId + "";
                resultSucccess = ExecuteBasicQuery(deleteQuery, ref webexception);
                // The success status is set whenever no exception occurs, whatever
                // ExecuteBasicQuery returns, so the returned bool is the real outcome.
                Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
            }
            catch (Exception _ex)
            {
                resultSucccess = false;
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
            }
            return resultSucccess;
        }
    }
}
