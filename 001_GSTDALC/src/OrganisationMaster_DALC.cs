/*
 * Inserts organisation records with their child rows in one MySQL transaction, then prepares a
 * database for the new organisation and passes an assessee list to 'AddListOfAssessee'.
 * InsertOrganisationMaster uses the connection, command and webex fields inherited from BaseDALC,
 * builds each insert with MySqlEntityCommandBuilder.BuildSaveCommand, and tracks success only
 * through the message kept on webex, where pOne means success and pDefaultExceptionMessage
 * failure. Its finally block commits or rolls back by that message, then closes the connection and
 * clears the fields. CheckAssesseeExist stands apart and counts rows in tblassessee on MySQL or
 * SQL Server.
 */
using System;
using System.Data;
using GSTEntity;
using BrasatiaException;
using MySql.Data.MySqlClient;
using GSTUtility;
using System.Collections.Generic;
using App;

namespace GSTDALC
{
    [Serializable]
    public class OrganisationMaster_DALC : BaseDALC
    {
        public OrganisationMaster_DALC()
            : base()
        {
        }

        /// <summary>
        /// Each entry of objEntity supplies a selected parent entity and its children, saved in
        /// list order inside one transaction, so any failure rolls back everything written in this
        /// call. Returns true only when the message is pOne as the finally block runs; the inserted
        /// ID on webex is kept on success and reset to 0 otherwise.
        /// </summary>
        public bool InsertOrganisationMaster(List<EntityPChild> objEntity, List<EntityPChild> objAssesseeMasterList, ref BrasatiaException.BrasatiaException webexception)
        {
            bool retValue = true;

            try
            {
                // All status messages below go to this shared object, which is how the caller
                // learns the outcome besides the return value.
                webex = webexception;

                // If the connection does not open or the transaction does not begin, the message
                // becomes the failure value and the finally block still runs its rollback and
                // close.
                if (clsMySQLDatabaseUtil.OpenMySqlConn(mysqlcon))
                {
                    if (clsMySQLDatabaseUtil.BeginMySqlTran(mysqlcon) == false)
                    {
                        GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                    }
                    else
                    {
                        // Resets the inserted id, which later carries the generated key.
                        GLOBALFUNCTIONS.SetInsertedId(webex, 0);

                        long newParentId;
                        EntityBaseNew objParentEntity;

                        foreach (EntityPChild objSelectedPArents in objEntity)
                        {
                            // Entries with no selected parent are skipped; the failure check at
                            // the end of the iteration still runs.
                            objParentEntity = objSelectedPArents.GetSelectedPChild();

                            if (objParentEntity != null)
                            {
                                mysqlcmd = new MySqlCommand();

                                // When BuildSaveCommand returns false, this parent and its
                                // children are skipped without changing the message.
                                if (MySqlEntityCommandBuilder.BuildSaveCommand(objParentEntity, ref mysqlcmd))
                                {
                                    // The execution result is parsed into newParentId, which
                                    // is used as the new parent's key for children and as the ID
                                    // passed to the taxpayer step. A value that cannot be parsed
                                    // becomes 0 and counts as a failure.
                                    Int64.TryParse(Convert.ToString(clsMySQLDatabaseUtil.ExecMySqlCommand(mysqlcon, mysqlcmd, "ExecuteNonQuery")), out newParentId);
                                    if (newParentId > 0)
                                    {
                                        // pOne is set only here, after a parent row; if no parent
                                        // is inserted, the message keeps whatever value it had on
                                        // entry.
                                        GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pOne);   //successfull insertion

                                        // Each successful parent overwrites the inserted ID, so
                                        // after several parents it holds the last one, which the
                                        // assessee step uses.
                                        GLOBALFUNCTIONS.SetInsertedId(webex, newParentId);

                                        foreach (EntityBaseNew objChildRecords in objSelectedPArents.GetChild())
                                        {
                                            // Called before BuildSaveCommand so the child entity
                                            // already holds newParentId when its columns are read.
                                            objChildRecords.SetBaseFKey(newParentId);

                                            mysqlcmd = new MySqlCommand();

                                            if (MySqlEntityCommandBuilder.BuildSaveCommand(objChildRecords, ref mysqlcmd))
                                            {
                                                Int64 childRowsAffected;
                                                Int64.TryParse(Convert.ToString(clsMySQLDatabaseUtil.ExecMySqlCommand(mysqlcon, mysqlcmd, "ExecuteNonQuery")), out childRowsAffected);
                                                // A child insert that reports no affected rows, or
                                                // whose result cannot be parsed, marks failure and
                                                // ends this parent's children; the check after the
                                                // parent then ends the outer loop.
                                                if (childRowsAffected == 0)
                                                {
                                                    GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                                                    break;
                                                }

                                            }
                                        }
                                    }
                                    else
                                        GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                                }
                            }

                            if (GLOBALFUNCTIONS.pMessage(webex) == GlobalVariableNew.pDefaultExceptionMessage)
                                break;
                        }

                    }
                }
                else
                {
                    GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                }

                // The database and assessee step runs only on success and before the commit in
                // finally, so its failure also rolls back the organisation rows.
                if (GLOBALFUNCTIONS.pMessage(webex) == GlobalVariableNew.pOne)
                {
                    if (CheckIfAlreadyAssesseeorExist((int)GLOBALFUNCTIONS.GetInsertedId(webex), ref webex))
                    {
                        // The object returned by ExecuteOrmanageMethods is cast to bool, and false
                        // marks the whole insert as failed.
                        if (!(bool)GLOBALFUNCTIONS.GetCompanyAssesseeDalc((int)GLOBALFUNCTIONS.GetInsertedId(webex)).ExecuteOrmanageMethods("AddListOfAssessee", objAssesseeMasterList, ref webex))
                        {
                            GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                        }
                    }
                    else
                    {
                        // The database exists already, or its version check or scripts failed.
                        GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                    }
                }
            }
            catch (Exception Expected)
            {
                GLOBALFUNCTIONS.AddException(webex, ExceptionsNew.GetException(Expected));
                GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
            }
            finally
            {
                // Commits only while the message is still pOne; any other value, including one set
                // by the catch, resets the inserted ID to 0, rolls back and returns false.
                if (GLOBALFUNCTIONS.pMessage(webex) == GlobalVariableNew.pOne)
                {
                    clsMySQLDatabaseUtil.CommitMySqlTran(mysqlcon);
                }
                else
                {
                    GLOBALFUNCTIONS.SetInsertedId(webex, 0);
                    clsMySQLDatabaseUtil.RollbackMySqlTran(mysqlcon);
                    retValue = false;
                }

                // The connection and command fields are closed and cleared whatever the outcome.
                clsMySQLDatabaseUtil.CloseMySqlConn(mysqlcon);
                mysqlcon = null;
                mysqlcmd = null;
            }

            return (retValue);
        }

        /// <summary>
        /// Returns true only when no database named scriptPrefix plus the ID exists,
        /// CheckDatabaseVersion accepts the ID and RunDatabaseScripts succeeds with 'IDASSPROID'. A
        /// failed version check or script run returns false without writing a message here.
        /// </summary>
        private bool CheckIfAlreadyAssesseeorExist(int argAPPID, ref BrasatiaException.BrasatiaException argException)
        {
            bool retValue = false;

            if (GSTApplicatationClass.CheckDatabaseExists(GSTApplicatationClass.scriptPrefix + argAPPID.ToString()) == false)
            {
                GSTApplicatationClass objGSTApplicatationClass = GSTApplicatationClass.GetInstance();
                if (objGSTApplicatationClass.CheckDatabaseVersion(argAPPID))
                {
                    if (objGSTApplicatationClass.RunDatabaseScripts("IDASSPROID", GSTApplicatationClass.scriptPrefix + argAPPID.ToString()))
                    {
                        retValue = true;
                    }
                }
            }
            else
            {
                // Writes to the webex field rather than argException; InsertOrganisationMaster
                // passes webex by ref, so for that caller both refer to the same object.
                GLOBALFUNCTIONS.pMessage(webex, GlobalVariableNew.pDefaultExceptionMessage);
                GLOBALFUNCTIONS.SetFunctionName(webex, StringTable.Get(216355));
                GLOBALFUNCTIONS.AddException(webex, "One/more Assessee already exist in database");
            }

            return (retValue);
        }

        /// <summary>
        /// Returns true when tblassessee in the application database holds at least one row. An
        /// exception, a connection that does not open, or a database type other than MySql or
        /// SqlServer gives false.
        /// </summary>
        public bool CheckAssesseeExist()
        {
            bool retValue = false;

            if (AppDatabasetype == GlobalVariableNew.MySql)
            {
                clsMySQLDatabaseUtil objMySqlData = GetInstanceForMySql(AppDatabaseName);

                try
                {
                    if (clsMySQLDatabaseUtil.OpenMySqlConn(objMySqlData))
                    {
                        MySqlCommand objComm = new MySqlCommand();
                        objComm.CommandType = CommandType.Text;
                        objComm.CommandText = "select count(*) from tblassessee";

                        // pReturnReadMethod turns the ExecuteScalar result into an Int32 before
                        // the connection is closed and the count is tested.
                        Int32 intCount = GLOBALFUNCTIONS.pReturnReadMethod(clsMySQLDatabaseUtil.ExecMySqlCommand(objMySqlData, objComm, "ExecuteScalar"));
                        clsMySQLDatabaseUtil.CloseMySqlConn(objMySqlData);
                        objComm = null;

                        if (intCount > 0)
                        {
                            retValue = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            else if (AppDatabasetype == GlobalVariableNew.SqlServer)
            {
                // The SQL Server path mirrors the MySQL one with a SqlClient command and
                // clsDatabaseUtil.
                clsDatabaseUtil objData = GetInstanceForSql(AppDatabaseName);

                try
                {
                    if (clsDatabaseUtil.OpenSqlConn(objData))
                    {
                        System.Data.SqlClient.SqlCommand objComm = new System.Data.SqlClient.SqlCommand();
                        objComm.CommandType = CommandType.Text;
                        objComm.CommandText = "select count(*) from tblassessee";

                        Int32 intCount = GLOBALFUNCTIONS.pReturnReadMethod(clsDatabaseUtil.ExecSqlCommand(objData, objComm, "ExecuteScalar"));
                        clsDatabaseUtil.CloseSqlConn(objData);
                        objComm = null;

                        if (intCount > 0)
                        {
                            retValue = true;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }

            return (retValue);
        }
    }
}
