/*
 * Reads rows of the GST_schGST_ITC_ReversalR2 table into DataSets, either all active rows or one
 * row by Id. Both methods follow the same path. They build a dictionary whose "Qry" entry holds
 * the SQL text, hand it to DBHelper.ExecuteDataSetWithDictonary together with the caller's
 * webexception, and then write a success entry to the audit trail. On any exception the catch
 * block writes a failure audit entry and passes the message to BrasatiaNotify instead of
 * rethrowing, so callers receive the DataSet created at the start of the method.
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
    /// Data Access Layer for GST_ITC_ReversalR2_DALC
    /// </summary>    
    public class GST_ITC_ReversalR2_DALC : BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;
        /// <summary>
        /// Holds the by-Id query apart from sqlParam, which the list method fills. Each method
        /// reassigns its own field on every call before adding to it.
        /// </summary>
        private Dictionary<string, string> sqlParam1;
        /// <summary>
        /// getAllGST_ITC_ReversalR2List method Gets  GST_ITC_ReversalR2 data
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_ITC_ReversalR2List(ref BrasatiaException.BrasatiaException webexception)
        {
            // Created up front so the method still returns a non-null DataSet when the query call
            // throws; in that case this empty DataSet is what the caller gets.
            DataSet ds = new DataSet();
            try
            {
                sqlParam = UTILITIES.Utility.CreateDictionary();
                // Only rows whose StatusFld is 'A' are returned, newest Id first. Id itself is not
                // in the select list, so callers see the activity, capital asset, capital goods
                // and ineligible service groups of turnover, ratio, amount and ITC columns plus
                // the entry, edit and IP fields.
                sqlParam.Add("Qry", "select ActivitiesTurnOverFirstFld,ActivitiesTurnOverSecondFld,ActivitiesRatioFld,ActivitiesAmountFld,ActivitiesItcAvilCenFld,ActivitiesItcAvilStaFld,ActivitiesItcAvilStaUnionFld,ActivitiesReversalNeedFld,CapitalAssetTurnOverFirstFld,CapitalAssetTurnOverSecondFld,CapitalAssetRatioFld,CapitalAssetReversalAmtFld,CapitalAssetItcAvilCenFld,CapitalAssetItcAvilStaFld,CapitalAssetItcAvilStaUnionFld,CapitalAssetReversalNeedFld,CapitalGoodsTurnOverFirstFld,CapitalGoodsTurnOverSecondFld,CapitalGoodsRatioFld,CapitalGoodsReversalAmtFld,CapitalGoodsItcAvilCenFld,CapitalGoodsItcAvilStaFld,CapitalGoodsItcAvilStaUnionFld,CapitalGoodsReversalNeedFld,IneligibleServiceTurnOverFirstFld,IneligibleServiceTurnOverSecondFld,IneligibleServiceRatioFld,IneligibleServiceReversalAmtFld,IneligibleServiceItcAvilCenFld,IneligibleServiceItcAvilStaFld,IneligibleServiceItcAvilStaUnionFld,IneligibleServiceReversalNeedFld,EntryDtTMFld,EditedDtTMFld,IPAddressFld from GST_schGST_ITC_ReversalR2 where StatusFld='A' order by Id DESC;");
                ds = DBHelper.ExecuteDataSetWithDictonary(this, sqlParam, ref webexception);
                // Reached only when ExecuteDataSetWithDictonary does not throw.
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.AuditTrailSuccess);
            }
            catch (System.Exception ex)
            {
                // The exception is not rethrown, so the caller learns of the error only through
                // the audit log and BrasatiaNotify.
                Audit.AuditWriter.AuditTrailLog(webex, UTILITIES.Constants.BrasatiaException);
                BrasatiaException.BrasatiaException.BrasatiaNotify(webex, UTILITIES.DBHelper.getErrorMessage(ex));
            }
            return ds;
        }

        /// <summary>
        /// getGST_ITC_ReversalR2ById method Gets  GST_ITC_ReversalR2 data
        /// </summary>
        /// <param name="prmId"></param>
        /// <param name="webexception"></param>
        /// <returns></returns>
        public DataSet GetDataGST_ITC_ReversalR2ById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            try
            {
                sqlParam1 = UTILITIES.Utility.CreateDictionary();
                // prmId is concatenated into the SQL text, so a value of 42 gives "where Id = 42".
                // Unlike the list query there is no StatusFld filter, so the row is returned
                // whatever its status.
                sqlParam1.Add("Qry", "select ActivitiesTurnOverFirstFld,ActivitiesTurnOverSecondFld,ActivitiesRatioFld,ActivitiesAmountFld,ActivitiesItcAvilCenFld,ActivitiesItcAvilStaFld,ActivitiesItcAvilStaUnionFld,ActivitiesReversalNeedFld,CapitalAssetTurnOverFirstFld,CapitalAssetTurnOverSecondFld,CapitalAssetRatioFld,CapitalAssetReversalAmtFld,CapitalAssetItcAvilCenFld,CapitalAssetItcAvilStaFld,CapitalAssetItcAvilStaUnionFld,CapitalAssetReversalNeedFld,CapitalGoodsTurnOverFirstFld,CapitalGoodsTurnOverSecondFld,CapitalGoodsRatioFld,CapitalGoodsReversalAmtFld,CapitalGoodsItcAvilCenFld,CapitalGoodsItcAvilStaFld,CapitalGoodsItcAvilStaUnionFld,CapitalGoodsReversalNeedFld,IneligibleServiceTurnOverFirstFld,IneligibleServiceTurnOverSecondFld,IneligibleServiceRatioFld,IneligibleServiceReversalAmtFld,IneligibleServiceItcAvilCenFld,IneligibleServiceItcAvilStaFld,IneligibleServiceItcAvilStaUnionFld,IneligibleServiceReversalNeedFld,EntryDtTMFld,EditedDtTMFld,IPAddressFld from GST_schGST_ITC_ReversalR2 where Id = " + prmId);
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
