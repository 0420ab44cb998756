/*
 * Reads and writes the figures of one return, keyed by financial year, month, state code, assessee
 * id and premise id, through stored procedures whose names the caller supplies. GST_3BAllData runs
 * the named procedure on MySQL or SQL Server and passes the first eight result tables, in fixed
 * order, to CommonFunction.FillDataSet under fixed names. Each Insert method and deletedata builds
 * a MySQL parameter list: the same five key values first, then that section's figures, then five
 * string and five decimal flags. It runs the procedure through MyDALCHelper.ExecuteNonQry and
 * returns the helper's bool. Failures inside the try blocks are written to webex through
 * CommonFunction and are not rethrown. The class keeps no state of its own between calls and does
 * not enforce any order of calls.
 */
using System;
using System.Collections.Generic;
using System.Data;
using BrasatiaException;
using GSTEntity;
using System.Data.SqlClient;
using System.Xml.Serialization;
using System.Xml.XPath;
using BrasaTiaUtility;
using MySql.Data.MySqlClient;

namespace GSTDALC
{
    /// <summary>
    /// AppDatabasetype, webex, nullMessage and start are used here without being declared in this
    /// class, so they come from BaseDALC or a class above it. Every method reads AppDatabasetype to
    /// pick its database path.
    /// </summary>
    public class GST_3B_DALC : BaseDALC
    {
        /// <summary>
        /// Does no work of its own; the base class constructor runs first as usual.
        /// </summary>
        public GST_3B_DALC()
        {
        }

        Dictionary<string, string> aap;

        #region function GST_3BAllData

        /// <summary>
        /// Runs the stored procedure ProcName with the five key values and returns the resulting
        /// DataSet after passing its tables to CommonFunction.FillDataSet. MySQL and SQL Server are
        /// both handled here, unlike the write methods below, which act only on MySQL. With any
        /// other database type no query runs. The empty DataSet is still returned after the catch
        /// block logs the failed table read.
        /// </summary>
        public DataSet GST_3BAllData(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Starts as an empty DataSet rather than null. With a database type that matches
            // neither branch it keeps zero tables, so the first Tables[0] read below throws and is
            // logged, and the caller still receives a non-null object.
            DataSet ds = new DataSet();
            // The MySQL and SQL Server branches send the same five parameter names with the same
            // values. Only the parameter class and the helper that runs the query differ.
            if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
            {
                // Values go straight into the MySqlParameter(name, value) constructor, which
                // infers the database type from the CLR type: int for month and year, string for
                // state code, double for the two ids.
                List<MySqlParameter> param_list = new List<MySqlParameter>();
                // The pi_ names must match the parameter names of whatever procedure the caller
                // passes as ProcName, or the call fails inside the helper.
                param_list.Add(new MySqlParameter("pi_month", Month));
                param_list.Add(new MySqlParameter("pi_year", Fyear));
                param_list.Add(new MySqlParameter("pi_statecode", StateCode));
                param_list.Add(new MySqlParameter("pi_gstassessee_id", GSTAsseessId));
                param_list.Add(new MySqlParameter("pi_gstpremise_id", GSTPremiseId));
                // This call sits outside the try block below, so an exception thrown by the helper
                // itself reaches the caller. Errors the helper reports through webexception come
                // back by reference instead.
                ds = BrasaTiaUtility.MyDALCHelper.ExecuteDataSet(this, ProcName, param_list, ref webexception);
            }
            else if (AppDatabasetype == GSTUtility.DatabaseType.mssql)
            {
                // Same five values as the MySQL list above, wrapped as SqlParameter so the SQL
                // Server helper can use them.
                List<SqlParameter> param = new List<SqlParameter>();
                param.Add(new SqlParameter("pi_month", Month));
                param.Add(new SqlParameter("pi_year", Fyear));
                param.Add(new SqlParameter("pi_statecode", StateCode));
                param.Add(new SqlParameter("pi_gstassessee_id", GSTAsseessId));
                param.Add(new SqlParameter("pi_gstpremise_id", GSTPremiseId));
                // The SQL Server helper is DALCHelper.ExecuteDataset, not MyDALCHelper. Like the
                // MySQL call, it runs before the try block and is not covered by its catch.
                ds = BrasaTiaUtility.DALCHelper.ExecuteDataset(this, ProcName, param, ref webexception);
            }


            // Only the table handling is guarded here. An exception part way through leaves the
            // earlier tables already passed to FillDataSet, and the partly handled DataSet is
            // still returned.
            try
            {

                // When the helper returns null, all eight table reads are skipped. Only the start
                // message below is written, and null is returned to the caller.
                if (ds != null)
                {
                    // index runs from 0 to 7. Each table is paired with its name by position
                    // alone, so the procedure must return its result sets in exactly this order.
                    // Adding or moving a SELECT in the procedure shifts every later name.
                    int index = 0;
                    // DataTableCollection's integer indexer throws when the index is past the last
                    // table. A procedure that returns, say, three tables therefore reaches the
                    // catch block on the read at index 3, after the first three have been handled.
                    if (ds.Tables[index] != null)
                    {
                        // Table 0 is handed over under the name ITCReversal; what FillDataSet does
                        // with the name is decided there.
                        CommonFunction.FillDataSet(ds.Tables[index], "ITCReversal");
                    }
                    else
                    {
                        // The null path logs nullMessage to webex and carries on to the next index
                        // rather than stopping.
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    // Each step moves to the next result set; after this line index is 1.
                    index = index + 1;
                    if (ds.Tables[index] != null)
                    {
                        // Table 1 is paired with OtherDetails.
                        CommonFunction.FillDataSet(ds.Tables[index], "OtherDetails");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    // index becomes 2.
                    index = index + 1;
                    if (ds.Tables[index] != null)
                    {
                        // Table 2 is paired with Section3BSubmit.
                        CommonFunction.FillDataSet(ds.Tables[index], "Section3BSubmit");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    // index becomes 3.
                    index = index + 1;
                    if (ds.Tables[index] != null)
                    {
                        // Table 3 is paired with zfrm_gst_3b_interstate_withoutuid; this and the
                        // next two names follow the three interstate-supply insert methods further
                        // down.
                        CommonFunction.FillDataSet(ds.Tables[index], "zfrm_gst_3b_interstate_withoutuid");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    index = index + 1;
                    // Table 4, at index 4.
                    if (ds.Tables[index] != null)
                    {
                        // Table 4 is paired with zfrm_gst_3b_interstate_composition.
                        CommonFunction.FillDataSet(ds.Tables[index], "zfrm_gst_3b_interstate_composition");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    index = index + 1;
                    // Table 5, at index 5.
                    if (ds.Tables[index] != null)
                    {
                        // Table 5 is paired with zfrm_gst_3b_interstate_uinholder.
                        CommonFunction.FillDataSet(ds.Tables[index], "zfrm_gst_3b_interstate_uinholder");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    index = index + 1;
                    // Table 6, at index 6.
                    if (ds.Tables[index] != null)
                    {
                        // Table 6 is paired with GST_3BItcAvailable.
                        CommonFunction.FillDataSet(ds.Tables[index], "GST_3BItcAvailable");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                    index = index + 1;
                    // Table 7, at index 7, is the last one read. Any further result sets the
                    // procedure returns stay in the DataSet but are not passed to FillDataSet.
                    if (ds.Tables[index] != null)
                    {
                        // Table 7 is paired with GST_3BPaymentODebit.
                        CommonFunction.FillDataSet(ds.Tables[index], "GST_3BPaymentODebit");
                    }
                    else
                    {
                        CommonFunction.RunTimeMessage(webex, nullMessage);
                    }
                }

                // Written once the reads finish, and also when ds was null, so it marks the end of
                // the try block rather than a successful fill.
                CommonFunction.RunTimeMessage(webex, start);
            }
            catch (Exception ex)
            {
                // Logs nullMessage first and then the text built by CommonFunction.ReturnErr from
                // the exception. Both go to webex, not to the webexception argument the caller
                // passed in.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
            }

            // Returns ds on every path that reaches here: full, partly handled after an exception,
            // empty for an unknown database type, or null from a helper.
            return ds;
        }

        #endregion

        #region function Insertgst_3boutsuptoreverse

        /// <summary>
        /// Saves five rows, a to e, of one section. Each row has a total taxable value and
        /// integrated, central, state and cess amounts, which makes 25 decimals, plus the ten
        /// flags. The values go under the caller-named ProcName with 40 parameters in all.
        /// </summary>
        public bool Insertgst_3boutsuptoreverse(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal a_totaltaxval, decimal a_inttax, decimal a_centax, decimal a_statetax, decimal a_cess, decimal b_totaltaxval, decimal b_inttax, decimal b_centax, decimal b_statetax, decimal b_cess, decimal c_totaltaxval, decimal c_inttax, decimal c_centax, decimal c_statetax, decimal c_cess, decimal d_totaltaxval, decimal d_inttax, decimal d_centax, decimal d_statetax, decimal d_cess, decimal e_totaltaxval, decimal e_inttax, decimal e_centax, decimal e_statetax, decimal e_cess, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            // Starts false and is replaced by the helper's result, so a path that never calls the
            // helper (a database other than MySQL) reports that nothing was saved.
            bool Result = false;
            // Only work inside this block is covered by the catch below; the whole method body is
            // inside it.
            try
            {
                // Only MySQL has a write path in this class; SQL Server and any other type skip
                // straight to the return.
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    // Built fresh on each call; nothing is shared between calls or methods.
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    // The typed helpers take the list by reference and are chosen per argument
                    // type: int for month and year, string for state code, double for the ids,
                    // decimal for the amounts.
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    // The assessee and premise ids are doubles here, as in every method of this
                    // class, so they go through the double helper.
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // Row a: taxable value first, then integrated, central, state and cess. Rows b
                    // to e below repeat the same five names with their own prefix.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a_totaltaxval", a_totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a_inttax", a_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a_centax", a_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a_statetax", a_statetax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a_cess", a_cess);
                    // Row b, same five fields as row a.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b_totaltaxval", b_totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b_inttax", b_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b_centax", b_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b_statetax", b_statetax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b_cess", b_cess);
                    // Row c, same five fields.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_totaltaxval", c_totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_inttax", c_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_centax", c_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_statetax", c_statetax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_cess", c_cess);
                    // Row d, same five fields.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d_totaltaxval", d_totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d_inttax", d_inttax);
                    // The d-row central tax value is taken from the d_centax argument.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d_centax", d_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d_statetax", d_statetax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d_cess", d_cess);
                    // Row e, the last of the five rows.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_e_totaltaxval", e_totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_e_inttax", e_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_e_centax", e_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_e_statetax", e_statetax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_e_cess", e_cess);
                    // The five string flags are passed unchanged; what they hold is up to the
                    // caller and the procedure.
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    // The five decimal flags follow the string flags. Every write method ends with
                    // this same block of ten.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Whatever bool the helper returns becomes the method's result. The helper
                    // gets webexception by reference, so errors it reports itself reach the caller
                    // that way rather than through the catch below.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // An exception here is logged to webex and not rethrown, and the method then
                // returns false. Callers should check the exception object as well as the return
                // value.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Saves one interstate-supply record: a place-of-supply value, a taxable value and an
        /// integrated tax amount, plus the ten flags, for 18 parameters. pos is passed as a
        /// decimal. With a database type other than MySQL, no call is made and false is returned.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofunper(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            // Same guarded shape as the other write methods: build the list, call the helper, and
            // turn any exception into a logged false.
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // pos goes through the decimal helper like the amounts that follow it.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_pos", pos);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_totaltaxval", totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_inttax", inttax);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // The caller's ProcName decides which table receives the record; this method
                    // has no table name of its own.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Logs to webex, not to the webexception argument, and the method returns false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Sends exactly the same parameter names and value types as
        /// Insertgst_3bdetailsofinterstatesupofunper. Only the ProcName supplied by the caller
        /// decides where the record goes, so passing the wrong name stores it in another section
        /// without any error here.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofcompo(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    // The parameter list is identical to the one in the method above: five keys,
                    // pos, taxable value, integrated tax and ten flags.
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_pos", pos);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_totaltaxval", totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_inttax", inttax);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Result stays false if the database type is not MySQL, since this line is
                    // never reached then.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // An exception while building the list or running the call is logged here, and
                // false is returned.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// The third method with the same 18-parameter list as the two above. It differs from them
        /// only in the ProcName its caller passes in.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofuinholder(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    // Fresh list per call, five key values first as in every method here.
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_pos", pos);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_totaltaxval", totaltaxval);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_inttax", inttax);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Returns the helper's bool; the same webexception reference is passed
                    // through.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Same handling as the other catch blocks: two messages to webex, then false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Saves ten groups of four amounts (integrated, central, state, cess): a1 to a5, b1, b2,
        /// c, d1 and d2. That is 40 decimals, which with the five keys and ten flags makes 55
        /// parameters.
        /// </summary>
        public bool Insertgst_3beligibleitc(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal a1_itax, decimal a1_ctax, decimal a1_stax, decimal a1_cess, decimal a2_itax, decimal a2_ctax, decimal a2_stax, decimal a2_cess, decimal a3_itax, decimal a3_ctax, decimal a3_stax, decimal a3_cess, decimal a4_itax, decimal a4_ctax, decimal a4_stax, decimal a4_cess, decimal a5_itax, decimal a5_ctax, decimal a5_stax, decimal a5_cess, decimal b1_itax, decimal b1_ctax, decimal b1_stax, decimal b1_cess, decimal b2_itax, decimal b2_ctax, decimal b2_stax, decimal b2_cess, decimal c_itax, decimal c_ctax, decimal c_stax, decimal c_cess, decimal d1_itax, decimal d1_ctax, decimal d1_stax, decimal d1_cess, decimal d2_itax, decimal d2_ctax, decimal d2_stax, decimal d2_cess, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                // Write path exists for MySQL only, as in every write method here.
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // Group a1; each group below sends itax, ctax, stax and cess in that order
                    // under its own prefix.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a1_itax", a1_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a1_ctax", a1_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a1_stax", a1_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a1_cess", a1_cess);
                    // Group a2.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a2_itax", a2_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a2_ctax", a2_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a2_stax", a2_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a2_cess", a2_cess);
                    // Group a3.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a3_itax", a3_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a3_ctax", a3_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a3_stax", a3_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a3_cess", a3_cess);
                    // Group a4.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a4_itax", a4_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a4_ctax", a4_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a4_stax", a4_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a4_cess", a4_cess);
                    // Group a5, the last of the a groups.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a5_itax", a5_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a5_ctax", a5_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a5_stax", a5_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_a5_cess", a5_cess);
                    // Group b1; the b groups come in two, b1 and b2.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b1_itax", b1_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b1_ctax", b1_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b1_stax", b1_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b1_cess", b1_cess);
                    // Group b2.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b2_itax", b2_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b2_ctax", b2_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b2_stax", b2_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_b2_cess", b2_cess);
                    // Group c has no number suffix and is a single group of four.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_itax", c_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_ctax", c_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_stax", c_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_c_cess", c_cess);
                    // Group d1.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d1_itax", d1_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d1_ctax", d1_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d1_stax", d1_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d1_cess", d1_cess);
                    // Group d2, the last amount group, ending at the fortieth amount.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d2_itax", d2_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d2_ctax", d2_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d2_stax", d2_stax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_d2_cess", d2_cess);
                    // Flag block begins after all 40 amounts.
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // The helper's bool is returned; the list holds 55 parameters by this point.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Logged to webex; Result is set to false before returning.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Saves four amounts, exempt and non amounts each split into interstate and intrastate,
        /// plus the ten flags, for 19 parameters. As elsewhere, any database type but MySQL returns
        /// false without a call.
        /// </summary>
        public bool Insertgst_3bexmnilnongst(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal exempt_interstate, decimal exempt_intrastate, decimal non_interstate, decimal non_intrastate, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // The two exempt amounts are sent first, interstate before intrastate. The two
                    // non amounts follow in the same order.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_exempt_interstate", exempt_interstate);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_exempt_intrastate", exempt_intrastate);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_non_interstate", non_interstate);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_non_intrastate", non_intrastate);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Returns the helper's bool through Result.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Exceptions end here and the method returns false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Saves four groups of nine amounts, int, cen, st and cess, 36 decimals in all. Each group
        /// has tax payable, integrated, central, state and cess amounts, tax paid by TDS and in
        /// cash, interest and late fee. With the five keys and ten flags the procedure receives 51
        /// parameters.
        /// </summary>
        public bool Insertgst_3bpaymentoftax(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal int_taxpayable, decimal int_inttax, decimal int_centax, decimal int_sttax, decimal int_cess, decimal int_taxpaidtds, decimal int_taxpaidcash, decimal int_interest, decimal int_latefee, decimal cen_taxpayable, decimal cen_inttax, decimal cen_centax, decimal cen_sttax, decimal cen_cess, decimal cen_taxpaidtds, decimal cen_taxpaidcash, decimal cen_interest, decimal cen_latefee, decimal st_taxpayable, decimal st_inttax, decimal st_centax, decimal st_sttax, decimal st_cess, decimal st_taxpaidtds, decimal st_taxpaidcash, decimal st_interest, decimal st_latefee, decimal cess_taxpayable, decimal cess_inttax, decimal cess_centax, decimal cess_sttax, decimal cess_cess, decimal cess_taxpaidtds, decimal cess_taxpaidcash, decimal cess_interest, decimal cess_latefee, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // int group: payable first, then the four tax heads, then TDS, cash, interest
                    // and late fee. The other three groups repeat these nine suffixes.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_taxpayable", int_taxpayable);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_inttax", int_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_centax", int_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_sttax", int_sttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_cess", int_cess);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_taxpaidtds", int_taxpaidtds);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_taxpaidcash", int_taxpaidcash);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_interest", int_interest);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_int_latefee", int_latefee);
                    // cen group, same nine suffixes.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_taxpayable", cen_taxpayable);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_inttax", cen_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_centax", cen_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_sttax", cen_sttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_cess", cen_cess);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_taxpaidtds", cen_taxpaidtds);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_taxpaidcash", cen_taxpaidcash);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_interest", cen_interest);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cen_latefee", cen_latefee);
                    // st group, same nine suffixes.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_taxpayable", st_taxpayable);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_inttax", st_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_centax", st_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_sttax", st_sttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_cess", st_cess);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_taxpaidtds", st_taxpaidtds);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_taxpaidcash", st_taxpaidcash);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_interest", st_interest);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_st_latefee", st_latefee);
                    // cess group; its fifth field is named cess_cess because the group prefix and
                    // the tax head are both cess.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_taxpayable", cess_taxpayable);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_inttax", cess_inttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_centax", cess_centax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_sttax", cess_sttax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_cess", cess_cess);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_taxpaidtds", cess_taxpaidtds);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_taxpaidcash", cess_taxpaidcash);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_interest", cess_interest);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_cess_latefee", cess_latefee);
                    // Ten flag parameters follow the 36 amounts.
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Returns the helper's result through Result.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Logged to webex; the method then returns false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Saves TDS and TCS credit amounts, three each, plus the ten flags, for 21 parameters.
        /// Only MySQL has a write path here.
        /// </summary>
        public bool Insertgst_3btdstcscredit(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal tds_itax, decimal tds_ctax, decimal tds_sttax, decimal tcs_ctax, decimal tcs_itax, decimal tcs_sttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);
                    // TDS amounts go in the order itax, ctax, sttax.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tds_itax", tds_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tds_ctax", tds_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tds_sttax", tds_sttax);
                    // The TCS amounts are added with ctax before itax, the reverse of the TDS
                    // lines. Each value still goes under the name that matches its own argument,
                    // so this method passes no value under another field's name.
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tcs_ctax", tcs_ctax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tcs_itax", tcs_itax);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_tcs_sttax", tcs_sttax);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc1", FlagC1);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc2", FlagC2);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc3", FlagC3);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc4", FlagC4);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_flagc5", FlagC5);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn1", FlagN1);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn2", FlagN2);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn3", FlagN3);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn4", FlagN4);
                    MyDALCHelper.AddDecParamToMySqlPrmtrLst(ref paramlist, "pi_flagn5", FlagN5);
                    // Returns the helper's result through Result.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // Logged to webex; the method then returns false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            return Result;
        }

        /// <summary>
        /// Runs ProcName with only the five key values and returns the helper's bool. Unlike the
        /// other methods, webexception comes before ProcName here and no flags are sent. Callers
        /// positional on the insert methods must not assume the same argument order.
        /// </summary>
        public bool deletedata(int Fyear, int Month, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, string ProcName)
        {
            bool Result = false;
            try
            {
                if (AppDatabasetype == GSTUtility.DatabaseType.mysql)
                {
                    // Only the key list is built. Which rows the procedure removes for those keys
                    // is decided by the procedure.
                    List<MySqlParameter> paramlist = new List<MySqlParameter>();
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_month", Month);
                    MyDALCHelper.AddIntParamToMySqlPrmtrLst(ref paramlist, "pi_year", Fyear);
                    MyDALCHelper.AddStrParamToMySqlPrmtrLst(ref paramlist, "pi_statecode", StateCode);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstassessee_id", GSTAsseessId);
                    MyDALCHelper.AddDblParamToMySqlPrmtrLst(ref paramlist, "pi_gstpremise_id", GSTPremiseId);

                    // Returns false without a call when the database type is not MySQL, as the
                    // write methods do.
                    Result = MyDALCHelper.ExecuteNonQry(this, ProcName, paramlist, ref webexception);
                }
            }
            catch (Exception ex)
            {
                // An exception while building the list or running the call is logged to webex
                // here, and the method then returns false.
                CommonFunction.RunTimeMessage(webex, nullMessage);
                CommonFunction.ErrorMessage(webex, CommonFunction.ReturnErr(ex));
                Result = false;
            }
            // false means no call was made, the helper returned false, or an exception was logged.
            // The caller cannot tell these apart from the return value alone.
            return Result;
        }

        #endregion


    }
}
