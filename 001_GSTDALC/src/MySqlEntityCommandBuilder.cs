/*
 * Builds insert and update statements, and the statements for delete-state entities, by filling a
 * caller-supplied MySqlCommand with command text and one parameter per column of an EntityBaseNew.
 * Most builders walk the entity's column cursor with GetFirstChildColumn and GetNextChildColumn
 * and read the current column through PName, PValue and Type, so each call moves that shared
 * cursor. PEntityStatus, PAction and EAction decide which statement is produced, and most update
 * and delete forms bind the row ID as an Int64 parameter and also write it into the text. Each
 * builder returns false only when an exception is caught inside its try block, recording it
 * through GLOBALFUNCTIONS; OrganisationMaster_DALC then executes the filled command.
 */
using System;
using System.Data;
using System.Text;
using BrasatiaException;
using GSTEntity;
using MySql.Data.MySqlClient;
using GSTUtility;
using App;

namespace GSTDALC
{
    /// <summary>
    /// Stateless helper: apart from the empty constructor every member is static, so the builders
    /// are called without an instance.
    /// </summary>
    [Serializable]
    internal sealed class MySqlEntityCommandBuilder
    {
        public MySqlEntityCommandBuilder()
        {
        }

        /// <summary>
        /// Uses the name-and-type constructor, so the parameter type comes from the entity's column
        /// metadata rather than from the value, and then assigns the value.
        /// </summary>
        public static MySqlParameter CreateParameter(string argParamName, Object argObject, MySqlDbType argdbType)
        {
            MySqlParameter objMysqlParameter = new MySqlParameter(argParamName, argdbType);
            objMysqlParameter.Value = argObject;
            return objMysqlParameter;
        }

        /// <summary>
        /// Chooses a statement from the entity's state: PEntityStatus 0 gives an INSERT of the
        /// non-null columns, PAction 1 an update of only the key column, and any other state except
        /// Delete an update of every column but the ID. When PEntityStatus is non-zero, PAction is
        /// not 1 and EAction is Delete, nothing is added to the command and true is returned.
        /// Parameters are added to whatever the command already holds.
        /// </summary>
        public static bool BuildSaveCommand(EntityBaseNew argObject, ref MySqlCommand argMySqlCommand)
        {
            bool retValue = true;
            StringBuilder objQueryBuilder = new StringBuilder();
            StringBuilder objQueryValuesBuilder = new StringBuilder();
            BrasatiaException.BrasatiaException objException = new BrasatiaException.BrasatiaException();
            object objValue = null;

            if (argObject.PEntityStatus == 0)
            {
                objQueryBuilder = objQueryBuilder.Append(" INSERT INTO " + argObject.Tablename + " ( ");
                objQueryValuesBuilder = objQueryValuesBuilder.Append(" VALUES (");
                // Rewinds the column cursor; the do-while reads the current column before calling
                // GetNextChildColumn, so the first column is processed without a separate step.
                argObject.GetFirstChildColumn();
                int pCommaPlaced = 0;

                try
                {
                    do
                    {
                        // A column whose value is null is left out of both the column list and the
                        // VALUES list and gets no parameter.
                        if (argObject.PValue != null)
                        {
                            // Primary-key columns get a leading ' , ' and leave pCommaPlaced
                            // unchanged, so a non-key column that follows is still treated as the
                            // first non-key one.
                            if (argObject.PIsPrimaryKey)
                            {
                                objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName + " ");
                                objQueryValuesBuilder = objQueryValuesBuilder.Append(" , @" + argObject.PName + " ");
                            }
                            else
                                if (pCommaPlaced == 0)
                                {
                                    // The first non-key column is followed by StringTable entry
                                    // 149640 in both lists, and pCommaPlaced then makes every
                                    // later non-key column start with ' , '.
                                    objQueryBuilder = objQueryBuilder.Append(argObject.PName + StringTable.Get(149640));
                                    objQueryValuesBuilder = objQueryValuesBuilder.Append("@" + argObject.PName + StringTable.Get(149640));
                                    pCommaPlaced = pCommaPlaced + 1;
                                }
                                else
                                {
                                    objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName);
                                    objQueryValuesBuilder = objQueryValuesBuilder.Append(" , @" + argObject.PName);
                                }

                            // For VarChar columns a value that is empty or only whitespace is
                            // replaced by GlobalVariableNew.pFlagNull; for example '  ' becomes
                            // pFlagNull while ' a ' is sent unchanged and untrimmed.
                            if (argObject.Type == MySqlDbType.VarChar)
                            {
                                if (Convert.ToString(argObject.PValue).Trim().Length == 0)
                                {
                                    objValue = GlobalVariableNew.pFlagNull;
                                }
                                else
                                {
                                    objValue = argObject.PValue;
                                }
                            }
                            else
                            {
                                objValue = argObject.PValue;
                            }

                            // The parameter is named '@' plus PName, matching the placeholder just
                            // appended to the VALUES list.
                            argMySqlCommand.Parameters.Add(CreateParameter("@" + argObject.PName, objValue, argObject.Type));
                        }
                    }
                    while (argObject.GetNextChildColumn());

                    // Command text is set only after every column is processed, so an exception in
                    // the loop leaves CommandText unset while the parameters added so far stay on
                    // the command.
                    argMySqlCommand.CommandType = CommandType.Text;
                    argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + "" + Convert.ToString(objQueryValuesBuilder) + " ) ";
                    objQueryBuilder = null;
                    objQueryValuesBuilder = null;
                }
                catch (Exception objExp)
                {
                    // Any exception, such as a failing conversion, is recorded and turns the
                    // result into false; the command may then be partly filled.
                    retValue = false;
                    GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                    GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                }
            }
            else
                if (argObject.PAction == 1)
                {
                    objQueryBuilder = objQueryBuilder.Append(" update " + argObject.Tablename + " set ");
                    argObject.GetFirstChildColumn();
                    Int64 pID = 0;

                    try
                    {
                        do
                        {
                            // Names are compared upper-cased, so the ID column matches pIDCAPS in
                            // any case. The loop breaks at the key column, so pID is set only when
                            // the ID column comes before it in cursor order; otherwise it stays 0.
                            if (argObject.PName.ToUpper() == ValidationsNew.pIDCAPS)
                            {
                                pID = Convert.ToInt64(argObject.PValue);
                            }
                            else
                                if (argObject.PKeyName.ToUpper() == argObject.PName.ToUpper())
                                {
                                    // The key column name is followed by StringTable entry
                                    // 149640's neighbour entry 216168; no value parameter for the
                                    // key column is bound on this path, only the ID parameter
                                    // below.
                                    objQueryBuilder = objQueryBuilder.Append(argObject.PName + StringTable.Get(216168));
                                    break;
                                }
                        }
                        while (argObject.GetNextChildColumn());

                        // Tail shared by the update paths: entry 216187 is appended, the ID is
                        // bound as an Int64 parameter named by entry 216228, and the text gets pID
                        // as a decimal string between entries 149790 and 149811; for example pID
                        // 42 puts '42' between those two entries.
                        objQueryBuilder = objQueryBuilder.Append(StringTable.Get(216187));
                        argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                        argMySqlCommand.CommandType = CommandType.Text;
                        argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                        objQueryBuilder = null;
                    }
                    catch (Exception objExp)
                    {
                        retValue = false;
                        GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                        GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                    }
                }
                else
                    if (argObject.EAction != StateofEntity.Delete)
                    {
                        objQueryBuilder.Append(" update " + argObject.Tablename + " set ");
                        argObject.GetFirstChildColumn();
                        Int64 pID = 0;
                        int pCommaPlaced = 0;

                        try
                        {
                            do
                            {
                                // The ID column is only read into pID and never appears in the SET
                                // list.
                                if (argObject.PName.ToUpper() == ValidationsNew.pIDCAPS)
                                {
                                    pID = Convert.ToInt64(argObject.PValue);
                                }
                                else
                                {
                                    if (pCommaPlaced == 0)
                                    {
                                        // pCommaPlaced makes the first SET item start without a
                                        // comma and each later one start with ' , '; columns ID,
                                        // NAME, CITY give 'NAME = @NAME , CITY = @CITY'.
                                        objQueryBuilder = objQueryBuilder.Append(argObject.PName + " = @" + argObject.PName);
                                        pCommaPlaced = pCommaPlaced + 1;
                                    }
                                    else
                                    {
                                        objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName + " = @" + argObject.PName);
                                    }

                                    if (argObject.Type == MySqlDbType.VarChar)
                                    {
                                        // Convert.ToString turns a null object into an empty
                                        // string, so null, empty and whitespace-only VarChar
                                        // values all become pFlagNull; other values are bound as
                                        // their string form.
                                        if (string.IsNullOrEmpty(Convert.ToString(argObject.PValue)) || Convert.ToString(argObject.PValue).Trim().Length == 0)
                                            objValue = GlobalVariableNew.pFlagNull;
                                        else
                                            objValue = Convert.ToString(argObject.PValue);
                                    }
                                    else
                                    {
                                        // Non-VarChar values, null included, are bound unchanged.
                                        objValue = argObject.PValue;
                                    }

                                    argMySqlCommand.Parameters.Add(CreateParameter("@" + argObject.PName, objValue, argObject.Type));
                                }
                            }
                            while (argObject.GetNextChildColumn());

                            objQueryBuilder = objQueryBuilder.Append(StringTable.Get(216187));
                            argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                            argMySqlCommand.CommandType = CommandType.Text;
                            argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                            objQueryBuilder = null;
                        }
                        catch (Exception objExp)
                        {
                            retValue = false;
                            GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                            GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                        }
                    }

            return (retValue);
        }

        /// <summary>
        /// Same state checks as BuildSaveCommand with four outcomes: PEntityStatus 0 inserts,
        /// PAction 1 sets only the key column without walking the columns, EAction Delete builds
        /// the statement started by StringTable entry 149830 and the table name, and any other
        /// state updates every non-ID column. Column types come from GetColumn(PName).Type instead
        /// of the cursor's Type.
        /// </summary>
        public static bool BuildModifyCommand(EntityBaseNew argObject, ref MySqlCommand argMySqlCommand)
        {
            bool retValue = true;
            StringBuilder objQueryBuilder = new StringBuilder();
            StringBuilder objQueryValuesBuilder = new StringBuilder();
            BrasatiaException.BrasatiaException objException = new BrasatiaException.BrasatiaException();
            object objValue = null;

            if (argObject.PEntityStatus == 0)
            {
                objQueryBuilder = objQueryBuilder.Append(" INSERT INTO " + argObject.Tablename + " ( ");
                objQueryValuesBuilder = objQueryValuesBuilder.Append(" VALUES (");
                argObject.GetFirstChildColumn();
                int pCommaPlaced = 0;

                try
                {
                    do
                    {
                        // Null values are skipped, except that a null primary-key column adds a
                        // single space to both lists; no parameter is bound for it.
                        if (argObject.PValue == null)
                        {
                            if (argObject.PIsPrimaryKey)
                            {
                                objQueryBuilder = objQueryBuilder.Append(" ");
                                objQueryValuesBuilder.Append(" ");
                            }
                        }
                        else
                        {
                            if (argObject.PIsPrimaryKey)
                            {
                                objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName + " ");
                                objQueryValuesBuilder = objQueryValuesBuilder.Append(" , @" + argObject.PName + " ");
                            }
                            else
                            {
                                // A non-key column named like the ID column is left out; continue
                                // in a do-while jumps to the GetNextChildColumn test, so the
                                // cursor still advances. An ID column marked as primary key is not
                                // caught by this test and is included.
                                if (argObject.PName.ToUpper() == ValidationsNew.pIDCAPS)
                                    continue;

                                if (pCommaPlaced == 0)
                                {
                                    objQueryBuilder = objQueryBuilder.Append(argObject.PName + StringTable.Get(149640));
                                    objQueryValuesBuilder = objQueryValuesBuilder.Append("@" + argObject.PName + StringTable.Get(149640));
                                    pCommaPlaced = pCommaPlaced + 1;
                                }
                                else
                                {
                                    objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName);
                                    objQueryValuesBuilder = objQueryValuesBuilder.Append(" , @" + argObject.PName);
                                }
                            }

                            // Same blank-string rule as the insert path of BuildSaveCommand, but
                            // the type comes from the column looked up by name.
                            if (argObject.GetColumn(argObject.PName).Type == MySqlDbType.VarChar)
                            {
                                if (Convert.ToString(argObject.PValue).Trim().Length == 0)
                                    objValue = GlobalVariableNew.pFlagNull;
                                else
                                    objValue = argObject.PValue;
                            }
                            else
                            {
                                objValue = argObject.PValue;
                            }

                            argMySqlCommand.Parameters.Add(CreateParameter("@" + argObject.PName, objValue, argObject.GetColumn(argObject.PName).Type));
                        }
                    }
                    while (argObject.GetNextChildColumn());

                    argMySqlCommand.CommandType = CommandType.Text;
                    argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + "" + Convert.ToString(objQueryValuesBuilder) + " ) ";
                    objQueryBuilder = null;
                    objQueryValuesBuilder = null;
                }
                catch (Exception objExp)
                {
                    retValue = false;
                    GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                    GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                }
            }
            else
            {
                // pID is read once for every non-insert path and outside any try block, so a null
                // value gives 0 while a value Convert.ToInt64 cannot convert throws out of this
                // method instead of returning false.
                Int64 pID = Convert.ToInt64(argObject.GetColumn(ValidationsNew.pIDCAPS).PValue);

                if (argObject.PAction == 1)
                {
                    objQueryBuilder = objQueryBuilder.Append(" update " + argObject.Tablename + " set ");

                    try
                    {
                        // Only the key column name with StringTable entry 149743 is written; the
                        // column cursor is not used on this path.
                        objQueryBuilder.Append(argObject.PKeyName + StringTable.Get(149743));
                        objQueryBuilder = objQueryBuilder.Append(StringTable.Get(216187));
                        argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                        argMySqlCommand.CommandType = CommandType.Text;
                        argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                        objQueryBuilder = null;
                    }
                    catch (Exception objExp)
                    {
                        retValue = false;
                        GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                        GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                    }
                }
                else
                    if (argObject.EAction == StateofEntity.Delete)
                    {
                        // Delete-state entities get the statement started by entry 149830 and the
                        // table name, followed by the same ID tail as the update paths.
                        objQueryBuilder.Append(StringTable.Get(149830) + argObject.Tablename);

                        try
                        {
                            objQueryBuilder = objQueryBuilder.Append(StringTable.Get(216187));
                            argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                            argMySqlCommand.CommandType = CommandType.Text;
                            argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                            objQueryBuilder = null;
                        }
                        catch (Exception objExp)
                        {
                            retValue = false;
                            GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                            GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                        }
                    }
                    else
                    {
                        // Updates every column except the ID with the same comma handling and
                        // blank-string rule as the matching path in BuildSaveCommand.
                        objQueryBuilder = objQueryBuilder.Append(" update " + argObject.Tablename + " set ");
                        argObject.GetFirstChildColumn();
                        int pCommaPlaced = 0;

                        try
                        {
                            do
                            {
                                if (argObject.PName.ToUpper() != ValidationsNew.pIDCAPS)
                                {
                                    if (pCommaPlaced == 0)
                                    {
                                        objQueryBuilder = objQueryBuilder.Append(argObject.PName + " = @" + argObject.PName);
                                        pCommaPlaced = pCommaPlaced + 1;
                                    }
                                    else
                                    {
                                        objQueryBuilder = objQueryBuilder.Append(" , " + argObject.PName + " = @" + argObject.PName);
                                    }

                                    if (argObject.GetColumn(argObject.PName).Type == MySqlDbType.VarChar)
                                    {
                                        if (string.IsNullOrEmpty(Convert.ToString(argObject.PValue)) || Convert.ToString(argObject.PValue).Trim().Length == 0)
                                            objValue = GlobalVariableNew.pFlagNull;
                                        else
                                            objValue = Convert.ToString(argObject.PValue);
                                    }
                                    else
                                    {
                                        objValue = argObject.PValue;
                                    }

                                    argMySqlCommand.Parameters.Add(CreateParameter("@" + argObject.PName, objValue, argObject.GetColumn(argObject.PName).Type));
                                }
                            }
                            while (argObject.GetNextChildColumn());

                            objQueryBuilder.Append(StringTable.Get(216187));
                            argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                            argMySqlCommand.CommandType = CommandType.Text;
                            argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                            objQueryBuilder = null;
                        }
                        catch (Exception objExp)
                        {
                            retValue = false;
                            GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                            GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                        }
                    }
            }

            return (retValue);
        }

        /// <summary>
        /// Acts only on an entity with PEntityStatus not 0, PAction not 1 and EAction Delete; in
        /// any other state the command is left untouched and true is returned. Unlike the delete
        /// path of BuildModifyCommand, the ID is only bound as a parameter and is not written into
        /// the text.
        /// </summary>
        public static bool BuildRemoveCommand(EntityBaseNew argObject, ref MySqlCommand argMySqlCommand)
        {
            bool retValue = true;
            StringBuilder objQueryBuilder = new StringBuilder();
            BrasatiaException.BrasatiaException objException = new BrasatiaException.BrasatiaException();

            if (argObject.PEntityStatus != 0)
            {
                // Read outside the try, so a conversion failure propagates to the caller; a null
                // ID value gives 0.
                Int64 pID = Convert.ToInt64(argObject.GetColumn(ValidationsNew.pIDCAPS).PValue);

                if (argObject.PAction != 1)
                {
                    if (argObject.EAction == StateofEntity.Delete)
                    {
                        objQueryBuilder.Append(StringTable.Get(149830) + argObject.Tablename);

                        try
                        {
                            // The statement ends with StringTable entry 216264 instead of the
                            // 216187 tail, and CommandText is just the builder's content.
                            objQueryBuilder.Append(StringTable.Get(216264));
                            argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                            argMySqlCommand.CommandType = CommandType.Text;
                            argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder);
                            objQueryBuilder = null;
                        }
                        catch (Exception objExp)
                        {
                            retValue = false;
                            GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                            GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
                        }
                    }
                }
            }

            return (retValue);
        }

        /// <summary>
        /// Appends the entity's PParentKeyName between StringTable entries 149999 and 216305 after
        /// the entry-149830 start and binds argID as the Int64 parameter named by entry 216228. It
        /// ignores the entity's state flags and its column cursor.
        /// </summary>
        public static bool BuildCommandWithId(EntityBaseNew argObject, ref MySqlCommand argMySqlCommand, long argID)
        {
            bool retValue = true;
            StringBuilder objQueryBuilder = new StringBuilder();
            BrasatiaException.BrasatiaException objException = new BrasatiaException.BrasatiaException();

            objQueryBuilder.Append(StringTable.Get(149830) + argObject.Tablename);

            try
            {
                objQueryBuilder.Append(StringTable.Get(149999) + argObject.PParentKeyName + StringTable.Get(216305));
                argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), argID, MySqlDbType.Int64));
                argMySqlCommand.CommandType = CommandType.Text;
                argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder);
                objQueryBuilder = null;
            }
            catch (Exception objExp)
            {
                retValue = false;
                GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
            }

            return (retValue);
        }

        public static bool BuildRecordCommand(EntityBaseNew argObject, ref MySqlCommand argMySqlCommand)
        {
            bool retValue = true;
            StringBuilder objQueryBuilder = new StringBuilder();
            BrasatiaException.BrasatiaException objException = new BrasatiaException.BrasatiaException();
            object objValue = null;

            objQueryBuilder = objQueryBuilder.Append(" update " + argObject.Tablename + " set ");
            argObject.GetFirstChildColumn();
            int pCommaPlaced = 0;

            try
            {
                // Unlike BuildModifyCommand, the ID is read inside the try, so a conversion
                // failure here returns false instead of throwing.
                Int64 pID = Convert.ToInt64(argObject.GetColumn(ValidationsNew.pIDCAPS).PValue);

                do
                {
                    if (argObject.PName.ToUpper() != ValidationsNew.pIDCAPS)
                    {
                        if (pCommaPlaced == 0)
                        {
                            if (!argObject.IsColumnChanged(argObject.PName))
                                continue;

                            objQueryBuilder = objQueryBuilder.Append(argObject.PName + " = @" + argObject.PName);
                            pCommaPlaced = pCommaPlaced + 1;
                        }
                        else
                        {
                            // The changed-column test sits in both branches so an unchanged column
                            // neither adds a comma nor binds a parameter.
                            if (!argObject.IsColumnChanged(argObject.PName))
                                continue;

                            objQueryBuilder.Append(" , " + argObject.PName + " = @" + argObject.PName);
                        }

                        if (argObject.GetColumn(argObject.PName).Type == MySqlDbType.VarChar)
                        {
                            if (string.IsNullOrEmpty(Convert.ToString(argObject.PValue)) || Convert.ToString(argObject.PValue).Trim().Length == 0)
                                objValue = GlobalVariableNew.pFlagNull;
                            else
                                objValue = Convert.ToString(argObject.PValue);
                        }
                        else
                        {
                            objValue = argObject.PValue;
                        }

                        argMySqlCommand.Parameters.Add(CreateParameter("@" + argObject.PName, objValue, argObject.GetColumn(argObject.PName).Type));
                    }
                }
                while (argObject.GetNextChildColumn());

                objQueryBuilder.Append(StringTable.Get(216187));
                argMySqlCommand.Parameters.Add(CreateParameter(StringTable.Get(216228), pID, MySqlDbType.Int64));
                argMySqlCommand.CommandType = CommandType.Text;
                argMySqlCommand.CommandText = Convert.ToString(objQueryBuilder) + StringTable.Get(149790) + Convert.ToString(pID) + StringTable.Get(149811);
                objQueryBuilder = null;
            }
            catch (Exception objExp)
            {
                retValue = false;
                GLOBALFUNCTIONS.AddException(objException, ExceptionsNew.GetException(objExp));
                GLOBALFUNCTIONS.pMessage(objException, ValidationsNew.pDefaultExceptionMessage);
            }

            return (retValue);
        }
    }
}
