/*
 * Reads business places and premises and sets a business place's DelFlag. The list read sends four
 * identical WHERE clauses, optionally narrowed to one business vertical, to SP_GetBusinessPlace,
 * and the id read sends one. Premise lookups by GSTIN or unit code go to SP_GetPremise and keep
 * only rows with DelFlag 0. All reads pass raw WHERE text through SelectQueryDataSet, the update
 * runs one statement through ExecuteSqlQueryList, and exceptions are recorded and surface as the
 * DataSet held or false.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_BusinessPlace_DALC : BaseDALC
    {
        Dictionary<string, string> dictWhereParams;
        /// <summary>
        /// Kept apart from dictWhereParams and used only by the id lookup.
        /// </summary>
        Dictionary<string, string> dictWhereParamsById;

        #region custom methods

        public DataSet GetDataGST_BusinessPlaceList(long BusinessVerticalId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // For BusinessVerticalId 4 each clause becomes Where Id > 0 and
                // BusinessVerticalId= 4.
                string whrcls = "Where Id > 0";
                if (BusinessVerticalId > 0)
                {
                    whrcls = whrcls + " and BusinessVerticalId= " + BusinessVerticalId;
                }
                this.dictWhereParams.Add("@whrClause1", whrcls);
                // whrcls is reset before each rebuild; otherwise the vertical condition would be
                // appended again, and later clauses would repeat it.
                whrcls = "Where Id > 0";
                if (BusinessVerticalId > 0)
                {
                    whrcls = whrcls + " and BusinessVerticalId= " + BusinessVerticalId;
                }
                this.dictWhereParams.Add("@whrClause2", whrcls);

                whrcls = "Where Id > 0";
                if (BusinessVerticalId > 0)
                {
                    whrcls = whrcls + " and BusinessVerticalId= " + BusinessVerticalId;
                }
                this.dictWhereParams.Add("@whrClause3", whrcls);
                whrcls = "Where Id > 0";
                if (BusinessVerticalId > 0)
                {
                    whrcls = whrcls + " and BusinessVerticalId= " + BusinessVerticalId;
                }
                this.dictWhereParams.Add("@whrClause4", whrcls);
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetBusinessPlace]", ref webexception);



                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        public DataSet GetDataGST_BusinessPlaceById(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParamsById = new Dictionary<string, string>();
            try
            {
                this.dictWhereParamsById.Add("@whrClause1", "Where Id=" + prmId + "");
                ds = base.SelectQueryDataSet(this.dictWhereParamsById, "[SP_GetBusinessPlace]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }

        public DataSet GetPremiseDataByGSTIN(string GSTIN, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Quotes are doubled, so ab'c is sent as 'ab''c', and a null GSTIN becomes an
                // empty literal; only rows with DelFlag exactly 0 come back.
                this.dictWhereParams.Add("@whrClause1", "Where GSTIN='" + (GSTIN ?? "").Replace("'", "''") + "' and DelFlag = 0 ");
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetPremise]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }

        public DataSet GetPremiseDataByUnitCode(string UnitCode, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Same escaping and DelFlag = 0 rule as the GSTIN lookup, matched on UnitCode
                // instead.
                this.dictWhereParams.Add("@whrClause1", "Where UnitCode='" + (UnitCode ?? "").Replace("'", "''") + "' and DelFlag = 0 ");
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetPremise]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }   

        /// <Description>
        /// To Update the DelFlag field in the DB table
        /// </Description>
        #region UpdateDelFlag
        public bool UpdateDelFlag(long BusinessPlaceId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // Changes DelFlag on the row with the given Id, with no assessee or premise check.
            // Returns what ExecuteSqlQueryList reports, or false when an exception is caught.
            bool isSuccess = false;
            List<string> sqlqueryList = new List<string>();

            try
            {
                // Setting any value other than 0 hides the place from the GSTIN and unit-code
                // lookups, which require DelFlag = 0; the list and id reads have no DelFlag
                // filter.
                sqlqueryList.Add("update " + GST_BusinessPlaceTBL.tableName + " set DelFlag = " + DelFlag
                                    + " Where Id=" + BusinessPlaceId);

                isSuccess = base.ExecuteSqlQueryList(sqlqueryList, ref webexception);

                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }

            return isSuccess;
        }
        #endregion
        #endregion
    }
}
