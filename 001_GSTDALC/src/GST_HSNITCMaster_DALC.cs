/*
 * Fetches GST_HSNITCMaster rows for one assessee, premise, financial year and month. Two
 * dictionary entries with an identical filter go to FetchData under the keys "Select" and
 * "Select1". The resulting DataSet is returned, or an empty one if an exception is caught.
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
    public class GST_HSNITCMaster_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public GST_HSNITCMaster_DALC() { }
        #endregion

        #region "Select"
        public DataSet Gethsnitclist(Int64 AssesseeId, Int64 PremiseId, int Fyear,int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
            try
            {
                // With AssesseeId 10, PremiseId 1, Fyear 2 and MonthId 4, the text ends "FYear=2
                // And MonthId=4".
                qryPrmt.Add("Select", " * From GST_HSNITCMaster where AssesseeID=" + AssesseeId + " And  PremiseId=" + PremiseId + " And FYear=" + Fyear + " And MonthId=" + MonthId);
                // The keys must differ because Dictionary.Add throws on a duplicate key, even when
                // the values are identical.
                qryPrmt.Add("Select1", " * From GST_HSNITCMaster where AssesseeID=" + AssesseeId + " And  PremiseId=" + PremiseId + " And FYear=" + Fyear + " And MonthId=" + MonthId);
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
        #endregion
    }
}
