/*
 * Reads fixed reference tables from a local Access file through OLE DB and returns them as
 * DataSets. The constructor sets up the Access connection details from the executable's folder and
 * the values held in GSTApplicatationClass. Each method then creates a new clsOledbDatabaseUtil in
 * the shared con field, opens it, fills paired lists of SQL text and table names, and passes them
 * to con.GetDataSet. In finally it closes the connection and clears con. If Open returns false or
 * a query throws, the method returns the empty DataSet it started with; an exception's text is
 * stored in webexception.DatabaseError. ReadTable is the shared helper for single-table reads and
 * binds its values as positional parameters.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using BrasatiaException;
using GSTUtility;
namespace GSTDALC
{
    class TemplateUtility_DALC
    {
        BrasatiaException.BrasatiaException webx;
        /// <summary>
        /// Refers to a connection only during a call: each method replaces it with a new instance
        /// and sets it back to null in finally.
        /// </summary>
        clsOledbDatabaseUtil con;
        #region Constructor
        public TemplateUtility_DALC()
        {
            // Runs before any method builds its connection from Accessdbcomp. It passes the
            // executable's folder, as Application.StartupPath gives it, together with
            // Accessdbusername, Accessdbpwd and Accessdbcomp.
            clsOledbDatabaseUtil.CreateAccessConnection(System.Windows.Forms.Application.StartupPath, GSTApplicatationClass.Accessdbusername, GSTApplicatationClass.Accessdbpwd, GSTApplicatationClass.Accessdbcomp);

        }
        #endregion
        /// <summary>
        /// Loads thirteen lookup tables in one GetDataSet call. Each name added to arrSQLTable sits
        /// at the same index as its query in arrSQLQuery, so a new table needs both Adds in the
        /// same order. MonthHead comes back in Seq order and PortMaster by name, StateMas has no
        /// ORDER BY, and the rest are ordered by Id.
        /// </summary>
        public DataSet GetGlobalData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();

            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            List<String> arrSQLQuery = new List<String>();
            List<String> arrSQLTable = new List<String>();
            try
            {

                // When Open returns false nothing is queried, and the empty DataSet is returned
                // without any error being set.
                if (con.Open())
                {
                    arrSQLQuery.Add("Select Id, State, SCode,NSCode From StateMas");
                    arrSQLTable.Add("StateMas");

                    arrSQLQuery.Add("Select Id, cosncode,Name,Payment_Mode From Constitution");
                    arrSQLTable.Add("Constitution");

                    arrSQLQuery.Add("Select Id,Description,Seq From MonthHead order by Seq");
                    arrSQLTable.Add("MonthHead");

                    arrSQLQuery.Add("Select Id,HSNCode,ItemName,HSNCodeHeading,HSNSubHeading,ItemServiceType From ProductMaster order by ID");
                    arrSQLTable.Add("ProductMaster");

                    arrSQLQuery.Add("Select Id, Description From QuarterHead order by Id");
                    arrSQLTable.Add("QuarterHead");

                    arrSQLQuery.Add("Select Id, DistrictName, DistrictCode, StateCode,code From DistrictMaster order by Id");
                    arrSQLTable.Add("DistrictMaster");

                    arrSQLQuery.Add("Select Id, WardName,WardCode,StateCode From WardMaster order by Id");
                    arrSQLTable.Add("WardMaster");

                    arrSQLQuery.Add("Select Id, CommText,CommValue From CommissionerMaster order by Id");
                    arrSQLTable.Add("CommissionerMaster");

                    arrSQLQuery.Add("Select Id, CommId,CommValue,DivText,DivValue From DivisionMaster order by Id");
                    arrSQLTable.Add("DivisionMaster");

                    arrSQLQuery.Add("Select Id, DivId,DivValue,RangeText,RangeValue From RangeMaster order by Id");
                    arrSQLTable.Add("RangeMaster");

                    arrSQLQuery.Add("Select Id, NatureActivity,NatureCode From BusinessActivityMaster order by Id");
                    arrSQLTable.Add("BusinessActivityMaster");

                    arrSQLQuery.Add("Select Id, Nature,Code From PossessionNature order by Id");
                    arrSQLTable.Add("PossessionNature");

                    arrSQLQuery.Add("Select Id, PortCode,PortName From PortMaster order by PortName");
                    arrSQLTable.Add("PortMaster");

                    result = con.GetDataSet(cmd, arrSQLQuery, arrSQLTable);
                }
            }
            catch (Exception e)
            {
                // Only DatabaseError is set; webexception.Message keeps whatever the caller had
                // put there.
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                // Runs after an exception or a failed Open as well, closing the connection and
                // dropping the reference so the next call starts with a new one.
                con.Close();
                con = null;
            }
            return result;
        }
        /// <summary>
        /// Picks the computation layout table by dealer type: CentralSupplies reads Computaion and
        /// ISD reads ComputationISD. Either result is named Computaion in the DataSet, so callers
        /// read one table name whatever the type.
        /// </summary>
        public DataSet GetComputationStructure(DealerType DType, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();

            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            List<String> arrSQLQuery = new List<String>();
            List<String> arrSQLTable = new List<String>();
            try
            {

                if (con.Open())
                {
                    if (DType == DealerType.CentralSupplies)
                        arrSQLQuery.Add("Select * From Computaion order by HeadSeq");
                    else if (DType == DealerType.ISD)
                        arrSQLQuery.Add("Select * From ComputationISD order by HeadSeq");
                    
                    arrSQLTable.Add("Computaion");

                    result = con.GetDataSet(cmd, arrSQLQuery, arrSQLTable);
                }
            }
            catch (Exception e)
            {
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                con.Close();
                con = null;
            }
            return result;
        }

        /// <summary>
        /// Filters Dashboard_Computation by the enum's integer value, so a ReturnType member whose
        /// value is 2 produces ReturnType=2. The rows come back in Id order under the table name
        /// Computation.
        /// </summary>
        public DataSet GetDashBoardComputationStructure(ReturnType objReturn, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();

            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            List<String> arrSQLQuery = new List<String>();
            List<String> arrSQLTable = new List<String>();
            try
            {

                if (con.Open())
                {
                    arrSQLQuery.Add("Select * From Dashboard_Computation where ReturnType=" + ((int)objReturn) + " order by Id");

                    arrSQLTable.Add("Computation");

                    result = con.GetDataSet(cmd, arrSQLQuery, arrSQLTable);
                }
            }
            catch (Exception e)
            {
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                con.Close();
                con = null;
            }
            return result;
        }

        /// <summary>
        /// Only rows with DelFlag=0 are returned, ordered by Id.
        /// </summary>
        public DataSet GetReturnType(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();

            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            List<String> arrSQLQuery = new List<String>();
            List<String> arrSQLTable = new List<String>();
            try
            {

                if (con.Open())
                {
                    arrSQLQuery.Add("Select Id, ReturnTypeText,ReturnTypeCode From ReturnType where DelFlag=0 order by Id");
                    
                    arrSQLTable.Add("ReturnType");

                    result = con.GetDataSet(cmd, arrSQLQuery, arrSQLTable);
                }
            }
            catch (Exception e)
            {
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                con.Close();
                con = null;
            }
            return result;
        }

        /// <summary>
        /// Same StateMas query as the first entry of GetGlobalData, for callers that need only the
        /// states.
        /// </summary>
        public DataSet GetStateData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet result = new DataSet();

            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            List<String> arrSQLQuery = new List<String>();
            List<String> arrSQLTable = new List<String>();
            try
            {

                if (con.Open())
                {
                    arrSQLQuery.Add("Select Id, State, SCode,NSCode From StateMas");
                    arrSQLTable.Add("StateMas");

                    result = con.GetDataSet(cmd, arrSQLQuery, arrSQLTable);
                }
            }
            catch (Exception e)
            {
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                con.Close();
                con = null;
            }
            return result;
        }

        /// <summary>The document types of a category (DocType).</summary>
        public DataSet GetDocType(string CategoryId, ref BrasatiaException.BrasatiaException webexception)
        {
            // CategoryId binds to the single ? placeholder as a string value instead of being
            // pasted into the SQL text.
            return ReadTable("Select * From DocType where CategoryId = ?", "DocType", ref webexception, CategoryId);
        }

        /// <summary>The registration types (RegType).</summary>
        public DataSet GetRegTypeData(ref BrasatiaException.BrasatiaException webexception)
        {
            return ReadTable("Select * From RegType order by Id", "RegType", ref webexception);
        }

        /// <summary>The banks (BankMaster).</summary>
        public DataSet GetBankMasterData(ref BrasatiaException.BrasatiaException webexception)
        {
            return ReadTable("Select * From BankMaster order by Id", "BankMaster", ref webexception);
        }

        /// <summary>The HSN codes of the goods and services (ProductMaster, as GetGlobalData reads it).</summary>
        public DataSet GetHSNlist(ref BrasatiaException.BrasatiaException webexception)
        {
            return ReadTable("Select Id,HSNCode,ItemName,HSNCodeHeading,HSNSubHeading,ItemServiceType From ProductMaster order by ID", "ProductMaster", ref webexception);
        }

        /// <summary>One table of the Access file, as GetStateData reads StateMas; the values go as parameters.</summary>
        DataSet ReadTable(string query, string table, ref BrasatiaException.BrasatiaException webexception, params object[] values)
        {
            DataSet rows = new DataSet();
            // Replaces the shared con field as the other methods do; finally clears it again.
            con = new clsOledbDatabaseUtil(GSTApplicatationClass.Accessdbcomp);
            OleDbCommand cmd = new OleDbCommand();
            // OLE DB matches ? placeholders by position, so values must follow the order of the ?
            // marks in the query; a call without values adds no parameters.
            foreach (object value in values) cmd.Parameters.AddWithValue("?", value);
            try
            {
                if (con.Open())
                    rows = con.GetDataSet(cmd, new List<String> { query }, new List<String> { table });
            }
            catch (Exception e)
            {
                webexception.DatabaseError = e.Message;
            }
            finally
            {
                con.Close();
                con = null;
            }
            return rows;
        }
    }
}
