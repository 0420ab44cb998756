/*
 * Serves challan headers from m_GST_Challan and, for the period and single-challan lookups, the
 * matching m_GST_ChallanDetails rows in the same DataSet. The read methods fill the query
 * dictionary with one or two keyed selects and run them together through PerformDataOperation.
 * DeleteChallan sends one statement to ExecuteBasicQuery. Each method catches exceptions, sets the
 * DALC_EXCEP status and stores the message; the reads then return whichever DataSet ds held at
 * that point.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class GST_Challan_DALC : BaseDALC
    {
        /// <summary>
        /// Query dictionary that every read method takes fresh from objDALCQuery.GetObject(); its
        /// keys become the names of the result tables.
        /// </summary>
        Dictionary<string, string> LstQuery;
        public GST_Challan_DALC()
        {
        }
        public bool DeleteChallan(string Id, ref BrasatiaException.BrasatiaException webexception)
        {
            bool resultSucccess = false;
            try
            {
                long idValue;
                // The guard rejects only a non-empty Id that is not a whole number, returning
                // false with no query. Null or empty Id continues, and the raw string is what gets
                // concatenated.
                if (!string.IsNullOrEmpty(Id) && !long.TryParse(Id, out idValue))
                {
                    return resultSucccess;
                }
                // The statement ends with delflag ='N', so only rows with that flag are removed.
                // The text between the table name and that condition comes from GetOptPara, given
                // " where ", Id and " Id =<Id> and ".
                resultSucccess = ExecuteBasicQuery("Delete From m_GST_Challan " + GetOptPara(" where ", Id, " Id =" + Id + " and ") + " delflag ='N' ", ref webexception);
                if (resultSucccess == true)
                {
                    resultSucccess = true;
                    Utilityobj.SetStatusMessage(webex, Constants.DALC_SUCCESS);
                }
            }
            catch (Exception _ex)
            {
                Utilityobj.SetStatusMessage(webex, Constants.DALC_EXCEP);
                webexception.expMessage = _ex.Message;
                resultSucccess = false;
            }
            return resultSucccess;
        }

        /// <summary>
        /// Returns the challan headers and their detail lines for one assessee, premise, financial
        /// year and month. Both selects filter on the same four values and on delflag 'N'.
        /// </summary>
        public DataSet GetChallanlist(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                //Query For Get Challan Master data
                LstQuery["GST_Challan"] = "SELECT Id,Assesseeid,PremiseId,Financialyear,Month,DateofChallanDeposit, TotalAmountPaidByChallan,IntrestPaidByCash ,ChallanyesNo,ChallanNo ,BankDetails,delflag FROM m_GST_Challan  where m_GST_Challan.delflag='N' AND m_GST_Challan.Assesseeid=" + AsseseeId + "  AND m_GST_Challan.PremiseId=" + Premiseid + " AND m_GST_Challan.Financialyear = " + Fyear + " AND m_GST_Challan.Month= " + Monthid + "";
                // Query For Get Challan Detail data
                LstQuery["GST_ChallanDetails"] = "SELECT Id,Assesseeid,PremiseId,Financialyear,Month,Head,TaxAmountPaid,delflag  FROM m_GST_ChallanDetails  where m_GST_ChallanDetails.delflag='N' AND m_GST_ChallanDetails.Assesseeid=" + AsseseeId + "  AND m_GST_ChallanDetails.PremiseId=" + Premiseid + "  AND m_GST_ChallanDetails.Financialyear = " + Fyear + " AND m_GST_ChallanDetails.Month= " + Monthid + "";
                // Both keyed selects run in one call. For AsseseeId 5, Premiseid 2, Fyear 8 and
                // Monthid 4, each where clause ends "Assesseeid=5 AND PremiseId=2 AND
                // Financialyear = 8 AND Month= 4", giving tables GST_Challan and
                // GST_ChallanDetails.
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

        /// <summary>
        /// Uses the same column lists as GetChallanlist but filters both tables on their own Id
        /// column, equal to ChallanId. The detail table therefore holds m_GST_ChallanDetails rows
        /// whose Id is ChallanId, not rows found through any other link.
        /// </summary>
        public DataSet GetChallanData(long ChallanId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                //Query For Get Challan Master data
                LstQuery["GST_Challan"] = "SELECT Id,Assesseeid,PremiseId,Financialyear,Month,DateofChallanDeposit, TotalAmountPaidByChallan,IntrestPaidByCash ,ChallanyesNo,ChallanNo ,BankDetails,delflag FROM m_GST_Challan  where m_GST_Challan.delflag='N'  AND m_GST_Challan.Id=" + ChallanId + "";
                // Query For Get Challan Detail data
                LstQuery["GST_ChallanDetails"] = "SELECT Id,Assesseeid,PremiseId,Financialyear,Month,Head,TaxAmountPaid,delflag  FROM m_GST_ChallanDetails  where m_GST_ChallanDetails.delflag='N'  AND m_GST_ChallanDetails.Id=" + ChallanId + "";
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


        /// <summary>
        /// Returns every m_GST_Challan column for all rows with delflag 'N', under the key
        /// GST_Challan.
        /// </summary>
        public DataSet GetDataGST_ChallanList(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GST_Challan"] = "select * FROM m_GST_Challan where delflag='N'";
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

        /// <summary>
        /// Despite its name, this method reads m_GST_Challan, matching the ChallanId column against
        /// prmId and keeping only rows flagged 'N'.
        /// </summary>
        public DataSet GetDataGST_ChallanTaxPaidById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = utilityobject.GetDataSet();
            LstQuery = objDALCQuery.GetObject();
            try
            {
                LstQuery["GST_Challan"] = "select * FROM m_GST_Challan where delflag='N' and ChallanId=" + prmId;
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
    }
}
