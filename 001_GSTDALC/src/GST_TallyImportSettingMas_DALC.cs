/*
 * Reads the records of Tally imports for an assessee and premise, and clears the imported data of
 * one period from the related ITC reversal, input credit, transfer, financial and service provider
 * tables. The read path picks its query by the database type in AppDatabasetype, puts it under the
 * key "Qry" and runs it with DBHelper.ExecuteDataSetWithDictonary. The delete path joins eight
 * delete statements into one string through DBHelper.MakeParam and runs them with
 * ExecuteBoolWithString. Both methods audit the outcome. On an exception they call BrasatiaNotify
 * and return an empty DataSet or false instead of rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using BrasatiaException;
using UTILITIES;

namespace GSTDALC
{
    /// <summary>
    /// Data Access Layer for GST_TallyImportSettingMas_DALC
    /// </summary>    
    public class GST_TallyImportSettingMas_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;

        /// <summary>
        /// This method is used to Get GST_TallyImportSettingMas data
        /// </summary>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetImprotFromTallyData(double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty if anything in the try block throws.
            DataSet ds = new DataSet();
            try
            {
                /*****MySql*******/
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    // Both branches set the same query text, so AppDatabasetype only decides
                    // whether sqlParam is replaced before the call below.
                    sqlParam = UTILITIES.Utility.CreateDictionary();
                    // Only import records with TotRecord above zero are listed, newest Id first.
                    // AssesseeId 3 and PremiseId 7 give "AssesseeIdFld=3 and PremiseIdFld = 7".
                    sqlParam.Add("Qry", "select GSTINFld,AssesseeIdFld,PremiseIdFld,UniqueSerialNumberMasterIDFld,Period,TallyYear,TransactionType,Type,PlaceOfSupply,PlaceOfSupplyCode,TotRecord,FileSheetName,UploadFilePath,UploadOriginalFile from GST_schGST_TallyImportSettingMas where AssesseeIdFld=" + AssesseeId + " and PremiseIdFld = " + PremiseId + " and TotRecord>0 order by Id DESC;");
                }
                /*****SqlServer*******/
                if (AppDatabasetype == GSTUtility.DatabaseType.mssql)
                {
                    sqlParam = UTILITIES.Utility.CreateDictionary();
                    sqlParam.Add("Qry", "select GSTINFld,AssesseeIdFld,PremiseIdFld,UniqueSerialNumberMasterIDFld,Period,TallyYear,TransactionType,Type,PlaceOfSupply,PlaceOfSupplyCode,TotRecord,FileSheetName,UploadFilePath,UploadOriginalFile from GST_schGST_TallyImportSettingMas where AssesseeIdFld=" + AssesseeId + " and PremiseIdFld = " + PremiseId + " and TotRecord>0 order by Id DESC;");
                }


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
        /// DeleteImportdata method deletes the imported data of a period
        /// </summary>
        public Boolean DeleteImportdata(Int64 AssesseeId, Int64 PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Stays false unless the helper reports success; the catch block also sets it back to
            // false.
            Boolean result = false;
            try
            {
                // The eight statements, one per table and each ending in a semicolon, are passed
                // as one string. The tables name their key columns differently (AssesseeCode,
                // AssesseeCodeFld, AssesseeIdentificationCodeFld or AssesseeIdFld, and MonthValue,
                // MonthIdFld or MonthOfSupplyFld for the month), so any added table needs its own
                // column names. For AssesseeId 3, PremiseId 7, Fyear 18 and MonthId 4 the first
                // reads "delete from GST_schGST_ITC_Reversal where AssesseeCode=3 and
                // PremiseCode=7 and FYear = 18 and MonthValue = 4".
                string situation = DBHelper.MakeParam(Constants.situation.SITUATION_DELETE, "delete from GST_schGST_ITC_Reversal where AssesseeCode=" + AssesseeId + " and PremiseCode=" + PremiseId + " and FYear = " + Fyear + " and MonthValue = " + MonthId + ";" +
                                                                                       "delete from GST_schGST_ITC_ReversalR2 where AssesseeCode=" + AssesseeId + " and PremiseCode=" + PremiseId + " and FYear = " + Fyear + " and MonthValue = " + MonthId + ";" +
                                                                                       "delete from GST_schGST_ITC_ReversalR3 where AssesseeCode=" + AssesseeId + " and PremiseCode=" + PremiseId + " and FYear = " + Fyear + " and MonthValue = " + MonthId + ";" +
                                                                                       "delete from GST_schGST_InputCredit where AssesseeCodeFld=" + AssesseeId + " and PremiseCodeFld=" + PremiseId + " and  FYearFld = " + Fyear + " and MonthIdFld = " + MonthId + ";" +
                                                                                       "delete from GST_schGST_Transfer_Of_Inputs where AssesseeCodeFld=" + AssesseeId + " and PremiseCodeFld=" + PremiseId + " and FYearFld = " + Fyear + " and MonthIdFld = " + MonthId + " ;" +
                                                                                       "delete from GST_schGST_ReceiverOfDecliningInputServise where AssesseeIdentificationCodeFld=" + AssesseeId + " and PremiseIdentificationCodeFld=" + PremiseId + " and FYearFld = " + Fyear + " and MonthOfSupplyFld = " + MonthId + " ;" +
                                                                                       "delete from GST_schGST_FinancialDetails where AssesseeCodeFld=" + AssesseeId + " and PremiseCodeFld=" + PremiseId + " and FYearFld = " + Fyear + " and MonthIdFld = " + MonthId + " ;" +
                                                                                       "delete from GST_schGST_FinancialAndOtherDetServiceProvider where AssesseeIdFld=" + AssesseeId + " and PremiseIdFld=" + PremiseId + " and FYearFld = " + Fyear + " and MonthIdFld = " + MonthId + " ;");
                // One boolean covers all eight deletes and is returned as is.
                result = DBHelper.ExecuteBoolWithString(this, situation, ref webexception);
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (Exception ex)
            {
                result = false;
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return result;
        }
    }
}
