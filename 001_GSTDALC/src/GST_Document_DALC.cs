/*
 * Reads gst_document rows for one assessee and premise. The method puts the select text into a
 * fresh dictionary under the key "Select", hands it to FetchData, and returns the DataSet it
 * yields. On failure it returns an empty DataSet after reporting through OnError and HandleExce.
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
    public class GST_Document_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public GST_Document_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetDataGST_GstDocumentList(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();

            try
            {
                // The ids are concatenated as numbers. For example, Assesseeid 12 and PremiseId 3
                // give " * from gst_document where Assid=12 And  prmid=3 And storeid > 0". Only
                // rows with a positive storeid are returned.
                qryPrmt.Add("Select", " * " + "from gst_document where Assid=" + Assesseeid + " And  prmid=" + PremiseId + " And storeid > 0");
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
