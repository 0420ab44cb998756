/*
 * Runs GST return stored procedures and gives each result set of the returned DataSet a fixed name
 * from StringTable, so callers can pick tables by name. Two methods pick MySQL or SQL Server
 * parameters from AppDatabasetype, while GSTR1FileJson always goes through the MySQL utility.
 * Every method names tables strictly by position, reports StringTable entry 1 through
 * StatusReporter for a null table or a caught exception, reports entry 92 after naming, and logs
 * exceptions through ErrorLogger. Whatever DataSet exists when naming ends is returned, even if
 * naming stopped part way.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using MySql.Data.MySqlClient;
using App;


namespace GSTDALC
{

    public class Print_GSTReport_DALC : BaseDALC
    {
        #region Public Method


        /// <summary>
        /// Expects twelve result sets from ProcName. For example, a procedure returning only ten
        /// sets gets the first ten names, then DS.Tables[10] throws, the catch reports entry 1 and
        /// logs the error, and the ten named tables are still returned.
        /// </summary>
        public DataSet GSTR1JsonGenerate(int Fyear, int Month, String ProcName, String StateCode, double GSTAsseessId, double GSTPremiseId, ref WebtelException.WebtelException webexception)
        {
            DataSet DS = new DataSet();

            // AppDatabase_MySql selects the MySQL path and AppDatabase_SqlServer the SQL Server path.
            // With any other setting no query runs and the empty DataSet made above is named and
            // returned.
            if (AppDatabasetype == GSTApplicatationClass.AppDatabase_MySql)
            {
                List<MySqlParameter> colParm = new List<MySqlParameter>();
                // Parameter names must match the procedure's: Month binds to @Month2 and Fyear to
                // @Year1.
                colParm.Add(clsMySQLUtility.Param("@Month2", Month));
                colParm.Add(clsMySQLUtility.Param("@Year1", Fyear));
                colParm.Add(clsMySQLUtility.Param("@state", StateCode));
                colParm.Add(clsMySQLUtility.Param("@iAssessmentID", GSTAsseessId));
                colParm.Add(clsMySQLUtility.Param("@iPremiseID", GSTPremiseId));

                // The query runs outside the try block below, so an exception thrown by the
                // utility reaches the caller instead of being logged here.
                DS = clsMySQLUtility.GetDataset(this, ProcName, colParm, ref webexception);
            }
            else if (AppDatabasetype == GSTApplicatationClass.AppDatabase_SqlServer)
            {
                List<SqlParameter> colParm = new List<SqlParameter>();
                colParm.Add(clsSQLUtility.CreateParam("@Month2", Month));
                colParm.Add(clsSQLUtility.CreateParam("@Year1", Fyear));
                colParm.Add(clsSQLUtility.CreateParam("@state", StateCode));
                colParm.Add(clsSQLUtility.CreateParam("@iAssessmentID", GSTAsseessId));
                colParm.Add(clsSQLUtility.CreateParam("@iPremiseID", GSTPremiseId));
                DS = clsSQLUtility.GetDataset(this, ProcName, colParm, ref webexception);
            }
            // When neither database type matched, DS is still the empty DataSet, so the first
            // Tables[0] access throws and the catch reports and logs instead of naming anything.
            try
            {
                // A null from the utility skips naming entirely; entry 92 is still reported and
                // null is returned.
                if (DS != null)
                {
                    // The counter walks the result sets in the order the procedure emits them, and
                    // each name is bound to a position, so reordering the procedure's SELECTs or
                    // these blocks gives tables the wrong names.
                    Int32 i = 0;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(35463);
                    }
                    else
                    {
                        // Status goes to webex, not to the webexception argument, which only the
                        // query utilities receive.
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(6749);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(72599);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(138424);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(1250);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(7692);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(224024);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(10318);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(10772);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(11858);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(11189);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(1993);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                }

                // Reached after all twelve names are set, or after naming was skipped because DS
                // was null.
                StatusReporter.Report(webex, StringTable.Get(92));
            }
            catch (System.Exception ex)
            {
                // Catches index errors from a short result and any other failure during naming;
                // tables named before the failure keep their names.
                StatusReporter.Report(webex, StringTable.Get(1));
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
            }

            // The webexception argument carries whatever the query utility set; nothing in this
            // method writes to it.
            return DS;
        }


        /// <summary>
        /// Expects five result tables. Month, year, state, assessee and premise are passed to both
        /// MySQL and SQL Server, so the procedure on either side must accept all of them.
        /// </summary>
        public DataSet GetDataPrint_GSTReport_GetDataSet_ByUSPName(int Fyear, int Month, String ProcName, String StateCode, long AssesseeId, long PremiseId, ref WebtelException.WebtelException webexception)
        {
            // Uses fixed indexes 0 to 4 instead of a running counter; a sixth result set, if
            // returned, is left unnamed here, and fewer than five sets end in the catch branch.
            DataSet DS = new DataSet();
            if (AppDatabasetype == GSTApplicatationClass.AppDatabase_MySql)
            {
                List<MySqlParameter> colParm = new List<MySqlParameter>();
                colParm.Add(clsMySQLUtility.Param("@Month2", Month));
                colParm.Add(clsMySQLUtility.Param("@Year1", Fyear));
                colParm.Add(clsMySQLUtility.Param("@state", StateCode));
                // AssesseeId and PremiseId are long here, unlike the double ids in
                // GSTR1JsonGenerate, but go to the same @iAssessmentID and @iPremiseID parameters.
                colParm.Add(clsMySQLUtility.Param("@iAssessmentID", AssesseeId));
                colParm.Add(clsMySQLUtility.Param("@iPremiseID", PremiseId));

                // As in GSTR1JsonGenerate, this call sits outside the try, so its exceptions are
                // not caught here.
                DS = clsMySQLUtility.GetDataset(this, ProcName, colParm, ref webexception);
            }
            else if (AppDatabasetype == GSTApplicatationClass.AppDatabase_SqlServer)
            {
                List<SqlParameter> colParm = new List<SqlParameter>();
                colParm.Add(clsSQLUtility.CreateParam("@Month2", Month));
                colParm.Add(clsSQLUtility.CreateParam("@Year1", Fyear));
                colParm.Add(clsSQLUtility.CreateParam("@state", StateCode));
                colParm.Add(clsSQLUtility.CreateParam("@iAssessmentID", AssesseeId));
                colParm.Add(clsSQLUtility.CreateParam("@iPremiseID", PremiseId));
                DS = clsSQLUtility.GetDataset(this, ProcName, colParm, ref webexception);
            }
            try
            {
                if (DS != null)
                {
                    if (DS.Tables[0] != null)
                    {
                        DS.Tables[0].TableName = StringTable.Get(207976);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    if (DS.Tables[1] != null)
                    {
                        DS.Tables[1].TableName = StringTable.Get(208001);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    if (DS.Tables[2] != null)
                    {
                        DS.Tables[2].TableName = StringTable.Get(208026);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    if (DS.Tables[3] != null)
                    {
                        DS.Tables[3].TableName = StringTable.Get(208053);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    if (DS.Tables[4] != null)
                    {
                        DS.Tables[4].TableName = StringTable.Get(208074);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                }

                // Reported once per call after the five checks, however many of them reported
                // entry 1.
                StatusReporter.Report(webex, StringTable.Get(92));
            }
            catch (System.Exception ex)
            {
                StatusReporter.Report(webex, StringTable.Get(1));
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
            }

            return DS;
        }


        /// <summary>
        /// Generate Json file for GSTR1
        /// </summary>
        public DataSet GSTR1FileJson(int Fyear, int Month, String ProcName, String StateCode, ref WebtelException.WebtelException webexception)
        {

            DataSet DS = new DataSet();
            // Always builds MySQL parameters and calls clsMySQLUtility regardless of
            // AppDatabasetype, and sends only month and year.
            List<MySqlParameter> colParm = new List<MySqlParameter>();

            // Unlike the other two methods, the query itself is inside the try, so an exception
            // from GetDataset is reported and logged and the empty DataSet created above is
            // returned.
            try
            {

                colParm.Add(clsMySQLUtility.Param("@Month2", Month));
                colParm.Add(clsMySQLUtility.Param("@Year1", Fyear));
                DS = clsMySQLUtility.GetDataset(this, ProcName, colParm, ref webexception);

                if (DS != null)
                {
                    // Names eight result sets using some of the GSTR1JsonGenerate names at
                    // different positions: entry 1250, for instance, labels index 2 here but index
                    // 4 there, and the last set gets entry 42457, which the other method does not
                    // use.
                    int i = 0;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(35463);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(6749);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(1250);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(7692);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(10318);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(10772);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(11189);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                    i += 1;
                    if (DS.Tables[i] != null)
                    {
                        DS.Tables[i].TableName = StringTable.Get(42457);
                    }
                    else
                    {
                        StatusReporter.Report(webex, StringTable.Get(1));
                    }
                }
                // Reported after naming whether or not a table was null, so a null table leaves
                // entry 1 followed by entry 92.
                StatusReporter.Report(webex, StringTable.Get(92));
            }
            catch (System.Exception ex)
            {
                StatusReporter.Report(webex, StringTable.Get(1));
                ErrorLogger.Log(webex, ExceptionMessageBuilder.Build(ex));
            }

            // Returns the DataSet as far as it got: empty, partly named, fully named, or null if
            // the utility returned null.
            return DS;


        }
        #endregion     
    }

}
