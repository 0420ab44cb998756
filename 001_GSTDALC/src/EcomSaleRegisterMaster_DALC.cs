/*
 * Runs one FetchData request built from a single-entry query dictionary and returns the resulting
 * DataSet. Success is reported through OnFinished and any exception through OnError and
 * HandleExce, both with the code "200004".
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;

namespace GSTDALC
{
    public class EcomSaleRegisterMaster_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        #endregion

        #region "Constructor"
        public EcomSaleRegisterMaster_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetEcomSaleData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet dtSet = new DataSet();
            // The field is replaced at the start of every call, so no entries carry over from an
            // earlier call on the same instance.
            qryPrmt = new Dictionary<string, string>();

            try
            {
                qryPrmt.Add("", "");
                dtSet = FetchData(qryPrmt, ref webexception);

                OnFinished(webex, "200004");

            }
            catch (Exception ex)
            {
                OnError(webex, "200004");
                HandleExce(webex, LogUtility.getExceptionDescription(ex));

            }
            // If FetchData throws, the empty DataSet created at the start is returned, after
            // HandleExce has recorded the exception description.
            return dtSet;
        }
        #endregion
    }
}
