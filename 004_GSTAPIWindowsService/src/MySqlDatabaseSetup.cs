/*
 * Builds parameterized MySQL INSERT, UPDATE and DELETE commands from an EntityBaseNew object into
 * a MySqlCommand that the caller supplies, and never executes them. Each builder resets the
 * entity's field cursor with InitPos and walks the fields with MoveNext. For each field it reads
 * the name, value and MySqlDbType and turns them into a column fragment in a StringBuilder plus a
 * MySqlParameter made by AddParameter. GetId and IsDeleteRow decide between insert, soft delete,
 * hard delete and update. Exceptions are caught, their message is stored on the object from
 * WebtelException.getObject(), and the builder returns false; the caller runs the command
 * afterwards.
 */
using GSTEntity;
using GSTUtilityDALC;
using MySql.Data.MySqlClient;
using System;
using System.Text;
using WebtelException;

namespace GST_API_WindowsService
{
    [Serializable]
    class MySqlDatabaseSetup
    {
        /// <summary>
        /// Pairs a placeholder name with a value and an explicit MySqlDbType. Every builder names
        /// its placeholders "?args_" followed by the column name, so each column in the text and
        /// its parameter line up by name.
        /// </summary>
        public static MySqlParameter AddParameter(string PName, object PValue, MySqlDbType PDBType)
        {
            MySqlParameter param = new MySqlParameter(PName, PDBType);
            param.Value = PValue;
            return param;
        }
        /// <summary>
        /// An entity Id of 0 produces an INSERT. A nonzero Id produces a soft delete when
        /// IsDeleteRow is 1, leaves cmd untouched when it is 2, and otherwise produces an UPDATE of
        /// every non-id field. It returns true unless an exception was caught while building; in
        /// that case cmd may already hold some parameters but has no command text.
        /// </summary>
        public static bool GetInsertQuery(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool retValue = true;
            StringBuilder objInsertSqlquery = new StringBuilder();
            StringBuilder objValueSqlquery = new StringBuilder();
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            object objParameterValue = null;

            if (objEntity.GetId() == 0)
            {
                //--This is for insert
                objInsertSqlquery.Append("INSERT INTO " + objEntity.GetTableName() + " ( ");
                // Column names and placeholders are collected in two builders and joined only at
                // the end. For example, fields A and B with values give "INSERT INTO T ( A   , B )
                // Values ( ?args_A   , ?args_B )".
                objValueSqlquery.Append("Values ( ");
                // Resets the entity's field cursor. The do-while reads the current field before
                // its first MoveNext, so the first field is examined without advancing.
                objEntity.InitPos();
                int icount = 0;
                try
                {

                    do
                    {
                        // A field whose value is null is left out of both lists and gets no
                        // parameter, so the database fills that column as it would any column
                        // omitted from an INSERT.
                        if (objEntity.CurrObjVal() != null)
                        {
                            // A last field with a value closes both lists. It is written with a
                            // leading comma, so an earlier field must already have been written.
                            if (objEntity.IsLastItem())
                            {
                                objInsertSqlquery.Append(" , " + objEntity.GetObjName() + " ) ");
                                objValueSqlquery.Append(" , ?args_" + objEntity.GetObjName() + " ) ");
                            }
                            else
                            {
                                // icount only records whether a column has been written yet, so
                                // the first written column goes in without a leading comma and
                                // later ones get " , ".
                                if (icount == 0)
                                {
                                    objInsertSqlquery.Append(objEntity.GetObjName() + "  ");
                                    objValueSqlquery.Append("?args_" + objEntity.GetObjName() + "  ");
                                    icount = icount + 1;
                                }
                                else
                                {
                                    objInsertSqlquery.Append(" , " + objEntity.GetObjName());
                                    objValueSqlquery.Append(" , ?args_" + objEntity.GetObjName());
                                }
                            }

                            // A VarChar value that is empty or only whitespace is sent as a single
                            // space, so "" and "   " both become " ". Values of other types pass
                            // through unchanged.
                            if (objEntity.CurrObjMySqlDbType() == MySqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjVal().ToString().Trim().Length == 0)
                                {
                                    objParameterValue = " ";
                                }
                                else
                                {
                                    objParameterValue = objEntity.CurrObjVal();
                                }
                            }
                            else
                            {
                                objParameterValue = objEntity.CurrObjVal();
                            }
                            // The parameter is added in the same pass as its column, so the set of
                            // parameters always matches the placeholders written for non-null
                            // fields.
                            cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjName(), objParameterValue, objEntity.CurrObjMySqlDbType()));
                        }
                        else if (objEntity.IsLastItem())
                        {
                            // When the last field is null it adds nothing of its own, but both
                            // lists are still closed here so the statement ends with its
                            // parentheses.
                            objInsertSqlquery.Append(" ) ");
                            objValueSqlquery.Append(" ) ");
                        }

                    } while (objEntity.MoveNext());

                    cmd.CommandType = System.Data.CommandType.Text;
                    // last_insert_id() runs as a second statement in the same command, so
                    // executing it also returns the generated key in a column named newid.
                    cmd.CommandText = objInsertSqlquery.ToString() + " " + objValueSqlquery.ToString() + ";  select last_insert_id() as newid";
                    objInsertSqlquery = null;
                    objValueSqlquery = null;
                }
                catch (Exception sqlex)
                {
                    // On failure the exception message is stored on the WebtelException object,
                    // Message is set to "Failed", and false is returned to the caller.
                    retValue = false;
                    objException.DatabaseError = sqlex.Message.ToString();
                    objException.Message = "Failed";
                }

            }
            else
            {
                //--This is for update
                if (objEntity.IsDeleteRow() == 1)
                {
                    // Soft delete: only the column named by GetDelFlag is set, to the literal
                    // 'True', and no other field is written.
                    objInsertSqlquery.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    long lngID = 0;
                    int icount = 0;
                    try
                    {
                        do
                        {

                            // The id is taken from the walk itself. The loop stops at the
                            // delete-flag column, so Id must come earlier in the field order;
                            // otherwise lngID stays 0 and the WHERE clause targets Id 0.
                            if (objEntity.GetObjName().ToString().ToLower() == "id")
                            {
                                lngID = Convert.ToInt64(objEntity.CurrObjVal());
                            }
                            else if (objEntity.GetDelFlag().ToLower() == objEntity.GetObjName().ToString().ToLower())
                            {
                                objInsertSqlquery.Append(objEntity.GetObjName() + " = 'True'");
                                break;
                            }

                            icount = icount + 1;
                        } while (objEntity.MoveNext());

                        // The row is addressed through ?args_Id, which carries the id as an Int64
                        // parameter.
                        objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        // The trailing select returns the affected id as a result column named
                        // newId, so callers can read a key after an update just as after an
                        // insert.
                        cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }

                }
                else if (objEntity.IsDeleteRow() == 2)//this is actual delete
                {
                }
                else
                {
                    //--This is for update
                    objInsertSqlquery.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    long lngID = 0;
                    int icount = 0;
                    try
                    {
                        do
                        {
                            // In a plain update the id field is not put in the SET list; its value
                            // only feeds the WHERE clause.
                            if (objEntity.GetObjName().ToString().ToLower() == "id")
                            {
                                lngID = Convert.ToInt64(objEntity.CurrObjVal());
                            }
                            else
                            {
                                // Unlike the insert, null values are not skipped here, so every
                                // non-id field is written and overwritten in the row.
                                if (icount == 0)
                                {
                                    objInsertSqlquery.Append(objEntity.GetObjName() + " = ?args_" + objEntity.GetObjName());
                                    icount = icount + 1;
                                }
                                else
                                {
                                    objInsertSqlquery.Append(" , " + objEntity.GetObjName() + " = ?args_" + objEntity.GetObjName());
                                }

                                if (objEntity.CurrObjMySqlDbType() == MySqlDbType.VarChar)
                                {
                                    // Convert.ToString turns null into an empty string, so a null
                                    // VarChar value is sent as a single space instead of failing
                                    // on ToString.
                                    if (string.IsNullOrEmpty(Convert.ToString(objEntity.CurrObjVal())) || objEntity.CurrObjVal().ToString().Trim().Length == 0)
                                        objParameterValue = " ";
                                    else
                                        objParameterValue = objEntity.CurrObjVal().ToString();
                                }
                                else
                                    objParameterValue = objEntity.CurrObjVal();
                                cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjName(), objParameterValue, objEntity.CurrObjMySqlDbType()));
                            }
                        } while (objEntity.MoveNext());

                        objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                        // ?args_Id is added after the field parameters, once the id has been found
                        // anywhere in the walk.
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }
                }
            }
            return retValue;
        }

        /// <summary>
        /// Produces the same outcomes as GetInsertQuery but reads fields through GetObjectName,
        /// CurrObjectVal and CurrObjMySqlDbType(name). Three things differ. The id field is skipped
        /// in the INSERT when it is not the last field. IsDeleteRow 1 sets the delete flag to the
        /// number 1. IsDeleteRow 2 issues a real DELETE.
        /// </summary>
        public static bool GetInsertQueryNewAutoIncrement(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool retValue = true;
            StringBuilder objInsertSqlquery = new StringBuilder();
            StringBuilder objValueSqlquery = new StringBuilder();
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            object objParameterValue = null;

            if (objEntity.GetId() == 0)
            {
                //--This is for insert
                objInsertSqlquery.Append("INSERT INTO " + objEntity.GetTableName() + " ( ");
                objValueSqlquery.Append("Values ( ");
                objEntity.InitPos();
                int icount = 0;
                try
                {

                    do
                    {
                        // A null field adds nothing; if it is the last one, both lists are closed
                        // here.
                        if (objEntity.CurrObjectVal() == null)
                        {
                            if (objEntity.IsLastItem())
                            {
                                objInsertSqlquery.Append(" ) ");
                                objValueSqlquery.Append(" ) ");
                            }
                        }
                        else
                        {
                            // A last field that has a value closes both lists with a leading
                            // comma; it is written even if it is the id.
                            if (objEntity.IsLastItem())
                            {
                                objInsertSqlquery.Append(" , " + objEntity.GetObjectName() + " ) ");
                                objValueSqlquery.Append(" , ?args_" + objEntity.GetObjectName() + " ) ");
                            }
                            else
                            {
                                // continue in a do-while jumps to the MoveNext condition, so a
                                // non-last id field is skipped with no column and no parameter.
                                if (objEntity.GetObjectName().ToLower() == "id")
                                {
                                    continue;
                                }
                                if (icount == 0)
                                {
                                    objInsertSqlquery.Append(objEntity.GetObjectName() + "  ");
                                    objValueSqlquery.Append("?args_" + objEntity.GetObjectName() + "  ");
                                    icount = icount + 1;
                                }
                                else
                                {
                                    objInsertSqlquery.Append(" , " + objEntity.GetObjectName());
                                    objValueSqlquery.Append(" , ?args_" + objEntity.GetObjectName());
                                }
                            }

                            // Blank VarChar values become a single space, as in GetInsertQuery.
                            if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                            {
                                if (objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                {
                                    objParameterValue = " ";
                                }
                                else
                                {
                                    objParameterValue = objEntity.CurrObjectVal();
                                }
                            }
                            else
                            {
                                objParameterValue = objEntity.CurrObjectVal();
                            }
                            cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), objParameterValue, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                        }

                    } while (objEntity.MoveNext());

                    cmd.CommandType = System.Data.CommandType.Text;
                    // The appended last_insert_id() returns the key generated for the skipped id
                    // column.
                    cmd.CommandText = objInsertSqlquery.ToString() + " " + objValueSqlquery.ToString() + ";  select last_insert_id() as newid";
                    objInsertSqlquery = null;
                    objValueSqlquery = null;
                }
                catch (Exception sqlex)
                {
                    retValue = false;
                    objException.DatabaseError = sqlex.Message.ToString();
                    objException.Message = "Failed";
                }

            }
            else
            {
                //--This is for update
                long lngID = 0;
                // The id is fetched by name before branching, so the soft-delete, delete and
                // update branches all use it without walking the fields.
                lngID = Convert.ToInt64(objEntity.CurrObjectVal("id"));
                if (objEntity.IsDeleteRow() == 1)
                {
                    objInsertSqlquery.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    try
                    {
                        // The delete-flag column is written as the number 1, and the row is
                        // matched by the id parameter.
                        objInsertSqlquery.Append(objEntity.GetDelFlag() + " = 1");
                        objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }
                }
                else if (objEntity.IsDeleteRow() == 2)//this is actual delete
                {
                    // Hard delete removes the row. The trailing select still echoes the id as
                    // newId.
                    objInsertSqlquery.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }
                }
                else
                {
                    //--This is for update
                    objInsertSqlquery.Append("UPDATE " + objEntity.GetTableName() + " Set ");
                    objEntity.InitPos();
                    int icount = 0;
                    try
                    {
                        do
                        {
                            // continue moves straight to MoveNext, so the id is kept out of the
                            // SET list and is used only in WHERE.
                            if (objEntity.GetObjectName().ToString().ToLower() == "id")
                            {
                                continue;
                            }
                            else
                            {
                                if (icount == 0)
                                {
                                    objInsertSqlquery.Append(objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                    icount = icount + 1;
                                }
                                else
                                {
                                    objInsertSqlquery.Append(" , " + objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                }

                                if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                                {
                                    // A null or whitespace-only VarChar becomes a single space;
                                    // any other VarChar value is sent as its string form.
                                    if (string.IsNullOrEmpty(Convert.ToString(objEntity.CurrObjectVal())) || objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                        objParameterValue = " ";
                                    else
                                        objParameterValue = objEntity.CurrObjectVal().ToString();
                                }
                                else
                                    objParameterValue = objEntity.CurrObjectVal();
                                cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), objParameterValue, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                            }
                        } while (objEntity.MoveNext());

                        objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                        // Uses the lngID read by name before the loop.
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }
                }
            }
            return retValue;
        }

        /// <summary>
        /// Fills cmd only for a hard delete (IsDeleteRow 2) of an entity with a nonzero Id. For Id
        /// 0 or any other IsDeleteRow value, cmd is left as it is and true is returned. This DELETE
        /// has no trailing select, so running it returns no rows.
        /// </summary>
        public static bool GetMasterDeleteQuery(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool retValue = true;
            StringBuilder objInsertSqlquery = new StringBuilder();
            StringBuilder objValueSqlquery = new StringBuilder();
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            object objParameterValue = null;

            if (objEntity.GetId() != 0)
            {
                long lngID = 0;
                // The id is read by name from the entity, not taken from GetId.
                lngID = Convert.ToInt64(objEntity.CurrObjectVal("id"));
                if (objEntity.IsDeleteRow() == 1)
                {

                }
                else if (objEntity.IsDeleteRow() == 2)//this is actual delete
                {
                    objInsertSqlquery.Append("delete from " + objEntity.GetTableName());
                    try
                    {
                        objInsertSqlquery.Append(" WHERE id = ?args_Id");
                        cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                        cmd.CommandType = System.Data.CommandType.Text;
                        cmd.CommandText = objInsertSqlquery.ToString();
                        objInsertSqlquery = null;
                    }
                    catch (Exception ex)
                    {
                        retValue = false;
                        objException.DatabaseError = ex.Message.ToString();
                        objException.Message = "Failed";
                    }
                }
            }
            return retValue;
        }

        /// <summary>
        /// Deletes every row of the entity's table whose column named by GetMasterColumnName equals
        /// the id argument. For example, id 42 gives "delete from T WHERE col = ?args_Id" with
        /// ?args_Id set to 42. The entity's own Id and field values are not read.
        /// </summary>
        public static bool GetChildDeleteQuery(EntityBaseNew objEntity, ref MySqlCommand cmd, long id)
        {
            bool retValue = true;
            StringBuilder objInsertSqlquery = new StringBuilder();
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            objInsertSqlquery.Append("delete from " + objEntity.GetTableName());
            try
            {
                objInsertSqlquery.Append(" WHERE " + objEntity.GetMasterColumnName() + " = ?args_Id");
                cmd.Parameters.Add(AddParameter("?args_Id", id, MySqlDbType.Int64));

                cmd.CommandType = System.Data.CommandType.Text;
                cmd.CommandText = objInsertSqlquery.ToString();
                objInsertSqlquery = null;
            }
            catch (Exception ex)
            {
                retValue = false;
                objException.DatabaseError = ex.Message.ToString();
                objException.Message = "Failed";
            }

            return retValue;
        }

        /// <summary>
        /// Builds an UPDATE that sets only the fields IsProperChange reports as changed, keyed by
        /// the entity's id. It does not check GetId or IsDeleteRow, so choosing it for an existing
        /// row is up to the caller.
        /// </summary>
        public static bool GetUpdateQuretyNew(EntityBaseNew objEntity, ref MySqlCommand cmd)
        {
            bool retValue = true;
            StringBuilder objInsertSqlquery = new StringBuilder();
            StringBuilder objValueSqlquery = new StringBuilder();
            WebtelException.WebtelException objException = WebtelException.WebtelException.getObject();
            object objParameterValue = null;

            objInsertSqlquery.Append("UPDATE " + objEntity.GetTableName() + " Set ");
            objEntity.InitPos();
            int icount = 0;
            try
            {
                long lngID = 0;
                // The id is read by name before the loop, so its position among the fields does
                // not matter.
                lngID = Convert.ToInt64(objEntity.CurrObjectVal("id"));
                do
                {
                    if (objEntity.GetObjectName().ToString().ToLower() == "id")
                    {
                        continue;
                    }
                    else
                    {

                        // icount rises only when a changed field is actually written, so both the
                        // comma logic and the empty check after the loop count written fields, not
                        // visited ones.
                        if (icount == 0)
                        {
                            ///below condition add for only update value set which is changed
                            if (objEntity.IsProperChange(objEntity.GetObjectName()) == true)
                            {
                                objInsertSqlquery.Append(objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                                icount = icount + 1;
                            }
                            else
                                continue;

                        }
                        else
                        {
                            if (objEntity.IsProperChange(objEntity.GetObjectName()) == true)
                            {
                                objInsertSqlquery.Append(" , " + objEntity.GetObjectName() + " = ?args_" + objEntity.GetObjectName());
                            }
                            else
                                continue;
                        }

                        // Unchanged fields never reach this point, so they get no parameter.
                        if (objEntity.CurrObjMySqlDbType(objEntity.GetObjectName()) == MySqlDbType.VarChar)
                        {
                            if (string.IsNullOrEmpty(Convert.ToString(objEntity.CurrObjectVal())) || objEntity.CurrObjectVal().ToString().Trim().Length == 0)
                                objParameterValue = " ";
                            else
                                objParameterValue = objEntity.CurrObjectVal().ToString();
                        }
                        else
                            objParameterValue = objEntity.CurrObjectVal();
                        cmd.Parameters.Add(AddParameter("?args_" + objEntity.GetObjectName(), objParameterValue, objEntity.CurrObjMySqlDbType(objEntity.GetObjectName())));
                    }
                } while (objEntity.MoveNext());

                // With no changed field the SET list would be empty. The no-op "Id = Id" keeps the
                // statement valid, giving "UPDATE T Set Id = Id WHERE Id = ?args_Id".
                if (icount == 0)
                    objInsertSqlquery.Append("Id = Id");
                objInsertSqlquery.Append(" WHERE Id = ?args_Id");
                cmd.Parameters.Add(AddParameter("?args_Id", lngID, MySqlDbType.Int64));

                cmd.CommandType = System.Data.CommandType.Text;
                // Example: id 7 with only Name changed gives "UPDATE T Set Name = ?args_Name WHERE
                // Id = ?args_Id;  Select 7 as newId".
                cmd.CommandText = objInsertSqlquery.ToString() + ";  Select " + lngID.ToString() + " as newId";
                objInsertSqlquery = null;
            }
            catch (Exception ex)
            {
                retValue = false;
                objException.DatabaseError = ex.Message.ToString();
                objException.Message = "Failed";
            }

            return retValue;
        }
    }
}
