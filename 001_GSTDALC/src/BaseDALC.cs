/*
 * Runs entity saves, updates and deletes, raw text statements, DataSet queries and stored
 * procedures against either MySQL or SQL Server. A constructor picks the engine and the database
 * name, then builds one connection utility: clsMySQLDatabaseUtil in mysqlcon or clsDatabaseUtil in
 * con. Each data method stores the caller's BrasatiaException in webex, opens that connection and
 * runs its commands. In its finally block it closes the connection and sets the connection and
 * command fields to null, so one instance serves one data call. The entity-list writes and the
 * bulk delete each run in one transaction, which commits only if webex.WFlag is 92 when finally
 * runs; any other flag value rolls back.
 */
using System;
using System.Collections.Generic;
using GSTEntity;
using GSTUtility;
using WebtelException;
using clconstException;
using System.Data;
using System.Data.SqlClient;

using System.Resources;
using MySql.Data;
using MySql.Data.MySqlClient;
using GST_Old.GSTApplication;
using App;

namespace GSTDALC
{
    [Serializable]
    public partial class BaseDALC:ICloneable, IEntityInserter
    {
        #region Variable
        /// <summary>
        /// Status object passed in by the caller of each data method. The methods set its flag with
        /// WSet (92 after a successful step, 1 on failure), record caught exceptions with WAdd and
        /// leave messages with WMessage. The finally blocks read the same flag to choose between
        /// commit and rollback, and the recursive Childs and ChildsSql write to it at every node.
        /// </summary>
        protected BrasatiaException.BrasatiaException webex;
        /// <summary>
        /// Database name chosen by the constructor: Commonvariables.MYSQLDBNAME for the
        /// constructors without a company id, on either engine, or
        /// GSTApplicatationClass.scriptPrefix followed by the company id for the compId
        /// constructors.
        /// </summary>
        protected string mdl_dbname;
        /// <summary>
        /// SQL Server utility, built only when the engine is mssql. Each SQL Server data method
        /// sets it to null in its finally block, so it is null after the first such call and is
        /// always null on MySQL instances.
        /// </summary>
        protected clsDatabaseUtil con;
        /// <summary>
        /// MySQL utility, built only when the engine is mysql (always for the single-argument
        /// compId constructor). Each MySQL data method sets it to null in its finally block, so a
        /// second call on the same instance finds no connection.
        /// </summary>
        protected clsMySQLDatabaseUtil mysqlcon;
        /// <summary>
        /// Command fields reused across steps. Each statement gets a new command object assigned
        /// here before its builder fills it, and the recursion in Childs and ChildsSql overwrites
        /// them too, so they only ever hold the latest command.
        /// </summary>
        protected SqlCommand cmd;
        /// <summary>
        /// MySQL counterpart of cmd, with the same reuse pattern and the same reset to null in each
        /// finally block.
        /// </summary>
        protected MySqlCommand mysqlcmd;
       

        /// <summary>
        /// Engine switch read by every data method except the three ExecuteProcedure methods. If it
        /// is neither mysql nor mssql, no connection is built and the methods skip both branches,
        /// returning false or an empty DataSet.
        /// </summary>
        protected DatabaseType AppDatabasetype;

        private bool disposedValue;

        #endregion
        /// <summary>
        /// Takes the engine from ApplicationRegistration_DALC.ApplicationDatatype and targets the
        /// database named by Commonvariables.MYSQLDBNAME. On MySQL it first calls
        /// MySqlDatabaseExist; on SQL Server it first calls CreateMsSqlDatabase. It then builds the
        /// matching utility, which each data method opens itself through mysqlConnectionOpen or
        /// Open.
        /// </summary>
        public BaseDALC()
        {
            AppDatabasetype = ApplicationRegistration_DALC.ApplicationDatatype;
           
                // A database type other than mysql or mssql builds neither utility, leaving con,
                // mysqlcon and mdl_dbname null.
                if (AppDatabasetype == DatabaseType.mysql)
                {
                    bool res = ApplicationRegistration_DALC.MySqlDatabaseExist(Commonvariables.MYSQLDBNAME);
                    mdl_dbname = Commonvariables.MYSQLDBNAME;
                    mysqlcon = new clsMySQLDatabaseUtil(Commonvariables.MYSQLDBNAME);
                }
                else if (AppDatabasetype == DatabaseType.mssql)
                {
                    // The SQL Server branch also takes its database name from the MYSQLDBNAME
                    // setting, so both engines use the same name.
                    mdl_dbname = Commonvariables.MYSQLDBNAME;
                    ApplicationRegistration_DALC.CreateMsSqlDatabase(mdl_dbname);
                    con = new clsDatabaseUtil(mdl_dbname);
                }
        }
        /// <summary>
        /// Same setup as the parameterless constructor, but the engine comes from the argument
        /// instead of the registration setting, so the caller chooses which branch every data
        /// method will take.
        /// </summary>
        public BaseDALC(DatabaseType ApplicationDBtype)
        {
             AppDatabasetype = ApplicationDBtype;
            
                if (AppDatabasetype == DatabaseType.mysql)
                {
                    bool res = ApplicationRegistration_DALC.MySqlDatabaseExist(Commonvariables.MYSQLDBNAME);
                    mdl_dbname = Commonvariables.MYSQLDBNAME;
                    mysqlcon = new clsMySQLDatabaseUtil(Commonvariables.MYSQLDBNAME);
                }
                else if (AppDatabasetype == DatabaseType.mssql)
                {
                    mdl_dbname = Commonvariables.MYSQLDBNAME;
                    bool res = ApplicationRegistration_DALC.CreateMsSqlDatabase(mdl_dbname);
                    con = new clsDatabaseUtil(mdl_dbname);
                }
           
        }
        /// <summary>
        /// Company-scoped constructor that fixes the engine to mysql, whatever engine is
        /// registered. The database name is GSTApplicatationClass.scriptPrefix followed by the id
        /// in decimal, so compId 12 gives the prefix followed by "12". MySqlDatabaseExist is called
        /// with that name before clsMySQLDatabaseUtil is built for it.
        /// </summary>
        public BaseDALC(int compId)
        {
            AppDatabasetype = DatabaseType.mysql;
            mdl_dbname = GSTApplicatationClass.scriptPrefix + Convert.ToString(compId);
            bool res = ApplicationRegistration_DALC.MySqlDatabaseExist(mdl_dbname);
            mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
        }

        /// <summary>
        /// Company-scoped constructor for either engine. Both branches derive the same prefixed
        /// name from compId. MySQL then calls MySqlDatabaseExist, while SQL Server calls
        /// CreateMsSqlDatabase before building clsDatabaseUtil.
        /// </summary>
        public BaseDALC(DatabaseType ApplicationDBtype, int compId)
        {
             AppDatabasetype = ApplicationDBtype;
            
                if (AppDatabasetype == DatabaseType.mysql)
                {
                    mdl_dbname = GSTApplicatationClass.scriptPrefix + Convert.ToString(compId);
                    bool res = ApplicationRegistration_DALC.MySqlDatabaseExist(mdl_dbname);
                    mysqlcon = new clsMySQLDatabaseUtil(mdl_dbname);
                }
                else if (AppDatabasetype == DatabaseType.mssql)
                {
                    mdl_dbname = GSTApplicatationClass.scriptPrefix + Convert.ToString(compId);
                    bool res = ApplicationRegistration_DALC.CreateMsSqlDatabase(mdl_dbname);
                    con = new clsDatabaseUtil(mdl_dbname);
                }
        }
       
        /// <summary>Sets one named value of a data class's parameter list.</summary>
        protected void AddParameter(Dictionary<string, string> Parameters, string Name, string Value)
        {
            // Indexer assignment adds the key or replaces its value, so a repeated Name keeps only
            // the last Value. A null Name throws ArgumentNullException from the dictionary.
            Parameters[Name] = Value;
        }

        #region IDisposable Support
        /// <summary>
        /// The disposing path only calls GC.SuppressFinalize. No connection or command is released
        /// here, because the data methods close and null them in their own finally blocks.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    GC.SuppressFinalize(this);
                }

                
            }
            disposedValue = false;
        }
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #region ICloneable Members

        /// <summary>
        /// MemberwiseClone makes a shallow copy, so the clone shares the original's connection
        /// utility, command and webex objects. A data call on either copy closes that shared
        /// connection but nulls only its own fields.
        /// </summary>
        object ICloneable.Clone()
        {
            return this.MemberwiseClone();
        }
       
        #endregion
        #endregion

        #region INSERTING

        #region function Insert_New
        /// <summary>
        /// Saves a list of entity trees of any depth in one transaction. Each non-null item is cast
        /// to EntityBaseNew and passed to Childs on MySQL or ChildsSql on SQL Server, which write
        /// the node, hand its id to its children and recurse. The loop stops once the flag is 1, so
        /// one failing node anywhere rolls back every tree already written in this call. An item
        /// that is not an EntityBaseNew throws InvalidCastException, which the catch turns into
        /// flag 1 and a rollback.
        /// </summary>
        public bool Insert_New(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            bool result = false;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    // webex is assigned as the first step inside try, so the catch and finally
                    // blocks below have it in every path that gets past this line.
                    webex = webexception;

                    // If the connection or the transaction cannot be started, the flag is set to 1
                    // so that the finally block rolls back instead of committing.
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                if (objParent != null)
                                {
                                    EntityBaseNew objChild = (EntityBaseNew)objParent;
                                    // Childs reports failure both through its return value and by
                                    // setting the flag to 1. Ending the loop on that flag means no
                                    // further trees are written into a transaction that will be
                                    // rolled back.
                                    if (!Childs(objChild) && webex.WFlag == 1)
                                        break;
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    // The exception is recorded on the caller's object before the flag is set to
                    // 1, so finally rolls back and the same object still carries what failed.
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {

                    // Commit depends only on the flag. 92 is what each successful node write sets,
                    // and anything else rolls back. Example: trees A and B; all of A's nodes
                    // succeed (flag 92), then B's root returns id 0 (flag 1), the loop breaks and
                    // A's rows are rolled back together with B's.
                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;

                    }
                    // Closing and nulling the connection and command here ends this instance's use
                    // for further data calls; the next operation needs a new BaseDALC.
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                // SQL Server counterpart of the branch above, with the same flag-driven commit
                // rules. Each node is written by clsDatabaseUtil.GetInsertQuery and not by the MySQL command
                // builder.
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                if (objParent != null)
                                {
                                    EntityBaseNew objChild = (EntityBaseNew)objParent;
                                    if (!ChildsSql(objChild) && webex.WFlag == 1)
                                        break;
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }

                          

                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {

                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;

                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }

        //--------------------------------------------------------------

        private bool Childs(EntityBaseNew objEntity)
        {
            // Writes one node and then its children depth-first, returning true only if the node
            // and every child subtree succeed. A node whose EAction is Delete issues no command
            // and reuses its own MasterRef as the id. Any other node goes through
            // MySqlEntityCommandBuilder.BuildModifyCommand, and the command's scalar result
            // becomes the id. An id of zero or less marks failure and sets the flag to 1.
            bool result = false;
            long MasterId = 0;
            mysqlcmd = new MySqlCommand();

            // Delete nodes pass their existing MasterRef straight down. A Delete node with
            // MasterRef 40 gets no statement, sets the flag to 92 and gives every child MasterRef
            // 40.
            if (objEntity.EAction == StateofEntity.Delete)
            {
                MasterId = objEntity.MasterRef;
            }
            else if (MySqlEntityCommandBuilder.BuildModifyCommand(objEntity, ref mysqlcmd))
            {
                // Clib.represent_long turns the command's scalar result into MasterId. If the
                // builder returns false this line is skipped, MasterId stays 0 and the node counts
                // as failed.
                Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out MasterId);
            }

            if (MasterId > 0)
            {
                // Every successful node sets the flag to 92, so after a complete tree the flag is
                // 92 unless a later node has set it to 1.
                webex.WSet(92);
                webex.WMessage(MasterId);
                result = true;
                // A node without children returns true as soon as its own write succeeds. The
                // Count test reads objEntity.Child directly, so Child must be a non-null
                // collection.
                if (objEntity.Child.Count > 0)
                {
                    foreach (EntityBaseNew child in objEntity.Child)
                    {
                        // Each child receives this node's id as MasterRef and this node as Parent
                        // before its own command is built. The first failing child stops its
                        // remaining siblings, and the false result travels up through every
                        // recursive caller.
                        child.MasterRef = MasterId;
                        child.Parent = objEntity;
                        result = Childs(child);
                        if (result == false)
                        {
                            webex.WSet(1);
                            break;
                        }
                    }
                }
            }
            else
            {
                webex.WSet(1);
            }
            return result;
        }
        /// <summary>
        /// SQL Server twin of Childs, with the same rules for Delete nodes, zero ids and child
        /// ordering. Commands are built by clsDatabaseUtil.GetInsertQuery.
        /// </summary>
        private bool ChildsSql(EntityBaseNew objEntity)
        {
            bool result = false;
            long MasterId = 0;
            cmd = new SqlCommand();

            if (objEntity.EAction == StateofEntity.Delete)
            {
                MasterId = objEntity.MasterRef;
            }
            else if (clsDatabaseUtil.GetInsertQuery(objEntity, ref cmd))
            {
                Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out MasterId);
            }

            if (MasterId > 0)
            {
                webex.WSet(92);
                webex.WMessage(MasterId);
                result = true;
                if (objEntity.Child.Count > 0)
                {
                    foreach (EntityBaseNew child in objEntity.Child)
                    {
                        child.MasterRef = MasterId;
                        child.Parent = objEntity;
                        result = ChildsSql(child);
                        if (result == false)
                        {
                            webex.WSet(1);
                            break;
                        }
                    }
                }
            }
            else
            {
                webex.WSet(1);
            }
            return result;
        }
        #endregion 

        #region function InsertNew
        /// <summary>
        /// Two-level save in one transaction. Each master is written with the engine's builder
        /// (BuildModifyCommand on MySQL, GetInsertQuery on SQL Server) and its scalar result
        /// becomes the id. Each direct child gets that id as MasterRef before being written. Only
        /// objParent.Child is visited, so grandchildren are not written and children do not get
        /// Parent set. A master id of 0 or less, or a child id of exactly 0, sets the flag to 1 and
        /// rolls back the whole call.
        /// </summary>
        public bool InsertNew(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            long MasterId, ChildId;

            bool result = false;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    webex = webexception;

                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {

                                // The cast comes before the null test. Casting a null item yields
                                // null, so null items are skipped, while an item of another type
                                // throws InvalidCastException and rolls back through the catch.
                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    // If the builder returns false, the master and its children
                                    // are skipped without touching the flag. The commit decision
                                    // then rests on the flag left by earlier masters, or on the
                                    // value the caller's object already held.
                                    if (MySqlEntityCommandBuilder.BuildModifyCommand(objChild, ref mysqlcmd))
                                    {
                                        Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            // Children are written only after their master has an
                                            // id. A child whose builder returns false is skipped
                                            // silently. One that returns id 0 sets the flag to 1
                                            // and ends the child loop, and the flag check below
                                            // then ends the master loop.
                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                mysqlcmd = new MySqlCommand();
                                                if (MySqlEntityCommandBuilder.BuildModifyCommand(child, ref mysqlcmd))
                                                {
                                                    Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }
                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    // Example: masters M1 and M2. M1 gets id 10 and its two children get 11 and
                    // 12, leaving the flag at 92. M2 gets id 13, but its child returns 0, so the
                    // flag becomes 1 and the loop ends. The rollback also removes M1 and its
                    // children.
                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;

                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                // Same steps as the MySQL branch, using clsDatabaseUtil.GetInsertQuery and
                // Clib.SqlQueryScalar; the transaction is held on con instead of mysqlcon.
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    cmd = new SqlCommand();
                                    if (clsDatabaseUtil.GetInsertQuery(objChild, ref cmd))
                                    {
                                        Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                cmd = new SqlCommand();
                                                if (clsDatabaseUtil.GetInsertQuery(child, ref cmd))
                                                {
                                                    Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }

                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;

                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #region function InsertNewFromArrayList
        /// <summary>
        /// Same two-level save as InsertNew, but it takes an untyped ArrayList. The foreach casts
        /// each element to EntityPChild, so an element of another type throws InvalidCastException,
        /// which is caught and forces a rollback.
        /// </summary>
        public bool InsertNewFromArrayList(System.Collections.ArrayList objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            long MasterId, ChildId;

            bool result = false;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    webex = webexception;

                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");
                            foreach (EntityPChild objParent in objEntity)
                            {

                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    if (MySqlEntityCommandBuilder.BuildModifyCommand(objChild, ref mysqlcmd))
                                    {
                                        Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                mysqlcmd = new MySqlCommand();
                                                if (MySqlEntityCommandBuilder.BuildModifyCommand(child, ref mysqlcmd))
                                                {
                                                    Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }
                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }

                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {

                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;

                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    webex = webexception;

                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {

                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    cmd = new SqlCommand();
                                    if (clsDatabaseUtil.GetInsertQuery(objChild, ref cmd))
                                    {
                                        Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out MasterId);
                                       

                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                cmd = new SqlCommand();
                                                if (clsDatabaseUtil.GetInsertQuery(child, ref cmd))
                                                {
                                                    Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }

                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;

                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #region function Insert
        /// <summary>
        /// Two-level save that uses BuildSaveCommand on MySQL and clsDatabaseUtil.GetInsertQuery on SQL Server.
        /// The return type is object, but the returned value is the bool result.
        /// </summary>
        public object Insert(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            // Apart from the MySQL builder, the steps match InsertNew: children get the master id
            // as MasterRef, the master id must be above 0, a child id must not be 0, and the
            // commit depends on the final flag.
            long MasterId, ChildId;

            bool result = false;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    webex = webexception;

                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {

                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    if (MySqlEntityCommandBuilder.BuildSaveCommand(objChild, ref mysqlcmd))
                                    {
                                        Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                mysqlcmd = new MySqlCommand();
                                                if (MySqlEntityCommandBuilder.BuildSaveCommand(child, ref mysqlcmd))
                                                {
                                                    Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }
                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {

                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;

                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Inserted Record");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    cmd = new SqlCommand();
                                    // SQL Server uses the same clsDatabaseUtil.GetInsertQuery builder as
                                    // InsertNew, so on this engine both methods issue the same
                                    // commands.
                                    if (clsDatabaseUtil.GetInsertQuery(objChild, ref cmd))
                                    {
                                        Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {
                                                child.MasterRef = MasterId;
                                                cmd = new SqlCommand();
                                                if (clsDatabaseUtil.GetInsertQuery(child, ref cmd))
                                                {
                                                    Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }

                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }

                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {

                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;

                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #endregion 

        #region deleting

        #region function Delete(objEntity list)

        /// <summary>
        /// Deletes master/detail pairs in one transaction. Each master's remove command must affect
        /// at least one row. The id for its detail step is taken from the entity's own MasterRef,
        /// and each child's delete is built from that id. Zero rows on any master sets the flag to
        /// 1, ends the loop and rolls back every delete already run in this call.
        /// </summary>
        public bool Delete(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            long MasterId = 0;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    webex = webexception;
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Record Deleted");
                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objParentBase = (EntityBaseNew)objParent;
                                if (objParentBase != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    // If BuildRemoveCommand returns false, the master and its
                                    // children are skipped and the flag keeps its previous value.
                                    if (MySqlEntityCommandBuilder.BuildRemoveCommand(objParentBase, ref mysqlcmd))
                                    {
                                        if (mysqlcon.ExecuteNonQuery(mysqlcmd) > 0)
                                        {
                                            // The remove command returns only a row count, so no
                                            // id comes back from the database. The detail step
                                            // uses the MasterRef the caller set on the master
                                            // entity.
                                            MasterId = objParent.MasterRef;

                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            // Right after WSet(92) the flag is 92, so the child
                                            // loop runs for every master whose delete hit at least
                                            // one row.
                                            if (webex.WFlag == 92)
                                            {
                                                foreach (EntityBaseNew child in objParent.Child)
                                                {
                                                    mysqlcmd = new MySqlCommand();
                                                    // BuildCommandWithId builds each child's delete from
                                                    // the master id. Clib.MySqlQuery's result is not
                                                    // examined, so a child delete that removes nothing
                                                    // does not stop the call; only a flag already at 1
                                                    // ends the child loop.
                                                    if (MySqlEntityCommandBuilder.BuildCommandWithId(child, ref mysqlcmd, MasterId))
                                                    {
                                                        Clib.MySqlQuery(mysqlcon, mysqlcmd);

                                                        if (webex.WFlag == 1)
                                                        {
                                                            break;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                {
                                    break;
                                }
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    // Example: masters with MasterRef 5 and 6. Master 5's remove hits 1 row and
                    // its children are deleted with id 5 (flag 92). Master 6's remove hits 0 rows,
                    // so the flag becomes 1, the loop breaks and master 5's deletes are rolled
                    // back as well.
                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Delete.");
                        this.mysqlcon.mysqlRollback();
                        result = false;
                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Record Deleted");
                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objParentBase = (EntityBaseNew)objParent;
                                if (objParentBase != null)
                                {
                                    cmd = new SqlCommand();
                                    // clsDatabaseUtil.GetMasterDeleteQuery builds the master's delete command. If it
                                    // returns false, the master is skipped and the flag keeps its
                                    // previous value.
                                    if (clsDatabaseUtil.GetMasterDeleteQuery(objParentBase, ref cmd))
                                    {
                                        if (con.ExecuteNonQuery(cmd) > 0)
                                        {
                                            MasterId = objParent.MasterRef;

                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            if (webex.WFlag == 92)
                                            {
                                                foreach (EntityBaseNew child in objParent.Child)
                                                {
                                                    cmd = new SqlCommand();
                                                    // clsDatabaseUtil.GetChildDeleteQuery builds the detail removal
                                                    // from the master id.
                                                    if (clsDatabaseUtil.GetChildDeleteQuery(child, ref cmd, MasterId))
                                                    {
                                                        // The result of con.ExecuteDeleteQuery is not
                                                        // examined; as in the MySQL branch, only a flag
                                                        // already at 1 stops the child loop.
                                                        con.ExecuteDeleteQuery(cmd);

                                                        if (webex.WFlag == 1)
                                                        {
                                                            break;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                {
                                    break;
                                }
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Delete.");
                        this.con.RollBack();
                        result = false;
                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
       

        #endregion

        #region function Delete(Query)

        /// <summary>
        /// Runs one caller-written statement as plain text, outside any transaction, sending the
        /// query text as given with no parameters added. result and flag 92 are set only when at
        /// least one row is affected. A statement that affects no rows returns false and leaves the
        /// flag as the caller passed it, while an exception sets the flag to 1.
        /// </summary>
        public bool Delete(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // webex is assigned before the engine branch, unlike in the entity-list methods, so it
            // is set even when neither branch runs.
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        mysqlcmd = new MySqlCommand();
                        Clib.set_cmd_type(mysqlcmd, CommandType.Text);
                        Clib.SetCommandText(mysqlcmd, Query);
                        if (mysqlcon.ExecuteNonQuery(mysqlcmd) > 0)
                        {
                            webex.WSet(92);
                            result = true;
                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    // With no transaction to finish, finally only closes the connection and nulls
                    // the fields.
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        cmd = new SqlCommand();
                        Clib.set_cmd_type(cmd, CommandType.Text);
                        Clib.SetCommandText(cmd, Query);
                        if (con.ExecuteNonQuery(cmd) > 0)
                        {
                            webex.WSet(92);
                            result = true;
                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #region function Delete(Query) bulk
        /// <summary>
        /// Runs several caller-written statements in one transaction. Every statement runs even
        /// after one affects no rows, and each one overwrites result and the flag, so finally acts
        /// on the outcome of the last statement. With three statements affecting 2, 0 and 1 rows,
        /// the flag ends at 92 and all three are committed; with 2, 1 and 0 rows it ends at 1 and
        /// all three are rolled back.
        /// </summary>
        public bool Delete(List<string> DelQueryList, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        // An empty list, or a failed connection open or BeginTransaction, runs no
                        // statement and sets no flag here. finally then acts on the flag the
                        // caller's object already held, and result stays false.
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            foreach (string Query in DelQueryList)
                            {
                                mysqlcmd = new MySqlCommand();
                                Clib.set_cmd_type(mysqlcmd, CommandType.Text);
                                Clib.SetCommandText(mysqlcmd, Query);
                                if (mysqlcon.ExecuteNonQuery(mysqlcmd) > 0)
                                {
                                    webex.WSet(92);
                                    result = true;
                                }
                                else
                                {
                                    webex.WSet(1);
                                    result = false;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;
                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            foreach (string Query in DelQueryList)
                            {
                                cmd = new SqlCommand();
                                Clib.set_cmd_type(cmd, CommandType.Text);
                                Clib.SetCommandText(cmd, Query);
                                if (con.ExecuteNonQuery(cmd) > 0)
                                {
                                    webex.WSet(92);
                                    result = true;
                                }
                                else
                                {
                                    webex.WSet(1);
                                    result = false;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;
                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }
            return result;
        }

        #endregion
        #endregion

        #region selectiong

        #region DataTable

        #region Function GetDataSet List<string> Querylist),sqenial execution
        /// <summary>
        /// Runs several text queries on one connection, outside any transaction, and returns them
        /// in one DataSet. Querylist and QueryTableName are passed together to Clib.ExecSeqDataSet
        /// on MySQL or con.GetDataSet on SQL Server, which build the result. If the connection does
        /// not open or a helper throws, the empty DataSet created at the start is returned, and
        /// only an exception sets the flag to 1.
        /// </summary>
        public DataSet GetDataSet(List<string> Querylist, List<string> QueryTableName, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        mysqlcmd = new MySqlCommand();
                        Clib.set_cmd_type(mysqlcmd, CommandType.Text);
                        // The command is prepared as Text but given no query text here; the helper
                        // receives it together with the query list and table names.
                        result = Clib.ExecSeqDataSet(mysqlcon, mysqlcmd, Querylist, QueryTableName);
                        webex.WSet(92);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        cmd = new SqlCommand();
                        Clib.set_cmd_type(cmd, CommandType.Text);
                        result = con.GetDataSet(cmd, Querylist, QueryTableName);
                        webex.WSet(92);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #region Function GetDataSet(Dictionary< string,List< string>>),sqenial execution
        /// <summary>
        /// Dictionary variant, with the connection and command prepared the same way. On success
        /// this overload does not set the flag to 92, so the passed object keeps its flag unless an
        /// exception sets it to 1.
        /// </summary>
        public DataSet GetDataSet(Dictionary<string, string> lstQuery, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        mysqlcmd = new MySqlCommand();
                        Clib.set_cmd_type(mysqlcmd, CommandType.Text);
                        // The dictionary is passed whole to Clib.GetNamedQueriesDataSet, which
                        // returns the DataSet for this branch.
                        result = Clib.GetNamedQueriesDataSet(mysqlcon, mysqlcmd, lstQuery);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        cmd = new SqlCommand();
                        Clib.set_cmd_type(cmd, CommandType.Text);
                        result = con.GetDataSet(cmd, lstQuery);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion

        #region Function GetDataSet SP

        /// <summary>
        /// Calls a stored procedure by name with no parameters and returns its result sets as a
        /// DataSet, using StoredProcedure as the command type on both engines. ExecuteProcedure and
        /// ExecuteProcedureMsSql are the variants that take parameter lists.
        /// </summary>
        public DataSet GetDataSet(string ProcName, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        mysqlcmd = new MySqlCommand();
                        Clib.set_cmd_type(mysqlcmd, CommandType.StoredProcedure);
                        Clib.SetCommandText(mysqlcmd, ProcName);
                        result = mysqlcon.GetDataSet(mysqlcmd);



                        webex.WSet(92);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        cmd = new SqlCommand();
                        Clib.set_cmd_type(cmd, CommandType.StoredProcedure);
                        Clib.SetCommandText(cmd, ProcName);
                        result = con.GetDataSet(cmd);
                        webex.WSet(92);
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.con.Close();
                    this.con = null;
                    this.con = null;

                }
            }

            return result;
        }

        #endregion

       
        /// <summary>
        /// MySQL-only procedure call with parameters. It uses mysqlcon without checking
        /// AppDatabasetype, so the instance must have been built by a MySQL constructor. A new
        /// command, the procedure name and the parameter list go to mysqlcon.ExecuteProcedure, and
        /// the flag is set to 92 once that returns.
        /// </summary>
        public DataSet ExecuteProcedure(string ProcedureName, List<MySqlParameter> _ParameterList, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webex = webexception;
            try
            {
                if (mysqlcon.mysqlConnectionOpen())
                {


                    mysqlcmd = new MySqlCommand();
                    result = mysqlcon.ExecuteProcedure(mysqlcmd, ProcedureName, _ParameterList);
                    webex.WSet(92);
                }
            }
            catch (Exception e)
            {
                webex.WSet(1);
                webex.WAdd(e);
            }
            finally
            {
                this.mysqlcon.mysqlConnectionClose();
                this.mysqlcon = null;
                this.mysqlcmd = null;

            }

            return result;
        }

        /// <summary>
        /// SQL Server counterpart that uses con directly, so the instance must have been built for
        /// mssql. The SqlParameter list and the name go to con.ExecuteProcedure together with a new
        /// command.
        /// </summary>
        public DataSet ExecuteProcedureMsSql(string ProcedureName, List<SqlParameter> _ParameterList, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();
            webex = webexception;
            try
            {
                if (con.Open())
                {


                    cmd = new SqlCommand();
                    result = con.ExecuteProcedure(cmd, ProcedureName, _ParameterList);
                    webex.WSet(92);
                }
            }
            catch (Exception e)
            {
                webex.WSet(1);
                webex.WAdd(e);
            }
            finally
            {
                this.con.Close();
                this.con = null;
                this.cmd = null;

            }

            return result;
        }
        #endregion

        #region Function Merge and update
        /// <summary>
        /// Two-level update in one transaction, with the same loop and flag rules as InsertNew. On
        /// MySQL the commands are built by MySqlEntityCommandBuilder.BuildRecordCommand. The scalar
        /// each command returns is the success test: the master's must be above 0 and a child's
        /// must not be 0. Children are sent as they are, because MasterRef is not reassigned here.
        /// </summary>
        public bool UpdateNew(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception)
        {

            long MasterId, ChildId;

            bool result = false;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    webex = webexception;

                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        if (mysqlcon.mysqlBeginTransaction())
                        {
                            webex.WMessage("No Update Performed");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    mysqlcmd = new MySqlCommand();
                                    // A false return from BuildRecordCommand skips the master and
                                    // its children without changing the flag.
                                    if (MySqlEntityCommandBuilder.BuildRecordCommand(objChild, ref mysqlcmd))
                                    {
                                        Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {

                                                mysqlcmd = new MySqlCommand();
                                                if (MySqlEntityCommandBuilder.BuildRecordCommand(child, ref mysqlcmd))
                                                {
                                                    // Example: a master update returns 33 (flag 92). Its
                                                    // first child returns 34 and its second returns 0,
                                                    // so the flag becomes 1 and the call rolls back the
                                                    // master and the first child as well.
                                                    Clib.represent_long(Clib.MySqlQueryScalar(mysqlcon, mysqlcmd, Clib.SCALAR_QUERY), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }
                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.mysqlcon.mysqlCommit();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.mysqlcon.mysqlRollback();
                        result = false;

                    }
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    webex = webexception;
                    if (con.Open())
                    {
                        if (con.BeginTransaction())
                        {
                            webex.WMessage("No Update Performed");

                            foreach (EntityPChild objParent in objEntity)
                            {
                                EntityBaseNew objChild = (EntityBaseNew)objParent;
                                if (objChild != null)
                                {
                                    cmd = new SqlCommand();
                                    // clsDatabaseUtil.GetUpdateQuretyNew builds the SQL Server command. If it
                                    // returns false, the master is skipped.
                                    if (clsDatabaseUtil.GetUpdateQuretyNew(objChild, ref cmd))
                                    {
                                        Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out MasterId);
                                        if (MasterId > 0)
                                        {
                                            webex.WSet(92);
                                            webex.WMessage(MasterId);

                                            foreach (EntityBaseNew child in objParent.Child)
                                            {

                                                cmd = new SqlCommand();
                                                // Child commands use the same GetUpdateQuretyNew
                                                // builder as the master; a child whose builder
                                                // returns false is skipped without affecting the
                                                // flag.
                                                if (clsDatabaseUtil.GetUpdateQuretyNew(child, ref cmd))
                                                {
                                                    Clib.represent_long(Clib.SqlQueryScalar(con, cmd), out ChildId);

                                                    if (ChildId == 0)
                                                    {
                                                        webex.WSet(1);
                                                        break;
                                                    }
                                                }
                                            }

                                        }
                                        else
                                        {
                                            webex.WSet(1);
                                            break;
                                        }
                                    }
                                }
                                if (webex.WFlag == 1)
                                    break;
                            }
                        }
                        else
                        {
                            webex.WSet(1);
                        }
                    }
                    else
                    {
                        webex.WSet(1);
                    }
                }
                catch (Exception e)
                {
                    webex.WAdd(e);
                    webex.WSet(1);
                }
                finally
                {
                    if (webex.WFlag == 92)
                    {
                        this.con.CommitTransaction();
                    }
                    else
                    {
                        webex.WMessage("Rolled Back, No Entry.");
                        this.con.RollBack();
                        result = false;

                    }
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion



        /// <summary>
        /// MySQL-only procedure call outside any transaction, using mysqlcon without checking
        /// AppDatabasetype. The bool result comes straight from mysqlcon.ExecuteProcedureinsert.
        /// The flag is set to 92 whenever that call returns, whatever bool it returned.
        /// </summary>
        public bool ExecuteProcedureinsert(string ProcedureName, List<MySqlParameter> _ParameterList, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            webex = webexception;
            try
            {
                if (mysqlcon.mysqlConnectionOpen())
                {
                    mysqlcmd = new MySqlCommand();
                    result = mysqlcon.ExecuteProcedureinsert(mysqlcmd, ProcedureName, _ParameterList);
                    webex.WSet(92);
                }
            }
            catch (Exception e)
            {
                webex.WSet(1);
                webex.WAdd(e);
            }
            finally
            {
                this.mysqlcon.mysqlConnectionClose();
                this.mysqlcon = null;
                this.mysqlcmd = null;

            }

            return result;
        }
        #region function Update
        /// <summary>
        /// Same single-statement path as Delete(string): plain text, no transaction, and result
        /// true with flag 92 only when at least one row is affected. Zero affected rows returns
        /// false and leaves the flag unchanged, while an exception sets it to 1 and records the
        /// error.
        /// </summary>
        public bool Update(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            webex = webexception;
            if (AppDatabasetype == DatabaseType.mysql)
            {
                try
                {
                    if (mysqlcon.mysqlConnectionOpen())
                    {
                        mysqlcmd = new MySqlCommand();
                        Clib.set_cmd_type(mysqlcmd, CommandType.Text);
                        Clib.SetCommandText(mysqlcmd, Query);
                        if (mysqlcon.ExecuteNonQuery(mysqlcmd) > 0)
                        {
                            webex.WSet(92);
                            result = true;

                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.mysqlcon.mysqlConnectionClose();
                    this.mysqlcon = null;
                    this.mysqlcmd = null;

                }
            }
            else if (AppDatabasetype == DatabaseType.mssql)
            {
                try
                {
                    if (con.Open())
                    {
                        cmd = new SqlCommand();
                        Clib.set_cmd_type(cmd, CommandType.Text);
                        Clib.SetCommandText(cmd, Query);
                        if (con.ExecuteNonQuery(cmd) > 0)
                        {
                            webex.WSet(92);
                            result = true;

                        }
                    }
                }
                catch (Exception e)
                {
                    webex.WSet(1);
                    webex.WAdd(e);
                }
                finally
                {
                    this.con.Close();
                    this.con = null;
                    this.cmd = null;

                }
            }

            return result;
        }
        #endregion
        #endregion
    }
}
