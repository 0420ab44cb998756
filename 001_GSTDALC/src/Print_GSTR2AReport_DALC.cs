/*
 * Runs a caller-named stored procedure for the GSTR2A print report with month, financial year and
 * state code. It then names the returned tables by position so that report code can refer to them
 * by name. The parameter class follows the configured database: MySqlParameter for mysql and
 * SqlParameter for mssql.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;
using MySql.Data.MySqlClient;
using GSTEntity;
using GSTUtility;
using BrasatiaException;

namespace GSTDALC
{
    public class Print_GSTR2AReport_DALC : BaseDALC
    {

        public Print_GSTR2AReport_DALC()
        {

        }

        /// <summary>
        /// Any other database type leaves ds as the empty DataSet. The GetDataSet calls sit outside
        /// the try block, so an exception they raise reaches the caller instead of being reported
        /// here.
        /// </summary>
        public DataSet GetDataPrint_GSTR2AReport_GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            if (AppDatabasetype == DatabaseType.mysql)
            {
                List<MySqlParameter> objMySqlParmLst = new List<MySqlParameter>();
                objMySqlParmLst.Add(new MySqlParameter("@Month", Month));
                objMySqlParmLst.Add(new MySqlParameter("@FY", Fyear));
                objMySqlParmLst.Add(new MySqlParameter("@StateCode", StateCode));

                ds = BaseDAC.GetDataSet(this, ProcName, objMySqlParmLst, ref webexception);
            }

            else if (AppDatabasetype == DatabaseType.mssql)
            {
                List<SqlParameter> objSqlParmLst = new List<SqlParameter>();
                objSqlParmLst.Add(new SqlParameter("@Month", Month));
                objSqlParmLst.Add(new SqlParameter("@FY", Fyear));
                objSqlParmLst.Add(new SqlParameter("@StateCode", StateCode));

                ds = BaseDAC.GetDataSet(this, ProcName, objSqlParmLst, ref webexception);
            }
            try
            {
                if (ds != null)
                {
                    // Names are applied in result-set order, so the procedure must return its
                    // tables in exactly this order: table 0 becomes INV_COUNT and table 10 becomes
                    // IGSTTOTAL.
                    string[] strTableNames = new string[]
                    {
                        "INV_COUNT",
                        "_INV_COUNT",
                        "_DN_CN_COUNT",
                        "_CDN_COUNT",
                        "_ISD_COUNT",
                        "TNOISD_COUNT",
                        "TITCREDIT",
                        "TCCREDIT",
                        "TSCREDIT",
                        "TAXABLEVALUE",
                        "IGSTTOTAL"
                    };

                    for (int i = 0; i < strTableNames.Length; i++)
                    {
                        // Each name without a matching table reports DC_2 once. For example, a
                        // procedure returning 9 tables gives two DC_2 messages, for indexes 9 and
                        // 10. Tables after the eleventh keep their default names.
                        if (i < ds.Tables.Count && ds.Tables[i] != null)
                            ds.Tables[i].TableName = strTableNames[i];
                        else
                            webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                    }

                }
                // Reported even when some names could not be applied.
                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());
            }
            catch (Exception ex)
            {
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }

            return ds;
        }
    }

}
