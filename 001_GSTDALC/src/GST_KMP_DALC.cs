/*
 * Reads and updates GST_KMP rows. The three select methods fill a fresh dictionary and pass it to
 * FetchData, reporting completion or errors. The list methods use qryPrmt and the by-id lookup
 * uses qryPrmt1. UpdateDelFlag instead builds a list of SQL commands for SaveData and returns its
 * boolean result.
 */
using System;
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Data;
using GSTEntity;
using BrasatiaException;
using GSTUtility;

namespace GSTDALC
{
    public class GST_KMP_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        Dictionary<string, string> qryPrmt1;
        #endregion

        #region "Constructor"
        public GST_KMP_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetDataGST_KMPList(ref BrasatiaException.BrasatiaException webexception)
          {
           
            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
                
                try
                {
                    // The value " * " holds no where clause, so every GST_KMP row is requested.
                    qryPrmt.Add("GST_KMP", " * ");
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
        /// Returns two results for one assessee. FetchData receives the GST_KMP rows and the
        /// Sec_Company rows filtered by the same AssesseeId.
        /// </summary>
        public DataSet GetDataGST_KMPListByAssesseeId(double AssesseeId, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();

            try
            {
                // An AssesseeId of 6 produces " * where AssesseeId=6".
                qryPrmt.Add("GST_KMP", " * where AssesseeId=" + AssesseeId + "");
                // Uses the same AssesseeId filter, so the company rows belong to the same assessee
                // as the KMP rows.
                qryPrmt.Add("Sec_Company", " * where AssesseeId=" + AssesseeId + "");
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

        public DataSet GetDataGST_KMPById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dtSet = new DataSet();
            qryPrmt1 = new Dictionary<string, string>();
            try
            {
                // A prmId of 15 selects the GST_KMP rows whose KMPId equals 15.
                qryPrmt1.Add("GST_KMP", " * where KMPId=" + prmId + "");
                dtSet = FetchData(qryPrmt1, ref webexception);

                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            return dtSet;
        }
        
        #endregion

        #region "Update"
        /// <summary>
        /// Sets DelFlag on one KMP row and returns SaveData's result. It returns false if an
        /// exception is caught before that result is assigned.
        /// </summary>
        public bool UpdateDelFlag(long KMPId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            bool retVal = false;
            List<string> sqlCmdList = new List<string>();
            try
            {
                // KMPId 7 and DelFlag 1 give "Update Gst_KMP set DelFlag=1 Where KMPId=7 ". Only
                // rows with that KMPId change.
                sqlCmdList.Add("Update Gst_KMP set DelFlag=" + DelFlag + " Where KMPId=" + KMPId + " ");
                // The command list holds exactly one statement here.
                retVal = SaveData(sqlCmdList, ref webexception);
                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            return retVal;
        }
        #endregion 
    }
}
