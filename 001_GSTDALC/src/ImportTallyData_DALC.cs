/*
 * Reads two master lists for an assessee and premise: non-deleted parties ordered by display name,
 * and non-deleted Tally ledgers. Both queries go to the base class's GetDataSet in one call. The
 * resulting DataSet is returned, or an empty one if that call throws.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using BrasatiaException;
namespace GSTDALC
{
    class ImportTallyData_DALC : BaseDALC
    {
        Dictionary<string, string> lstQuery;
        #region Constructor
        public ImportTallyData_DALC()
        {
        }
        #endregion
        public DataSet GetMasterData(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            lstQuery = new Dictionary<string, string>();
            try
            {
                lstQuery.Add("gst_partymaster", "Select ID ,DealerName ,DisplayName ,TIN, statecode  from gst_partymaster where AssesseeId=" + Assesseeid + " and PremiseId="+PremiseId+" and DelFlag =0 order by DisplayName");
                // The same PremiseId value is matched against PremiseForFyearId here, whereas the
                // party query above matches it against PremiseId.
                lstQuery.Add("gst_TallyLedgerMaster", " SELECT Id, LedgerName, LedgerType, GroupUnder, IsGstApplicable, NatureOfTransaction, TaxClassicficationName, RateOfTax FROM gst_TallyLedgerMaster WHERE AssesseeId=" + Assesseeid + " and PremiseForFyearId="+PremiseId+" and DelFlag = 0 ");
                ds = GetDataSet(lstQuery, ref webexception);
                webex.Message = "Success";
            }
            catch (Exception e)
            {
                // On failure the outcome and the exception text go to the caller's webexception.
                webexception.Message = "Failed";
                webexception.DatabaseError = e.Message;
            }
            return ds;
        }
    }
}
