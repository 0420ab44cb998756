/*
 * Loads registration data for one assessee and premise into a DataSet, either through a named
 * stored procedure or through a fixed set of SELECT queries keyed by result table name. On the
 * stored-procedure path, AppDatabasetype selects MySQL or SQL Server parameters, and the method
 * then checks that the five expected tables came back, marking failure for any that is missing.
 * The query path builds a dictionary of sixteen table names mapped to SQL text and hands it to
 * SQLDBHelper.ExecuteDataset. In both methods the helper receives the webexception argument, while
 * the status set afterwards goes to webex.
 */
namespace GSTDALC
{
    #region References

    using System;
    using System.Collections.Generic;

    using System.Data;
    using System.Data.SqlClient;
    using GSTEntity;

    using GSTUtility;
    using BrasatiaException;
    #endregion
    public class loadandcheck_registration_DALC : BaseDALC
    {
       
        /// <summary>
        /// Passes AssesseeId and PremiseId as a_assesseeid and a_premiseid to ProcName. When
        /// AppDatabasetype matches neither MYSQL nor SQLSERVER, no call is made and the empty
        /// DataSet created here is returned; the table checks below then mark failure, since it has
        /// no tables.
        /// </summary>
        public DataSet DALC_loadandcheck_registration_GetDataSet(string ProcName, long AssesseeId, long PremiseId, ref BrasatiaException webexception)
        {
            DataSet myDataset = new DataSet();
            if (AppDatabasetype == (int)AppDatabaseType.MYSQL)
            {   //mysql
                List<MySql.Data.MySqlClient.MySqlParameter> myParameters = new List<MySql.Data.MySqlClient.MySqlParameter>();
                myParameters.Add(new MySql.Data.MySqlClient.MySqlParameter("a_assesseeid", AssesseeId));
                myParameters.Add(new MySql.Data.MySqlClient.MySqlParameter("a_premiseid", PremiseId));
                myDataset = mysqlHelper.GetDataSet(this, ProcName, myParameters, ref webexception);
            }
             else if (AppDatabasetype == (int)AppDatabaseType.SQLSERVER)
            {
                // On SQL Server AssesseeId and PremiseId are passed under the same parameter names
                // as on MySQL.
                List<SqlParameter> myParameters = new List<SqlParameter>();
                myParameters.Add(new SqlParameter("a_assesseeid", AssesseeId));
                myParameters.Add(new SqlParameter("a_premiseid", PremiseId));
                myDataset = SqlHelper.GetDataSet(this, ProcName, myParameters, ref webexception);
            }
            try
            {
                // From here on the status is written to webex after the helper has written to
                // webexception; success holds only when all five named tables are present.
                webex.Set_Success(true);
                // A null result from the helper skips every check and leaves webex at success.
                if (myDataset != null)
                {
                    // The DataTableCollection name indexer returns null instead of throwing when a
                    // table is missing, so each check is a plain null test.
                    if (myDataset.Tables[ClsRegistration.ASSESSEEOWNERS] != null)
                    {
                        SQLDBUtil.SetConstant(myDataset.Tables[ClsRegistration.ASSESSEEOWNERS], "");
                    }
                    else
                    {
                        // A missing table sets success to false, and since Set_Success(true) runs
                        // before these checks, the final state is failure.
                        webex.Set_Success(false);
                    }
                    if (myDataset.Tables[ClsRegistration.FAILUREOWNERS] != null)
                    {
                        SQLDBUtil.SetConstant(myDataset.Tables[ClsRegistration.FAILUREOWNERS], "");
                    }
                    else
                    {
                        webex.Set_Success(false);
                    }
                    if (myDataset.Tables[ClsRegistration.PREMISESOWNERS] != null)
                    {
                        SQLDBUtil.SetConstant(myDataset.Tables[ClsRegistration.PREMISESOWNERS], "");
                    }
                    else
                    {
                        webex.Set_Success(false);
                    }
                    if (myDataset.Tables[ClsRegistration.REGISTRATIONOWNERS] != null)
                    {
                        SQLDBUtil.SetConstant(myDataset.Tables[ClsRegistration.REGISTRATIONOWNERS], "");
                    }
                    else
                    {
                        webex.Set_Success(false);
                    }
                    // Each of the five checks stands alone, so their order does not change the
                    // outcome: any single miss ends in failure.
                    if (myDataset.Tables[ClsRegistration.SETTINGSOWNERS] != null)
                    {
                        SQLDBUtil.SetConstant(myDataset.Tables[ClsRegistration.SETTINGSOWNERS], "");
                    }
                    else
                    {
                        webex.Set_Success(false);
                    }
                }
            }
            catch (Exception e)
            {
                webex.Set_Success(false);
                webex.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(e));
            }

            return myDataset;
        }

        /// <summary>
        /// Maps each result table name to the SQL that fills it. It is rebuilt on every call to
        /// DALC_loadandcheck_registration_GetData and stays on the instance afterwards.
        /// </summary>
        Dictionary<string, string> _loadandcheck_registration_Assrprmownersettings = new Dictionary<string, string>();
		public DataSet DALC_loadandcheck_registration_GetData(long AssesseeId, long PremiseId, ref BrasatiaException webexception)
		{
			DataSet myDataset = new DataSet();
			// A fresh dictionary is needed on each call because Dictionary.Add throws on a
			// duplicate key, which a second call would otherwise hit at ASSESSEEOWNERS.
			_loadandcheck_registration_Assrprmownersettings = new Dictionary<string, string>();
			try
			{
                // Reads the registration year, types and application reference filtered by
                // assessee only; the premise is not part of this filter, and limit 1 keeps at most
                // one row.
                _loadandcheck_registration_Assrprmownersettings.Add(ClsRegistration.ASSESSEEOWNERS, "select asmoasmoto as ASSESSEEMASTEROTHERS, asmoyror as YEAROFREGISTRATIONS, " +
" asmoregt as REGISTRATIONTYPES, asmonrfs as APPLICATIONTYPES, asmoappa as APPLICATIONREFNO from assesseemasters where " +
"asmoidno=" + AssesseeId + " order by asmoidno desc limit 1");

                // Premise details filtered by both the assessee and the premise id.
                _loadandcheck_registration_Assrprmownersettings.Add(ClsRegistration.PREMISESOWNERS, "select pmmanu1 as NEWSTPREMISENO,pmmaprmno as PREMISENO, pmmaseno as OLDSTNO, pmmapdno as" +
" PROPERTYTYPEID, pmmabulo as CONSTRUCTIONTYPE , pmmapeid as OWNERSHIPTYPE, pmmawata as BUSINESSSTARTEDDATE,pmmatyst as BUSINESSCATEGORY," +
 " pmmatypl as PLACEOFBUSINESS, pmmatygo as PREMISESGOODFOR,PMMARMTS AS REMARKS , pmmava13 as PRMPINODESCRIPTION " +
"from premisemasters where pmmaasid=" + AssesseeId + " and pmmapmid=" + PremiseId + "");

                // Uses the same assesseemasters table as ASSESSEEOWNERS but also filters by
                // premise, with limit 1 keeping at most one row.
                _loadandcheck_registration_Assrprmownersettings.Add(ClsRegistration.REGISTRATIONOWNERS, "select asmoregt as REGISTRATIONTYPES, asmoprty as PROPERTYTYPEID, asmobago as BUSINESSCONSTITUTIONS, " +
"asmobgst as BUSINESSGSTIN, asmopnno as PRMOWNERPINO, asmocnan as PRMCONTRACTORPINO, " +
" asmodsdn as DESIGNATION, asmorptd as REGISTRATIONDATE from assesseemasters where asmoidno=" + AssesseeId + " and asmopmid=" + PremiseId + " order by asmoidno desc limit 1");

                // Failure id plus reviewer and approval remarks; unlike the other two
                // assesseemasters queries, it is not limited to one row.
                _loadandcheck_registration_Assrprmownersettings.Add(ClsRegistration.FAILUREOWNERS, "select asmodfid as FAILUREID, asmovar6 as REVIEWER1REMARKS, " +
" asmovar7 as REVIEWER2REMARKS, asmovar8 as APPROVALREMARKS " +
"from assesseemasters where asmoidno=" + AssesseeId + " and asmopmid=" + PremiseId + "");

                // Settings row with setinid fixed at 1 for this assessee and premise, supplying
                // the premise reference number and code separator.
                _loadandcheck_registration_Assrprmownersettings.Add(ClsRegistration.SETTINGSOWNERS,"select setrefnoprm as REFERENCENUMBERPREMISE ,setcdseprm as CODESEPERATORPREMISE" +
" from sgstsettingsprimarymaster where setinid=1 and setasid=" + AssesseeId + " and setpmid=" + PremiseId + "");

                // REGISTRATIONDATA6 through REGISTRATIONDATA16 use literal keys rather than
                // ClsRegistration constants and take every column of tables registrationdata6 to
                // registrationdata16 for the pair, giving sixteen entries in all.
                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA6", "select * from registrationdata6 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA7", "select * from registrationdata7 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA8", "select * from registrationdata8 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA9", "select * from registrationdata9 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA10", "select * from registrationdata10 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA11", "select * from registrationdata11 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA12", "select * from registrationdata12 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA13", "select * from registrationdata13 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA14", "select * from registrationdata14 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA15", "select * from registrationdata15 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

                _loadandcheck_registration_Assrprmownersettings.Add("REGISTRATIONDATA16", "select * from registrationdata16 where assesseeid=" + AssesseeId + " and premiseid=" + PremiseId + "");

				// Set_Success(true) follows regardless of what ExecuteDataset reported in
				// webexception; only an exception thrown in this block turns webex to failure.
				myDataset = SQLDBHelper.ExecuteDataset(this, _loadandcheck_registration_Assrprmownersettings, ref webexception);				
				webex.Set_Success(true);
			}
			catch (Exception ex)
			{

				webex.Set_Success(false);
				webex.Set_BrasatiaException(BrasatiaExceptionUtility.LogException(ex));
			}

			// If an exception is thrown before ExecuteDataset returns, the empty DataSet created
			// at the start is returned.
			return myDataset;
		}
    }
}
