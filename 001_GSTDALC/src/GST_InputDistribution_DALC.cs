/*
 * Reads input-distribution data for one assessee, premise, year and month. Invoice rows come from
 * gst_distributioninvoice and share rows from gst_distributionshare. Both methods build the
 * qryPrmt field afresh, add the same filtered query under the keys "Select" and "Select1", and
 * return the DataSet from FetchData. Both report through the same OnFinished/OnError pair.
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
    public class GST_InputDistribution_DALC : BaseDALC
    {
        #region "Variable"
        /// <summary>
        /// Shared by both methods. Each call reinitialises it before adding entries, so the keys
        /// never collide across calls.
        /// </summary>
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public GST_InputDistribution_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetInvoiceList(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
            try
            {
                // With AsseseeId 3, Premiseid 8, Fyear 1 and Monthid 12, the text becomes " * From
                // gst_distributioninvoice where AssesseeID=3 And  PremiseId=8 And FYear=1 And
                // MonthId=12".
                qryPrmt.Add("Select", " * From gst_distributioninvoice where AssesseeID=" + AsseseeId + " And  PremiseId=" + Premiseid + " And FYear=" + Fyear + " And MonthId=" + Monthid );
                qryPrmt.Add("Select1", " * From gst_distributioninvoice where AssesseeID=" + AsseseeId + " And  PremiseId=" + Premiseid + " And FYear=" + Fyear + " And MonthId=" + Monthid );
                dtSet = FetchData(qryPrmt, ref webexception);

                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            // If an exception is caught, this is still the empty DataSet created at entry.
            return dtSet;
        }

        /// <summary>
        /// Follows the same steps as GetInvoiceList but against the gst_distributionshare table.
        /// </summary>
        public DataSet GetDistributionList(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
            try
            {
                // The filter columns and their order match the invoice query, so both methods
                // select by the same four values.
                qryPrmt.Add("Select", " * From gst_distributionshare where AssesseeID=" + AsseseeId + " And  PremiseId=" + Premiseid + " And FYear=" + Fyear + " And MonthId=" + Monthid);
                qryPrmt.Add("Select1", " * From gst_distributionshare where AssesseeID=" + AsseseeId + " And  PremiseId=" + Premiseid + " And FYear=" + Fyear + " And MonthId=" + Monthid);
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
