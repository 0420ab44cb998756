/*
 * Reads and soft-deletes credit distribution data. Master rows live in
 * m_gst_credit_distribution_Master and child rows in m_gst_Credit_Distribution_child, linked by
 * CrDistributionMasterId. The read returns both levels in one DataSet through
 * PerformDataOperation. The delete flags both levels with a list of updates passed to
 * ExecuteBasicQuery.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_CreditDistribution_DALC : BaseDALC
    {
        Dictionary<string, string> LstQuery;

        public GST_CreditDistribution_DALC()
        {
        }

        /// <summary>
        /// Filters only by AssesseeId and PremiseId. The master rows come back under
        /// GST_CreditDistribution_DALC and the children under GST_CreditDistribution_DALCChild.
        /// </summary>
        public DataSet GetGetCreditDistributionData(double CrDistributionMasterId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GST_CreditDistribution_DALC"] = "select * from m_gst_credit_distribution_Master where m_gst_credit_distribution_Master.delflag='N' and m_gst_credit_distribution_Master.AssesseeId=" + AssesseeId +
                    " AND m_gst_credit_distribution_Master.PremiseId=" + PremiseId;
                // Children are found through an inner join to their master, so the delflag,
                // assessee and premise filters apply to the master row. A child of a flagged
                // master is excluded, and the child's own delflag is not checked.
                LstQuery["GST_CreditDistribution_DALCChild"] = "select m_gst_Credit_Distribution_child.* from m_gst_Credit_Distribution_child inner join m_gst_credit_distribution_Master on m_gst_Credit_Distribution_child.CrDistributionMasterId = m_gst_credit_distribution_Master.CrDistributionMasterId " +
                    " where m_gst_credit_distribution_Master.delflag='N' and m_gst_credit_distribution_Master.AssesseeId=" + AssesseeId +
                    " AND m_gst_credit_distribution_Master.PremiseId=" + PremiseId;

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

        public DataSet DeleteCreditDistributionChildData(double CrDistributionMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            // This local list hides the LstQuery dictionary field of the same name. Both updates
            // added to it are sent to ExecuteBasicQuery in one call.
            List<string> LstQuery = utilityobject.GetLstQuery();
            try
            {
                // Deletion is soft: delflag is set to 'Y', first on the children and then on the
                // master with the same CrDistributionMasterId. The rows stay in the tables but
                // drop out of GetGetCreditDistributionData, which requires the master's delflag to
                // be 'N'.
                LstQuery.Add("update m_gst_Credit_Distribution_child set delflag='Y' where CrDistributionMasterId = " + objdbutility.GetOptDouble(ref CrDistributionMasterId));
                LstQuery.Add("update m_gst_credit_distribution_Master set delflag='Y' where CrDistributionMasterId = " + objdbutility.GetOptDouble(ref CrDistributionMasterId));

                bool resultSucccess = ExecuteBasicQuery(LstQuery, ref webexception);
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
