/*
 * Lists the companies registered for an assessee and premise. One dictionary carries two entries
 * that FetchData receives together. The first lists the distinct comid values in gst_registration.
 * The second selects the matching sec_company rows. Errors are reported through OnError and
 * HandleExce, and an empty DataSet is returned.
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
    public class GST_GstRegistration_DALC : BaseDALC
    {
        #region "Variable"
        Dictionary<string, string> qryPrmt;
        Dictionary<string, string> qryPrmt1;
        #endregion

        #region "Constructor"
        public GST_GstRegistration_DALC() { }
        #endregion

        #region "Select"
        public DataSet GetDataGST_GstRegistrationList(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        { 
        
        DataSet dtSet = new DataSet();
            qryPrmt = new Dictionary<string, string>();
            
            try
            {
                // Group By comid collapses repeated registrations, so each company id appears
                // once.
                qryPrmt.Add("gst_registration", " comid where AssesseeID="+Assesseeid+" And PremiseID="+PremiseId+" Group By comid");
                // The subquery repeats the same filter as the first entry. For AssesseeID 4 and
                // PremiseID 2, the company rows match exactly the comid values listed by the first
                // entry.
                qryPrmt.Add("sec_company", " * Where comId In ( Select comid From gst_registration where AssesseeID=" + Assesseeid + " And PremiseID=" + PremiseId + " Group By comid)");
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
