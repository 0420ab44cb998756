/*
 * Reads and deletes R2 advance-tax records in the same way as the import-side class. WHERE text is
 * built as strings and passed to stored procedures through BaseDALC, or as filters to
 * ExecuteSqlQuery. The party-list and invoice reads use the same procedures and @taxtype rule as
 * the import side, and the delete works on the same GST_AdvanceTBL and Gst_AdvanceItemTbl tables;
 * the list, month and year reads call R2 procedures. Query methods replace the shared
 * dictWhereParams field on each call, and exceptions are recorded and returned as the DataSet held
 * so far or false.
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
    public class GST_AdvanceTaxR2_DALC : BaseDALC
    {
        /// <summary>
        /// Parameter names mapped to their text for the next SelectQueryDataSet call; it is rebuilt
        /// at the start of each query method.
        /// </summary>
        Dictionary<string, string> dictWhereParams;
        #region custom methods

        /// <summary>
        /// Same tax-type rule as the import side: "Sales,ITC" as one value for SolriTix, otherwise
        /// "Sales".
        /// </summary>
        public DataSet GetDataPartylist(ref BrasatiaException.BrasatiaException webexception)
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


                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_AdvPartyListData]", ref webexception);
          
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
        /// Runs SP_DeleteAdvanceR2 with no parameters; returns what ExecuteProcedure reports, or
        /// false if anything throws.
        /// </summary>
        public bool DeleteAllAdvancesR2(ref BrasatiaException.BrasatiaException webexception)
        {
            bool isSuccess = false;
            try
            {
                string procedureName = "[SP_DeleteAdvanceR2]";

                isSuccess = base.ExecuteProcedure(procedureName, ref webexception);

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
                else { this.dictWhereParams.Add("@taxtype", "Sales"); }

                // For InvoiceId 42 both parameters carry the text 42.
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

        public DataSet GetAdvancelist(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whrclause1", "Where AssesseeId=" + AsseseeId + " and PremiseId=" + Premiseid + " and Year =" + Fyear + " and Month =" + Monthid + "");
                this.dictWhereParams.Add("@whrclause2", "Where AssesseeId=" + AsseseeId + " and PremiseId=" + Premiseid + " and Year =" + Fyear + " and Month =" + Monthid + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceTaxR2]", ref webexception);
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
        /// Deletes the header row and then, only if that call reports success, its item rows. The
        /// two ExecuteSqlQuery calls are separate, so a failed second call returns false after the
        /// header call has already run.
        /// </summary>
        public bool DeleteAdvanceTaxR2ById(long id, ref BrasatiaException.BrasatiaException webexception)
        {
            bool isSuccess = false;
            try
            {
                // For id 9 the filter is Where id not in (SELECT AdvanceId from GST_SaleRegister
                // where Advanceid =9) and id=9. An advance referenced by any sale-register row is
                // therefore kept, and the subquery is narrowed to that one id.
                string whereQuery = " Where id not in (SELECT AdvanceId from GST_SaleRegister where Advanceid =" + id + ") and id=" + id + ""; 

                gen_tbl_IdentityInfo info = new gen_tbl_IdentityInfo();
                gen_tbl_QueryParams queryparams = new gen_tbl_QueryParams();

                queryparams.action_in = GSTUtility.sqlactionHandler.e_Delt;
                queryparams.table_name_st = GST_AdvanceTBL.tableName;
                queryparams.col_name_with_where_param_st = whereQuery;

                isSuccess = base.ExecuteSqlQuery(queryparams.action_in, info, queryparams, ref webexception);

                if (isSuccess == true)
                {
                    whereQuery = "Where AdvanceId = " + id + "";

                    // The same info and queryparams objects are reused; only the action, table and
                    // filter change for the item delete.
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

        /// <summary>
        /// Reads one month from SP_GetAdvanceR2CurrentMonth; the first clause filters on Year and
        /// Month, the second on columns named Yr and Mn.
        /// </summary>
        public DataSet GetCurrentMonthData(double AsseseeId, double Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whrClause1", " Where AssesseeId=" + AsseseeId + " and PremiseId=" + Premiseid + " and Year =" + Fyear + " and Month =" + Monthid + "");
                this.dictWhereParams.Add("@whrClause2", "WHERE  AssesseeId=" + AsseseeId + " AND PremiseId=" + Premiseid + " and Yr =" + Fyear + " and Mn =" + Monthid + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceR2CurrentMonth]", ref webexception);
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
        /// Filters on assessee, premise and year in a single clause and sends it to
        /// SP_GetAdvanceR2, not to a current-year procedure.
        /// </summary>
        public DataSet GetCurrentYearData(double AsseseeId, double Premiseid, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            this.dictWhereParams = new Dictionary<string, string>();
            try
            {
                this.dictWhereParams.Add("@whrClause1", " Where AssesseeId=" + AsseseeId + " and PremiseId=" + Premiseid + " and Year =" + Fyear + "");

                ds = base.SelectQueryDataSet(this.dictWhereParams, "[SP_GetAdvanceR2]", ref webexception);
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
