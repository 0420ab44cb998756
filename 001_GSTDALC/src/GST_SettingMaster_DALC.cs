/*
 * Reads invoicing and posting switches from GST_schGST_SettingsMaster. It fetches either the
 * active rows for a financial year, narrowed to one assessee and premise when both IDs are given,
 * or a single row by Id. Each method fills a dictionary under the key "Qry", runs it through
 * DBHelper.ExecuteDataSetWithDictonary and writes an audit entry. On an exception it audits the
 * failure, calls BrasatiaNotify and returns an empty DataSet.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using BrasatiaException;

namespace GSTDALC
{
    /// <summary>
    /// Data Access Layer for GST_SettingMaster_DALC
    /// </summary>    
    public class GST_SettingMaster_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;
        /// <summary>
        /// Used only by the by-Id method, so its query is kept in a field separate from the list
        /// query.
        /// </summary>
        private Dictionary<string, string> sqlParam1;
        /// <summary>
        /// getAllGST_SettingMasterList method Gets  GST_SettingMaster data
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_SettingMasterList(double pmd_AssessId, double pmd_PremiseId,int Fyear,ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Each condition appended below starts with a space because this text ends
                // directly after the year value.
                string Qry = "select BillingFuns,ServiceInvoicing,GoodsInvoicing,PosAdvancesRecieved,PosNotAdvancesRecieved,ProForma,AutoPopulateAddress,AutoPopulateComputationofGST,Posting,CreationofDynamicTaxHeadings,PreventingInvoiceWithZeroValue,SkipFlag from GST_schGST_SettingsMaster where StatusFld = 'A' and FYearFld = " + Fyear;
                // The assessee and premise filters are added together and only when both IDs are
                // positive. With pmd_AssessId 3 and pmd_PremiseId 0 neither is added, so every
                // active row for that FYearFld is returned.
                if (pmd_AssessId > 0 && pmd_PremiseId > 0)
                {
                    Qry += " and AssesseeIdFld = " + pmd_AssessId;
                    Qry += " and PremiseIdFld = " + pmd_PremiseId;
                }
                sqlParam.Add("Qry", Qry);
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }

        /// <summary>
        /// getGST_SettingMasterById method Gets  GST_SettingMaster data
        /// </summary>
        /// <param name="prmId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_SettingMasterById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam1 = UTILITIES.Utility.CreateDictionary();
                // Matches on Id alone, with no StatusFld check, so a row is returned whatever its
                // status.
                sqlParam1.Add("Qry", "select BillingFuns,ServiceInvoicing,GoodsInvoicing,PosAdvancesRecieved,PosNotAdvancesRecieved,ProForma,AutoPopulateAddress,AutoPopulateComputationofGST,Posting,CreationofDynamicTaxHeadings,PreventingInvoiceWithZeroValue,SkipFlag from GST_schGST_SettingsMaster where Id = " + prmId);
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam1, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }

       
    }
}
