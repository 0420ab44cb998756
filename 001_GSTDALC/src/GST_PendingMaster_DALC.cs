/*
 * Reads and deletes pending records kept in gst_pendingmaster and GST_PendingDetails, which are
 * linked by MasterId. The selects build a fresh dictionary for FetchData and return its DataSet.
 * The deletes pass one SQL string to alterData and report nothing on success. Because the details
 * delete finds its rows through a subquery on gst_pendingmaster, it must run while the matching
 * master rows still exist, that is, before DeletePendingMasterData removes them.
 */
using System;
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Data;
using BrasatiaException;
using GSTUtility;

namespace GSTDALC
{
    public class GST_PendingMaster_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public GST_PendingMaster_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetPendingMasterData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();

            try
            {
                // Fyear 3 with AssesseeId 11 and PremiseId 2 yields "AssesseeID=11 And PremiseId=2
                // And FYear=3".
                qryPrmt.Add("Select", " * From gst_pendingmaster where AssesseeID=" + AssesseeId + " And PremiseId=" + PremiseId + " And FYear=" + fyear);
                dtSet = FetchData(qryPrmt, ref webexception);

                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            return dtSet;
        }

        /// <summary>
        /// Returns master rows together with their detail rows for the same assessee, premise and
        /// year.
        /// </summary>
        public DataSet GetPendingData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();

            try
            {
                qryPrmt.Add("Select", " * From gst_pendingmaster where AssesseeID=" + AssesseeId + " And PremiseId=" + PremiseId + " And FYear=" + fyear);
                // The detail rows are picked by MasterId through a subquery that repeats the
                // master filter. They therefore belong exactly to the masters returned under
                // "Select".
                qryPrmt.Add("Select1", " * From GST_PendingDetails where MasterId In ( Select MasterId From gst_pendingmaster where AssesseeID=" + AssesseeId + " And PremiseId=" + PremiseId + " And FYear=" + fyear+")");
                dtSet = FetchData(qryPrmt, ref webexception);

                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            return dtSet;
        }

        /// <summary>
        /// Deletes every detail row whose master matches the assessee, premise and year. Master
        /// rows are left in place.
        /// </summary>
        public void DeletePendingDetailsData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            try
            {
                // The subquery reads gst_pendingmaster, so once those master rows are deleted this
                // statement matches nothing.
                string strSQL = "DELETE c FROM GST_PendingDetails c where c.MasterId In ( Select MasterId From gst_pendingmaster where AssesseeID=" + AssesseeId + " And PremiseId=" + PremiseId + " And FYear=" + fyear + ")";
                // Unlike the selects, no OnFinished call follows, so success is not reported here.
                alterData(strSQL, ref webexception);
            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
        }


        /// <summary>
        /// Deletes a single master row by MasterId. Any detail rows that refer to it are not
        /// touched by this statement.
        /// </summary>
        public void DeletePendingMasterData(double MasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            try
            {
                // A MasterId of 20 produces "DELETE c FROM gst_pendingmaster c where
                // c.MasterId=20".
                string strSQL = "DELETE c FROM gst_pendingmaster c where c.MasterId=" + MasterId + "";
                alterData(strSQL, ref webexception);
            }
            catch (Exception ex)
            {
                // Errors from alterData go through the same OnError and HandleExce path as the
                // select methods.
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
        }
        #endregion
    }
}
