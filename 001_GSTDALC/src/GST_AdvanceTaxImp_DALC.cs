/*
 * Reads and deletes import-side advance-tax records by building WHERE-clause text as strings. That
 * text goes either as named parameters to stored procedures run through BaseDALC or as filters to
 * its ExecuteSqlQuery. The party-list and invoice reads pick their @taxtype value from the
 * process-wide ApplicationRegistration_DALC.GlobalPartyMasterType, so their result depends on
 * state set elsewhere. Each query method replaces the shared dictWhereParams field before filling
 * it, so calls on one instance all write to that one field. Exceptions are caught, marked on webex
 * and recorded through ErrorHandler, and the caller gets the DataSet held so far or false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data;

namespace GSTDALC
{
    public class GST_AdvanceTaxImp_DALC : BaseDALC
    {
        /// <summary>
        /// Named parameters for the next SelectQueryDataSet call: keys are procedure parameter
        /// names and values are their text, often a whole WHERE clause. Each query method replaces
        /// it with a new dictionary before filling it.
        /// </summary>
        Dictionary<string, string> dictWhereParams;
        #region custom methods

        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // For SolriTix a single comma-joined value "Sales,ITC" is sent, so the procedure
                // has to split it itself; every other type sends "Sales" alone.
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.SolriTix)
                    this.dictWhereParams.Add("@taxtype", "Sales" + "," + "ITC");
                else
                    this.dictWhereParams.Add("@taxtype", "Sales");

                
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_AdvPartyListData]", ref webexception);
              
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                // RecordError records the error and returns, so the empty DataSet is
                // returned.
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        /// <summary>
        /// Runs SP_DeleteAdvance with no parameters or filter; returns what ExecuteProcedure
        /// reports, or false if anything throws.
        /// </summary>
        public bool DeleteAllAdvances(ref BrasatiaException.BrasatiaException webexception)
        {
            bool isSuccess = false;
            try
            {
                string procedureName = "[SP_DeleteAdvance]";

                isSuccess = base.ExecuteProcedure(procedureName, ref webexception);

                // The success marker is set on webex only after the call returns; a throw skips
                // it, and the catch sets the failure marker before recording the error.
                webex.funname = Global.FILE_FUNCTION_SUCC;

            }
            catch (Exception ex)
            {
                isSuccess = false;
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return isSuccess;
        }

        public DataSet GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.SolriTix)
                {
                    this.dictWhereParams.Add("@taxtype", "Sales" + "," + "ITC");
                }
                else
                {
                    this.dictWhereParams.Add("@taxtype", "Sales");
                }

                // The same id goes into both @pmtId and @prtyid; for InvoiceId 42 each carries the
                // text 42.
                this.dictWhereParams.Add("@pmtId", "" + InvoiceId + "");
                this.dictWhereParams.Add("@prtyid", "" + InvoiceId + "");
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_AdvSaleRegAllData]", ref webexception); 
                
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }

        /// <summary>
        /// Deletes one advance header from GST_AdvanceTBL and then its item rows from
        /// Gst_AdvanceItemTbl. The two deletes are separate ExecuteSqlQuery calls that share one
        /// info and one queryparams object.
        /// </summary>
        public bool DeleteRecordById(long AdvanceId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool isSuccess = false;

            try
            {

                // For AdvanceId 7 the filter is Where Id='7' and Id not in (SELECT AdvanceId from
                // GST_SaleRegister), so an advance already referenced in the sale register is not
                // deleted.
                string whereQuery = "Where Id='" + AdvanceId + "' and Id not in (SELECT AdvanceId from GST_SaleRegister)";

                gen_tbl_IdentityInfo info = new gen_tbl_IdentityInfo();
                gen_tbl_QueryParams queryparams = new gen_tbl_QueryParams();

                queryparams.action_in = GSTUtility.sqlactionHandler.e_Delt;
                queryparams.table_name_st = GST_AdvanceTBL.tableName;
                queryparams.col_name_with_where_param_st = whereQuery;

                isSuccess = base.ExecuteSqlQuery(queryparams.action_in, info, queryparams, ref webexception);

                // Items are removed only when the header call reports success; if the second call
                // fails, the method returns false although the header call has already run.
                if (isSuccess == true)
                {
                    // Only the action, table and filter on queryparams change for the item delete;
                    // info is passed again unchanged.
                    whereQuery = "Where AdvanceId = " + AdvanceId + "";

                    queryparams.action_in = GSTUtility.sqlactionHandler.e_Dele;
                    queryparams.table_name_st = Gst_AdvanceItemTbl.tableName;
                    queryparams.col_name_with_where_param_st = whereQuery;

                    isSuccess = base.ExecuteSqlQuery(queryparams.action_in, info, queryparams, ref webexception);
                }

                webex.funname = Global.FILE_FUNCTION_SUCC;

            }
            catch (Exception ex)
            {
                isSuccess = false;

                webex.funname = Global.FILE_FUNCTION_FAIL;

                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return isSuccess;
        }

        public DataSet GetAdvanceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // Whole-number doubles print without decimals, so AssesseeId 12, PremiseId 3 and
                // MonthId 4 yield Where AssesseeId=12 and PremiseId=3 and Year =… and Month =4.
                this.dictWhereParams.Add("@whrClause1", "Where AssesseeId=" + AssesseeId + " and PremiseId=" + PremiseId + " and Year =" + Fyear + " and Month =" + MonthId + "");
                this.dictWhereParams.Add("@whrClause2", "Where AssesseeId=" + AssesseeId + " and PremiseId=" + PremiseId + " and Year =" + Fyear + " and Month =" + MonthId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxImp]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }

        public DataSet GetAdvanceById(double AssesseeId, double PremiseId, int Fyear, int MonthId, double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whereparam1", "Where A.Id =" + Id + " and A.AssesseeId=" + AssesseeId + " and A.PremiseId=" + PremiseId + "");
                this.dictWhereParams.Add("@whereparam2", "Where A.Id =" + Id + " and A.AssesseeId=" + AssesseeId + " and A.PremiseId=" + PremiseId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxImp]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        /// <summary>
        /// True when the assessee and premise hold an advance other than Id.
        /// </summary>
        public bool CheckIfAdvanceExists(double AssesseeId, double PremiseId, int Fyear, int MonthId, double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                // The <> test leaves out the record with this Id, so an Id that matches no row,
                // such as 0, counts every advance of the assessee and premise; year and month are
                // not in the filter.
                this.dictWhereParams.Add("@whereparam1", "Where  A.Id <>" + Id + " and A.AssesseeId=" + AssesseeId + " and A.PremiseId=" + PremiseId + "");
                this.dictWhereParams.Add("@whereparam2", "Where  A.Id <>" + Id + " and A.AssesseeId=" + AssesseeId + " and A.PremiseId=" + PremiseId + "");
                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxImp]", ref webexception);
                // Only the first table is checked: no tables, or a first table with no rows, give
                // false, as does an exception before this line.
                result = ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0;
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return result;
        }
        /// <summary>
        /// Reads the current month for one assessee and premise from SP_GetAdvanceTaxCurrentMonth,
        /// using two differently shaped clauses.
        /// </summary>
        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whrClause1", " Where AssesseeId=" + AssesseeId + " and PremiseId=" + PremiseId + " and Year =" + Fyear + " and Month =" + MonthId + "");
                // The second clause names its period columns Yr and Mn rather than Year and Month,
                // so the two clauses are not interchangeable.
                this.dictWhereParams.Add("@whrClause2", "WHERE  AssesseeId=" + AssesseeId + " AND PremiseId=" + PremiseId + " and Yr =" + Fyear + " and Mn =" + MonthId + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxCurrentMonth]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        /// <summary>
        /// Filters on assessee, premise and year only, with a single clause sent to
        /// SP_GetAdvanceTaxCurrentYear.
        /// </summary>
        public DataSet GetCurrentYearData(double AssesseeId, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whrClause1", " Where AssesseeId=" + AssesseeId + " and PremiseId=" + PremiseId + " and Year =" + Fyear + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxCurrentYear]", ref webexception);
                webex.funname = Global.FILE_FUNCTION_SUCC;
            }
            catch (Exception ex)
            {
                webex.funname = Global.FILE_FUNCTION_FAIL;
                ErrorHandler.RecordError(webex, ErrorHandler.GetExceptionID(ex));
            }
            return ds;
        }
        #endregion
    }
}
