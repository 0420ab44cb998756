/*
 * Fetches GST_ITCShareMaster rows for one assessee, premise, year and month. The same filter is
 * added under the keys "Select" and "Select1", and only the second entry sorts its rows by SeqId.
 * FetchData receives both entries. Failures are logged and leave the returned DataSet empty.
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
    public class GST_ITCShareMaster_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public GST_ITCShareMaster_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetITCPartyList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {

            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
            try
            {
                // All four arguments are appended as plain numbers. For example, MonthId 7 becomes
                // "MonthId=7".
                qryPrmt.Add("Select", " * From GST_ITCShareMaster where AssesseeID=" + AssesseeId + " And  PremiseId=" + PremiseId + " And FYear=" + Fyear + " And MonthId=" + MonthId);
                // Differs from the first entry only by "order by SeqId", which fixes the row order
                // in this second result.
                qryPrmt.Add("Select1", " * From GST_ITCShareMaster where AssesseeID=" + AssesseeId + " And  PremiseId=" + PremiseId + " And FYear=" + Fyear + " And MonthId=" + MonthId + " order by SeqId");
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
