/*
 * Reads GST register rows that are not yet completed for five register kinds (purchase,
 * debit/credit note, advance tax, purchase debit/credit note, purchase advance tax), turns
 * compressed binary batches into entity lists for insertion, and reads unread status rows shaped
 * for error reports. Each *_DALC class picks its table and query by AppDatabasetype. On Oracle it
 * rebuilds the first table with certain numeric columns typed as int. Insert methods unpack a byte
 * array with EntityPChild.GetByteList and hand the list to BaseDALC.InsertNew. EntityBaseNew is a
 * reflection-driven entity base with a property cursor and change tracking, and EntityPChild pairs
 * one parent entity with its child entities.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using GSTEntity;
using System.Reflection;
using System.Data;
using System.Data.Common;
using MySql.Data.MySqlClient;
using Oracle.ManagedDataAccess.Client;
using System.Data.SqlTypes;
using System.Data.SqlClient;
using BrasatiaException;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using static Web.Ziper.BZip2;
using Web.Ziper;
using Newtonsoft.Json;
using System.Net.Http;
using System.Net.Http.Headers;
using Web.API;

namespace GST_API_WindowsService
{
    /// <summary>
    /// Data access for the purchase register; the Oracle path reads gst_purreg and the other path
    /// reads gst_purchaseregistermaster.
    /// </summary>
    class Purchase_DALC : BaseDALC
    {
        /// <summary>
        /// Returns the pending purchase rows as a DataSet whose first table holds the rows; returns
        /// null if any step throws, because rettable is only assigned once the query and copy have
        /// succeeded.
        /// </summary>
        public DataSet GetDataPurchaselist()
        {
            DataSet dsPurchaseregister = new DataSet();
            DataSet rettable = null;
            try
            {
                // IsCompleted=0 or NULL selects rows not yet marked done. The order by year,
                // month, InvoiceNo groups the lines of one invoice together within each period.
                string query = "Select ID,PartyCode,InvoiceNo,Date,HSNCode,Value,TaxableValue,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,ItemType,SupplyType,POS,ReverseCharge,PortCode,State,ItemQuantity,UQC,GSTIN,BusVerticalCode,UnitCode,LineItemCode,Year,Month, IsImplaneded, PartyName, PartyGSTIN, PartyUIN, PartyState, Address, EligibilityOfITC, VoucherType, ItemName, MismatchFlag, ItemHead,PartyUnitCode, IsModified from gst_purchaseregistermaster Where IsCompleted=0 or IsCompleted is null order by year,month,InvoiceNo";

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // The Oracle table stores the date as InvDate; the quoted alias "Date" keeps
                    // the column name identical to the other query, so consumers can read the same
                    // column name on either database.
                    query = @"Select ID,PartyCode,InvoiceNo,InvDate as ""Date"",HSNCode,Value,TaxableValue,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,ItemType,SupplyType,POS,ReverseCharge,PortCode,State,ItemQuantity,UQC,GSTIN,BusVerticalCode,UnitCode,LineItemCode,Year,Month, IsImplaneded, PartyName, PartyGSTIN, PartyUIN, PartyState, Address, EligibilityOfITC, VoucherType, ItemName, MismatchFlag, ItemHead,PartyUnitCode, IsModified from gst_purreg Where IsCompleted=0 or IsCompleted is null order by year,month,InvoiceNo";
                }
                dsPurchaseregister = GetDataSet(query);
                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Clone copies only the schema, so the column types can still be changed here;
                    // DataColumn.DataType cannot be changed once the table holds rows, which is
                    // why this is not done on the filled table.
                    rettable = dsPurchaseregister.Clone();
                    rettable.Tables[0].Columns["Year"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Month"].DataType = typeof(int);
                    rettable.Tables[0].Columns["MismatchFlag"].DataType = typeof(int);
                    // Load converts each value into the retyped columns; for example a provider
                    // decimal of 7 in Month is stored as int 7, so consumers see int Year, Month
                    // and MismatchFlag whichever database is used.
                    rettable.Tables[0].Load(dsPurchaseregister.Tables[0].CreateDataReader());
                }
                else
                {
                    // On the other path the columns already have the types wanted, so a full copy
                    // of schema and rows is returned.
                    rettable = dsPurchaseregister.Copy();
                }
            }
            catch (Exception ex)
            { }
            return rettable;
        }
        /// <summary>
        /// Deserialises the compressed byte array into parent/child entities and inserts them
        /// through BaseDALC.InsertNew on a new Purchase_DALC; the bool result and any webexception
        /// details come from InsertNew. A malformed buffer throws from GetByteList to the caller,
        /// since there is no try block here.
        /// </summary>
        public bool InsertPurchaseRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool status = false;
            List<GSTEntity.EntityPChild> ListEntity = GSTEntity.EntityPChild.GetByteList(bData);
            Purchase_DALC objPurchase_DALC = new Purchase_DALC();
            status = objPurchase_DALC.InsertNew(ListEntity, ref webexception);
            return status;
        }
       
        /// <summary>
        /// Returns unread status rows (IsRead=0) from the same register table; if the query throws,
        /// the empty DataSet created first is returned rather than null.
        /// </summary>
        public DataSet GetPurchaseErrorlist()
        {
            DataSet dsPurchaseerrorlist = new DataSet();
            try
            {
                // The aliases RowId, Reason, SyncOn and Status match the property names of
                // Push_DataErrorList, so a row can be mapped onto that class by name.
                string query = "Select Id as ID, LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_purchaseregistermaster where IsRead=0 ";
                if (AppDatabasetype == DatabaseType.ORACLE)
                 {
                    query = "Select Id as ID, LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_purreg where IsRead=0 ";
                 }
                dsPurchaseerrorlist = GetDataSet(query);
            }
            catch (Exception ex)
            { }
            return dsPurchaseerrorlist;
        }

    }
    /// <summary>
    /// Data access for the sales-side debit/credit note register; the Oracle path reads gst_crdrreg
    /// and the other path reads gst_pushcreditdebitnoteregister.
    /// </summary>
    class DrCrNote_DALC : BaseDALC
    {
        /// <summary>
        /// Same flow as GetDataPurchaselist: select pending notes, retype Year, Month and
        /// MismatchFlag to int on Oracle, and return null if anything throws.
        /// </summary>
        public DataSet GetDataDrCrlist()
        {
            DataSet dsDrCrregister = new DataSet();
            DataSet rettable = null;
            try
            {
                // Ordered by year, month and NoteNum, so all lines of one note arrive together.
                string query = "Select ID,NoteType,NoteNum,Crdbdate,Reasoncode,ReverseCharge,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,EcomGSTIN,GSTIN,PartyCode,BusVerticalCode,UnitCode,Year,Month,VoucherNo, VoucherDate, LineItemCode, VoucherType, ItemName, ItemHead, MismatchFlag, POS, PreGSTRegime,PartyGSTIN,PartyUnitCode, IsModified from gst_pushcreditdebitnoteregister Where IsCompleted=0 or IsCompleted is null order by year,month,NoteNum";

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    query = "Select ID,NoteType,NoteNum,Crdbdate,Reasoncode,ReverseCharge,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,EcomGSTIN,GSTIN,PartyCode,BusVerticalCode,UnitCode,Year,Month,VoucherNo, VoucherDate, LineItemCode, VoucherType, ItemName, ItemHead, MismatchFlag, POS, PreGSTRegime,PartyGSTIN,PartyUnitCode, IsModified from gst_crdrreg Where IsCompleted=0 or IsCompleted is null order by year,month,NoteNum";
                }

                dsDrCrregister = GetDataSet(query);
                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Only the schema is cloned so the three column types can be set before any
                    // rows are loaded.
                    rettable = dsDrCrregister.Clone();
                    rettable.Tables[0].Columns["Year"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Month"].DataType = typeof(int);
                    rettable.Tables[0].Columns["MismatchFlag"].DataType = typeof(int);
                    rettable.Tables[0].Load(dsDrCrregister.Tables[0].CreateDataReader());
                }
                else
                {
                    rettable = dsDrCrregister.Copy();
                }
            }
            catch (Exception ex)
            { }
            return rettable;
        }
        /// <summary>
        /// Unpacks the byte batch and inserts it via InsertNew on a new DrCrNote_DALC;
        /// deserialisation errors propagate to the caller.
        /// </summary>
        public bool InsertDrCrNoteRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool status = false;
            List<GSTEntity.EntityPChild> ListEntity = GSTEntity.EntityPChild.GetByteList(bData);
            DrCrNote_DALC objdrcrnote_DALC = new DrCrNote_DALC();
            status = objdrcrnote_DALC.InsertNew(ListEntity, ref webexception);
            return status;
        }

        /// <summary>
        /// Unread status rows for debit/credit notes, with the same aliases as the purchase error
        /// list; returns an empty DataSet on failure.
        /// </summary>
        public DataSet GetDrCrNoteErrorlist()
        {
            DataSet dsDrCrnoteerrorlist = new DataSet();
            try
            {
                string query = "Select Id as ID ,LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_pushcreditdebitnoteregister where IsRead=0 ";
                if (AppDatabasetype == DatabaseType.ORACLE)
                 {
                    query = "Select Id as ID ,LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_crdrreg where IsRead=0 ";
                 }
                dsDrCrnoteerrorlist = GetDataSet(query);
            }
            catch (Exception ex)
            { }
            return dsDrCrnoteerrorlist;
        }
    }
    /// <summary>
    /// Data access for the sales advance tax register, which reads gst_advancetax on every database
    /// type.
    /// </summary>
    class AdvanceTax_DALC : BaseDALC
    {
        /// <summary>
        /// Pending advance-tax rows; on Oracle, ImportType, Year, Month and TaxType are retyped to
        /// int, and null is returned if anything throws.
        /// </summary>
        public DataSet GetDataAdvanceTaxlist()
        {
            DataSet dsAdvanceregister = new DataSet();
            DataSet rettable = null;
            try
            {
                // There is no Oracle variant of this query, so both paths read gst_advancetax.
                // Unlike the other registers, the select also returns the status columns
                // IsSuccess, ErrorMsg, ModifyDate, CreatedDate, IsRead and IsCompleted.
                string query = "Select ID, DocumentNo, DocumentDt, GoodServiceType, HSNCode, TaxableValue, AdvanceAmt, IGSTRate, IGSTValue, CGSTRate, CGSTValue, SGSTRate, SGSTValue, CessRate, CessValue, ImportType, GSTIN, PartyCode, PortCode, BusVerticalCode, UnitCode, Year, Month, IsSuccess, ErrorMsg, ModifyDate, CreatedDate, IsRead, IsCompleted, LineItemCode, POS, GrossValue, TaxType,PartyGSTIN,PartyUnitCode, IsModified from gst_advancetax Where IsCompleted=0 or IsCompleted is null order by year,month,DocumentNo";


                dsAdvanceregister = GetDataSet(query);
                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Schema is cloned first so the four columns can be retyped before rows are
                    // loaded.
                    rettable = dsAdvanceregister.Clone();
                    rettable.Tables[0].Columns["ImportType"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Year"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Month"].DataType = typeof(int);
                    rettable.Tables[0].Columns["TaxType"].DataType = typeof(int);
                    rettable.Tables[0].Load(dsAdvanceregister.Tables[0].CreateDataReader());
                }
                else
                {
                    rettable = dsAdvanceregister.Copy();
                }
            }
            catch (Exception ex)
            { }
            return rettable;
        }
        /// <summary>
        /// Unpacks the byte batch and inserts it via InsertNew on a new AdvanceTax_DALC; the return
        /// value is InsertNew's result.
        /// </summary>
        public bool InsertAdvancetaxRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool status = false;
            List<GSTEntity.EntityPChild> ListEntity = GSTEntity.EntityPChild.GetByteList(bData);
            AdvanceTax_DALC objAdvanceTax_DALC = new AdvanceTax_DALC();
            status = objAdvanceTax_DALC.InsertNew(ListEntity, ref webexception);
            return status;
        }
        /// <summary>
        /// Unread status rows from gst_advancetax with the same aliases on every database; returns
        /// an empty DataSet on failure.
        /// </summary>
        public DataSet GetAdvanceTaxSaleErrorlist()
        {
            DataSet dsAdvanceerrorlist = new DataSet();
            try
            {
                string query = "Select Id as ID, LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_advancetax where IsRead=0 ";
                dsAdvanceerrorlist = GetDataSet(query);
            }
            catch (Exception ex)
            { }
            return dsAdvanceerrorlist;
        }
    }
    /// <summary>
    /// Data access for the purchase-side debit/credit note register; the Oracle path reads
    /// gst_crdrregpur and the other path reads gst_creditdebitnoteregisterpurchase.
    /// </summary>
    class DrCrNotePurchase_DALC : BaseDALC
    {
        /// <summary>
        /// Same flow as the sales note list; Year, Month and MismatchFlag become int on Oracle, and
        /// null is returned if anything throws.
        /// </summary>
        public DataSet GetDataDrCrPurchaselist()
        {
            DataSet dsDrCrPurchaseregister = new DataSet();
            DataSet rettable = null;
            try
            {
                // Compared with the sales note query, this adds ITC eligibility, total tax and
                // available tax columns; rows are ordered by year, month and NoteNum.
                string query = "Select ID,NoteType,NoteNum,Crdbdate,Reasoncode,ReverseCharge,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,EcomGSTIN,GSTIN,PartyCode,BusVerticalCode,UnitCode,Year,Month,EligibilityOfITC,TotalIGSTValue,TotalCGSTValue,TotalSGSTValue,TotalCessValue,IGSTAvailable,CGSTAvailable,SGSTAvailable,CessAvailable, VoucherNo, VoucherDate, LineItemCode, VoucherType, ItemName, ItemHead, MismatchFlag, POS, PreGSTRegime,PartyGSTIN,PartyUnitCode, IsModified from gst_creditdebitnoteregisterpurchase Where IsCompleted=0 or IsCompleted is null order by year,month,NoteNum";

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    query = @"Select ID,NoteType,NoteNum,Crdbdate,Reasoncode,ReverseCharge,InvoiceNo,InvoiceDate,DifferVal,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,EcomGSTIN,GSTIN,PartyCode,BusVerticalCode,UnitCode,Year,Month,EligibilityOfITC,TotalIGSTValue,TotalCGSTValue,TotalSGSTValue,TotalCessValue,IGSTAvailable,CGSTAvailable,SGSTAvailable,CessAvailable, VoucherNo, VoucherDate, LineItemCode, VoucherType, ItemName, ItemHead, MismatchFlag, POS, PreGSTRegime,PartyGSTIN,PartyUnitCode, IsModified from gst_crdrregpur Where IsCompleted=0 or IsCompleted is null order by year,month,NoteNum";
                }

                dsDrCrPurchaseregister = GetDataSet(query);
                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Schema-only clone so the column types can be changed before loading.
                    rettable = dsDrCrPurchaseregister.Clone();
                    rettable.Tables[0].Columns["Year"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Month"].DataType = typeof(int);
                    rettable.Tables[0].Columns["MismatchFlag"].DataType = typeof(int);
                    rettable.Tables[0].Load(dsDrCrPurchaseregister.Tables[0].CreateDataReader());
                }
                else
                {
                    rettable = dsDrCrPurchaseregister.Copy();
                }
            }
            catch (Exception ex)
            { }
            return rettable;
        }
        /// <summary>
        /// Unpacks the byte batch and inserts it via InsertNew on a new DrCrNotePurchase_DALC;
        /// deserialisation errors are not caught here.
        /// </summary>
        public bool InsertDrCrNotePurchaseRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool status = false;
            List<GSTEntity.EntityPChild> ListEntity = GSTEntity.EntityPChild.GetByteList(bData);
            DrCrNotePurchase_DALC objdrcrnotepurchase_DALC = new DrCrNotePurchase_DALC();
            status = objdrcrnotepurchase_DALC.InsertNew(ListEntity, ref webexception);
            return status;
        }
        /// <summary>
        /// Unread status rows for purchase notes, with the same aliases as the other error lists;
        /// returns an empty DataSet on failure.
        /// </summary>
        public DataSet GetDrCrNotePurchaseErrorlist()
        {
            DataSet dsDrCrnotepurchaseerrorlist = new DataSet();
            try
            {
                string query = "Select Id as ID,LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_creditdebitnoteregisterpurchase where IsRead=0 ";
                if (AppDatabasetype == DatabaseType.ORACLE)
                 {
                    query = "Select Id as ID,LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_crdrregpur where IsRead=0 ";
                 }
                dsDrCrnotepurchaseerrorlist = GetDataSet(query);
            }
            catch (Exception ex)
            { }
            return dsDrCrnotepurchaseerrorlist;
        }

    }
    /// <summary>
    /// Data access for the purchase advance tax register, which reads gst_advancetaxPurchase on
    /// every database type.
    /// </summary>
    class AdvanceTaxPurchase_DALC : BaseDALC
    {
        /// <summary>
        /// Pending purchase advance-tax rows; on Oracle, ImportType, Year, Month and TaxType are
        /// retyped to int, and null is returned if anything throws.
        /// </summary>
        public DataSet GetDataAdvanceTaxPurchaselist()
        {
            DataSet dsAdvancePurchaseregister = new DataSet();
            DataSet rettable = null;
            try
            {
                // A single query serves both database types; rows are ordered by year, month and
                // DocumentNo.
                string query = "Select ID,DocumentNo,DocumentDt,GoodServiceType,HSNCode,TaxableValue,AdvanceAmt,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CessRate,CessValue,ImportType,GSTIN,PartyCode,PortCode,BusVerticalCode,UnitCode,Year,Month,POS,GrossValue,TaxType, LineItemCode,PartyGSTIN,PartyUnitCode, IsModified from gst_advancetaxPurchase Where IsCompleted=0 or IsCompleted is null order by year,month,DocumentNo";
                dsAdvancePurchaseregister = GetDataSet(query);
                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Schema-only clone so the four columns can be retyped before loading.
                    rettable = dsAdvancePurchaseregister.Clone();
                    rettable.Tables[0].Columns["ImportType"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Year"].DataType = typeof(int);
                    rettable.Tables[0].Columns["Month"].DataType = typeof(int);
                    rettable.Tables[0].Columns["TaxType"].DataType = typeof(int);
                    rettable.Tables[0].Load(dsAdvancePurchaseregister.Tables[0].CreateDataReader());
                }
                else
                {
                    rettable = dsAdvancePurchaseregister.Copy();
                }
            }
            catch (Exception ex)
            { }
            return rettable;
        }
        /// <summary>
        /// Same method name as in AdvanceTax_DALC, but the insert runs through a new
        /// AdvanceTaxPurchase_DALC.
        /// </summary>
        public bool InsertAdvancetaxRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool status = false;
            List<GSTEntity.EntityPChild> ListEntity = GSTEntity.EntityPChild.GetByteList(bData);
            AdvanceTaxPurchase_DALC objAdvanceTaxPurchase_DALC = new AdvanceTaxPurchase_DALC();
            status = objAdvanceTaxPurchase_DALC.InsertNew(ListEntity, ref webexception);
            return status;
        }
        /// <summary>
        /// Unread status rows from gst_advancetaxPurchase; returns an empty DataSet on failure.
        /// </summary>
        public DataSet GetAdvanceTaxPurchaseErrorlist()
        {
            DataSet dsAdvancepurchaseerrorlist = new DataSet();
            try
            {
                string query = "Select Id as ID,LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_advancetaxPurchase where IsRead=0 ";
                dsAdvancepurchaseerrorlist = GetDataSet(query);
            }
            catch (Exception ex)
            { }
            return dsAdvancepurchaseerrorlist;
        }
    }
    /// <summary>
    /// Response shape with a success flag held as a string, a list of per-row errors and an overall
    /// error text.
    /// </summary>
    public class Result
    {
        public string IsSuccess { get; set; }
        public List<Push_ErrorList> ErrorList { get; set; }
        public string Error { get; set; }
    }
}

namespace GSTEntity
{
    using GST_API_WindowsService;

    /// <summary>
    /// Per-row error details identified by invoice, HSN code, party and note type.
    /// </summary>
    public class Push_ErrorList
    {
        public string InvoiceNo { get; set; }
        public string HSNCode { get; set; }
        public string ErrorMessage { get; set; }
        public string PartyName { get; set; }
        public string PartyCode { get; set; }
        public string NoteType { get; set; }
    }

    /// <summary>
    /// Row shape for the status queries; each property name matches an alias in the *Errorlist
    /// selects.
    /// </summary>
    public class Push_DataErrorList
    {
        public string RowId { get; set; }
        public string Reason { get; set; }
        public DateTime SyncOn { get; set; }
        public int Status { get; set; }
    }

    /// <summary>
    /// Reflective clone. Public fields and then public properties are copied by matching index,
    /// which lines up because source and clone are the same runtime type. Values that implement
    /// ICloneable are cloned. Lists get their own copy with cloneable elements replaced, and
    /// dictionaries get cloneable values replaced by key.
    /// </summary>
    public abstract class BaseObjectClone : ICloneable
    {
        public object Clone()
        {
            // Activator.CreateInstance needs a public parameterless constructor on the runtime
            // type, or it throws.
            object objClone = Activator.CreateInstance(this.GetType());
            // GetFields() returns public fields only, so private state is left at whatever the
            // constructor set.
            FieldInfo[] fclonINFO = objClone.GetType().GetFields();
            int i = 0;
            foreach (System.Reflection.FieldInfo objInfo in GetType().GetFields())
            {
                // Strings implement ICloneable, but string.Clone returns the same instance, so
                // string fields still share their value.
                Type Interface = objInfo.FieldType.GetInterface("ICloneable", true);
                if (Interface != null)
                {
                    ICloneable cloneable = (ICloneable)objInfo.GetValue(this);
                    fclonINFO[i].SetValue(objClone, cloneable.Clone());
                }
                else
                {
                    // Non-cloneable values are copied by reference; a List<T> field therefore
                    // initially points at the source's list.
                    fclonINFO[i].SetValue(objClone, objInfo.GetValue(this));
                }


                // Strings also implement IEnumerable but neither IList nor IDictionary, so they
                // pass through this block unchanged.
                Type Ienumerable = objInfo.FieldType.GetInterface("IEnumerable", true);
                if (Ienumerable != null)
                {
                    IEnumerable enumerable = (IEnumerable)objInfo.GetValue(this);
                    Type IListType = fclonINFO[i].FieldType.GetInterface("IList", true);
                    Type IDicType = fclonINFO[i].FieldType.GetInterface("IDictionary", true);
                    int j = 0;
                    if (IListType != null)
                    {
                        IList list = (IList)fclonINFO[i].GetValue(objClone);
                        // If the clone still shares the source's list, a new list of the same
                        // concrete type is built and filled with the same items, so later element
                        // replacement does not touch the source.
                        if (ReferenceEquals(list, enumerable))
                        {
                            list = (IList)Activator.CreateInstance(list.GetType());
                            foreach (object item in enumerable)
                                list.Add(item);
                            fclonINFO[i].SetValue(objClone, list);
                        }
                        // Elements are walked in the source's order, and j tracks the matching
                        // index in the clone's list. For example, with items [a, b] where only b
                        // is cloneable, list[1] becomes b.Clone() and list[0] stays a.
                        foreach (object obj in enumerable)
                        {
                            Interface = obj.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)obj;
                                list[j] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                    else if (IDicType != null)
                    {
                        // For dictionaries, each cloneable value is replaced under its key in the
                        // dictionary held by the clone.
                        IDictionary dic = (IDictionary)fclonINFO[i].GetValue(objClone);
                        j = 0;
                        foreach (DictionaryEntry de in enumerable)
                        {
                            Interface = de.Value.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)de.Value;
                                dic[de.Key] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                }
                i++;
            }

            // The same copy-and-clone pass is repeated for public properties, using indexed
            // GetValue/SetValue with null index arguments.
            System.Reflection.PropertyInfo[] fclonPROP = objClone.GetType().GetProperties();
            i = 0;
            foreach (System.Reflection.PropertyInfo objInfo in GetType().GetProperties())
            {
                Type Interface = objInfo.PropertyType.GetInterface("ICloneable", true);
                if (Interface != null)
                {
                    ICloneable cloneable = (ICloneable)objInfo.GetValue(this, null);
                    fclonPROP[i].SetValue(objClone, cloneable.Clone(), null);
                }
                else
                {
                    fclonPROP[i].SetValue(objClone, objInfo.GetValue(this, null), null);
                }


                Type Ienumerable = objInfo.PropertyType.GetInterface("IEnumerable", true);
                if (Ienumerable != null)
                {
                    IEnumerable enumerable = (IEnumerable)objInfo.GetValue(this, null);
                    Type IListType = fclonPROP[i].PropertyType.GetInterface("IList", true);
                    Type IDicType = fclonPROP[i].PropertyType.GetInterface("IDictionary", true);
                    int j = 0;
                    if (IListType != null)
                    {
                        IList list = (IList)fclonPROP[i].GetValue(objClone, null);
                        if (ReferenceEquals(list, enumerable))
                        {
                            list = (IList)Activator.CreateInstance(list.GetType());
                            foreach (object item in enumerable)
                                list.Add(item);
                            fclonPROP[i].SetValue(objClone, list, null);
                        }
                        foreach (object obj in enumerable)
                        {
                            Interface = obj.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)obj;
                                list[j] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                    else if (IDicType != null)
                    {
                        IDictionary dic = (IDictionary)fclonPROP[i].GetValue(objClone, null);
                        j = 0;
                        foreach (DictionaryEntry de in enumerable)
                        {
                            Interface = de.Value.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)de.Value;
                                dic[de.Key] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                }
                i++;
            }

            return objClone;
        }
    }

    /// <summary>
    /// Serializable entity base used inside EntityPChild batches. Its constructor collects the
    /// properties declared by derived classes and gives them defaults. TotalItem, Position and the
    /// cursor methods walk that property list, and PropertychangeList records which property names
    /// were changed. The virtual members return placeholder values.
    /// </summary>
    [Serializable]
    [DataContract]
    [KnownType(typeof(EntityBaseNew))]
    public class EntityBaseNew : MySqlDbInterface, MyDbInterface
    {
        #region Variable
        /// <summary>
        /// Number of entries the cursor may visit; the default constructor sets it to the
        /// Propertylist length.
        /// </summary>
        private int m_TotalItem;
        /// <summary>
        /// Cursor index into Propertylist; -1 means not positioned.
        /// </summary>
        private int m_Position;
        #endregion

        #region Copy of Clone
        /// <summary>
        /// Same reflective field-then-property clone as BaseObjectClone.Clone, applied to this type
        /// and its subclasses.
        /// </summary>
        public object Clone()
        {
            object objClone = Activator.CreateInstance(this.GetType());
            FieldInfo[] fclonINFO = objClone.GetType().GetFields();
            int i = 0;
            foreach (System.Reflection.FieldInfo objInfo in GetType().GetFields())
            {
                Type Interface = objInfo.FieldType.GetInterface("ICloneable", true);
                if (Interface != null)
                {
                    ICloneable cloneable = (ICloneable)objInfo.GetValue(this);
                    fclonINFO[i].SetValue(objClone, cloneable.Clone());
                }
                else
                {
                    fclonINFO[i].SetValue(objClone, objInfo.GetValue(this));
                }


                Type Ienumerable = objInfo.FieldType.GetInterface("IEnumerable", true);
                if (Ienumerable != null)
                {
                    IEnumerable enumerable = (IEnumerable)objInfo.GetValue(this);
                    Type IListType = fclonINFO[i].FieldType.GetInterface("IList", true);
                    Type IDicType = fclonINFO[i].FieldType.GetInterface("IDictionary", true);
                    int j = 0;
                    if (IListType != null)
                    {
                        IList list = (IList)fclonINFO[i].GetValue(objClone);
                        if (ReferenceEquals(list, enumerable))
                        {
                            list = (IList)Activator.CreateInstance(list.GetType());
                            foreach (object item in enumerable)
                                list.Add(item);
                            fclonINFO[i].SetValue(objClone, list);
                        }
                        foreach (object obj in enumerable)
                        {
                            Interface = obj.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)obj;
                                list[j] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                    else if (IDicType != null)
                    {
                        IDictionary dic = (IDictionary)fclonINFO[i].GetValue(objClone);
                        j = 0;
                        foreach (DictionaryEntry de in enumerable)
                        {
                            Interface = de.Value.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)de.Value;
                                dic[de.Key] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                }
                i++;
            }

            System.Reflection.PropertyInfo[] fclonPROP = objClone.GetType().GetProperties();
            i = 0;
            foreach (System.Reflection.PropertyInfo objInfo in GetType().GetProperties())
            {
                Type Interface = objInfo.PropertyType.GetInterface("ICloneable", true);
                if (Interface != null)
                {
                    ICloneable cloneable = (ICloneable)objInfo.GetValue(this, null);
                    fclonPROP[i].SetValue(objClone, cloneable.Clone(), null);
                }
                else
                {
                    fclonPROP[i].SetValue(objClone, objInfo.GetValue(this, null), null);
                }


                Type Ienumerable = objInfo.PropertyType.GetInterface("IEnumerable", true);
                if (Ienumerable != null)
                {
                    IEnumerable enumerable = (IEnumerable)objInfo.GetValue(this, null);
                    Type IListType = fclonPROP[i].PropertyType.GetInterface("IList", true);
                    Type IDicType = fclonPROP[i].PropertyType.GetInterface("IDictionary", true);
                    int j = 0;
                    if (IListType != null)
                    {
                        IList list = (IList)fclonPROP[i].GetValue(objClone, null);
                        if (ReferenceEquals(list, enumerable))
                        {
                            list = (IList)Activator.CreateInstance(list.GetType());
                            foreach (object item in enumerable)
                                list.Add(item);
                            fclonPROP[i].SetValue(objClone, list, null);
                        }
                        foreach (object obj in enumerable)
                        {
                            Interface = obj.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)obj;
                                list[j] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                    else if (IDicType != null)
                    {
                        IDictionary dic = (IDictionary)fclonPROP[i].GetValue(objClone, null);
                        j = 0;
                        foreach (DictionaryEntry de in enumerable)
                        {
                            Interface = de.Value.GetType().GetInterface("ICloneable", true);
                            if (Interface != null)
                            {
                                ICloneable cloneable = (ICloneable)de.Value;
                                dic[de.Key] = cloneable.Clone();
                            }
                            j++;
                        }
                    }
                }
                i++;
            }

            return objClone;
        }
        #endregion

        #region property
        /// <summary>
        /// Public properties declared below EntityBaseNew, in reflection order; the cursor methods
        /// index into this array.
        /// </summary>
        public PropertyInfo[] Propertylist;
        /// <summary>
        /// Names recorded by NotifyPropertychange; it is replaced with an empty list by
        /// ResetPropertyChange, which both constructors call.
        /// </summary>
        public List<string> PropertychangeList;
        /*
         * TotalItem : Total no. of properties in the property list
         * Position: Current Position
         * */
        public int TotalItem
        {
            // The default constructor sets this from Propertylist.Length, and the int constructor
            // takes it from its argument.
            get { return m_TotalItem; }
            set { m_TotalItem = value; }
        }
        public int Position
        {
            // The cursor methods read and write the backing field directly, so setting this
            // property moves the same cursor.
            get { return m_Position; }
            set { m_Position = value; }
        }

        public void ResetPropertyChange()
        {
            // Replaces the list rather than clearing it, so a list reference taken earlier keeps
            // its old names.
            PropertychangeList = new List<string>();
        }
        public void NotifyPropertychange(string PropertyName)
        {
            // Adds a name only once, so repeated notifications of the same property leave a single
            // entry; the comparison is case-sensitive.
            if (PropertychangeList.Exists(aa => aa == PropertyName) == false)
            {
                PropertychangeList.Add(PropertyName);
            }
        }
        public bool IsProperChange(string PropertyName)
        {
            // True only if the exact name, with matching case, was passed to NotifyPropertychange
            // since the last reset.
            return (PropertychangeList.Exists(aa => aa == PropertyName));
        }
        #endregion
        /// <summary>
        /// Child entities attached to this entity; initialised empty for each instance.
        /// </summary>
        public List<EntityBaseNew> Child = new List<EntityBaseNew>();

        public EntityBaseNew()
        {
            // Called before the property list is built, so any values it sets on numeric, string
            // or bool properties are then overwritten by the defaults below.
            UtilityFunction.InitializeObject(this);
            int ii = 0;
            // Properties declared on EntityBaseNew itself, such as TotalItem and Position, are
            // excluded, so only subclass properties are walked. For example, a subclass with int
            // A, string B and DateTime C gives three entries and TotalItem 3.
            Propertylist = GetType().GetProperties().Where(x => x.DeclaringType.Name != "EntityBaseNew").ToArray();
            m_TotalItem = Propertylist.Length;
            foreach (PropertyInfo opi in Propertylist)
            {
               
                if (opi.DeclaringType.Name != "EntityBaseNew")
                {
                    // Int32, Int64 and Double properties become 0, strings become "" and bools
                    // become false; any other type, such as DateTime or decimal, keeps its current
                    // value. In the example, A=0, B="" and C is unchanged.
                    switch (opi.PropertyType.FullName)
                    {
                        case "System.Int32":
                        case "System.Int64":
                        case "System.Double":
                            opi.SetValue(this, 0, null);
                            break;
                        case "System.String":
                            opi.SetValue(this, "", null);
                            break;
                        case "System.Boolean":
                            opi.SetValue(this, false, null);
                            break;
                    }
                    // The list was already filtered, so ii stays equal to the loop index and each
                    // entry is written back to its own slot.
                    Propertylist[ii++] = opi;
                }
            }
            //-1 means that the position is not set
            m_Position = -1;
            ResetPropertyChange();
        }
       
        public EntityBaseNew(int TotalItemParam)
        {
            // This constructor does not build Propertylist or set defaults; only the count and
            // cursor are set.
            m_TotalItem = TotalItemParam;
            m_Position = -1;
            ResetPropertyChange();
        }

        /*
                * Description: Reset the current position
                */
        public void ResetPosition()
        {
            // After a reset, a single MoveNext moves to position 0, the first property.
            m_Position = -1;
        }


      

        /*
         * InitPos used to skip to the first property
         * */
        public bool InitPos()
        {
            // Returns false and leaves the cursor as it was when there are no properties;
            // otherwise the cursor moves to 0. The usual pattern is: if InitPos then process
            // items, repeating while MoveNext.
            bool Status = true;
            if (TotalItem == 0)
            {
                Status = false;
            }
            else
            {
                /* Skip to the first property */
                m_Position = 0;
            }


            return Status;

        }
        public bool MoveNext()
        {
            bool MoveStatus = true;
            // Increments first, then checks the range. With TotalItem 3 starting at 0, the calls
            // return true (1), true (2), then false (3); the cursor is then left at 3, past the
            // end.
            m_Position = m_Position + 1;
            if (m_Position >= TotalItem)
            {
                MoveStatus = false;
            }
            return MoveStatus;
        }
        public bool IsFirstItem()
        {
            bool bval = false;
            // True only at index 0, so it is false while the cursor is unset at -1.
            if (m_Position == 0)
            {
                bval = true;
            }
            return bval;
        }
        public bool IsLastItem()
        {
            bool bval = false;
            // With TotalItem 3, this is true at position 2.
            if (m_Position + 1 == TotalItem)
            {
                bval = true;
            }
            return bval;
        }

        public virtual object CurrObjVal()
        {
            // The base returns a fresh object; derived types may override this and the type and
            // name methods below.
            return new object();
        }
        public virtual SqlDbType CurrObjSqlDbType(string PropertyName)
        {
            return SqlDbType.BigInt;
        }

        public virtual MySqlDbType CurrObjMySqlDbType()
        {
            return MySqlDbType.Decimal;
        }

        public virtual MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            return MySqlDbType.Decimal;
        }
        public virtual object GetObjName()
        {
            return new object();
        }


        /// <summary>
        /// Gets the name of the current property
        /// </summary>
        /// <returns>Property name</returns>
        public string GetObjectName()
        {

            // Name of the property at the cursor; needs the cursor within 0..TotalItem-1, or the
            // array index throws.
            return Propertylist[m_Position].Name;
        }
        /// <summary>
        /// Gets the value of the current property
        /// </summary>
        /// <returns>Current property value</returns>
        public object CurrObjectVal()
        {

            // Reads the value of the property at the cursor through reflection; the same range
            // rule as GetObjectName applies.
            return Propertylist[m_Position].GetValue(this, null);
        }
        public object CurrObjectVal(string PropertyName)
        {
            object objVal = new object();

            // Matches the name case-insensitively by lowering both sides, so "year" finds a
            // property named Year.
            PropertyInfo impi = Propertylist.Where(p => p.Name.ToLower() == PropertyName.ToLower()).FirstOrDefault();
            if (impi != null)
            {
                objVal = impi.GetValue(this, null);
            }

            // When no property matches, a new plain object is returned rather than null.
            return objVal;
        }
        public virtual string GetTableName()
        {
            // The base has no table name; the Id, delete flag, master-id and master-column members
            // below likewise return 0, "" or do nothing unless a derived type overrides them.
            return "";
        }


        public virtual long GetId()
        {
            return 0;
        }
        public virtual int IsDeleteRow()
        {
            return 0;
        }
        public virtual string GetDelFlag()
        {
            return "";
        }

        public virtual void SetMasterId(long MasterID)
        {

        }

        public virtual void SetOtherValue(EntityBaseNew obj1)
        {

        }
        public virtual string GetMasterColumnName()
        {
            return "";
        }
    }

    /// <summary>
    /// This object is to used bind parent child eobject so that we donot need to go the database very frequently with less amount of data transfer
    /// </summary>
    [Serializable]
    [DataContract]
    public class EntityPChild : ICloneable
    {
        /// <summary>
        /// parent object
        /// </summary>
        public EntityBaseNew Parents { get; set; }
        /// <summary>
        /// child list
        /// </summary>
        public List<EntityBaseNew> Childs { get; set; }
        /// <summary>
        /// Groups one parent entity with its children, and holds a cursor over Childs through
        /// Position, InitPos and MoveNext. Childs starts as an empty list so that the cursor
        /// methods can read its Count; Position starts at 0, not -1.
        /// </summary>
        public EntityPChild()
        {
            Childs = new List<EntityBaseNew>();
        }
        /// <summary>
        /// This method is to achive clone function
        /// </summary>
        /// <returns></returns>
        #region ICloneable Members

        object ICloneable.Clone()
        {
            // MemberwiseClone is shallow, so the clone shares the same Parents object and the same
            // Childs list.
            return this.MemberwiseClone();
        }

        #endregion


        #region property
        /// <summary>
        /// position
        /// </summary>
        public int Position { get; set; }

        /// <summary>
        /// This method move the position to first
        /// </summary>
        /// <returns></returns>
        public bool InitPos()
        {
            // Returns false when there are no children; otherwise the cursor moves to the first
            // child.
            bool Status = true;
            if (this.Childs.Count == 0)
                Status = false;
            else
                this.Position = 0;

            return Status;
        }

        /// <summary>
        /// This method move the position to next
        /// </summary>
        /// <returns></returns>
        public bool MoveNext()
        {
            bool MoveStatus = true;
            // Increments before checking; with two children, MoveNext from 0 returns true at 1 and
            // then false at 2.
            this.Position = this.Position + 1;
            if (this.Position >= this.Childs.Count)
                MoveStatus = false;
            return MoveStatus;
        }

        /// <summary>
        /// This method is to check first item
        /// </summary>
        /// <returns></returns>
        public bool IsFirstItem()
        {
            bool bval = false;
            // Because Position starts at 0, this is already true before InitPos is called.
            if (this.Position == 0)
                bval = true;
            return bval;
        }
        /// <summary>
        /// This method is to check last item
        /// </summary>
        /// <returns></returns>
        public bool IsLastItem()
        {
            bool bval = false;
            // With two children, this is true at position 1; with no children it is never true.
            if (this.Position + 1 == this.Childs.Count)
                bval = true;
            return bval;
        }

        /// <summary>
        /// Convert list object data to binary
        /// </summary>
        /// <param name="arrList"></param>
        /// <returns></returns>
        public static byte[] GetListByte(List<EntityPChild> arrList)
        {

            // BinaryFormatter writes the whole object graph, so every type reachable from the list
            // must be serializable; the bytes pass through the compressing stream into the
            // MemoryStream.
            BinaryFormatter bin = new BinaryFormatter();
            System.IO.MemoryStream ms = new System.IO.MemoryStream();
            WebBinaryZipOutStream tmp = new WebBinaryZipOutStream(ms);
            object objList = arrList;
            bin.Serialize(tmp, objList);
            // Flush and Close push the remaining compressed bytes into ms before it is read;
            // MemoryStream.ToArray still works after the stream has been closed.
            tmp.Flush();
            tmp.Close();
            bin = null;

            return ms.ToArray();
        }

        /// <summary>
        /// Convert binary data to list object
        /// </summary>
        /// <param name="bData"></param>
        /// <returns></returns>
        public static List<EntityPChild> GetByteList(byte[] bData)
        {
            // Reverses GetListByte: bData is read through the decompressing stream and then
            // deserialised, so the input must come from GetListByte with the same entity types
            // available.
            BinaryFormatter bin = new BinaryFormatter();

            System.IO.MemoryStream ms = new System.IO.MemoryStream(bData);
            WebBinaryZipInStream tmp = new WebBinaryZipInStream(ms);
            object objList = bin.Deserialize(tmp);
            bin = null;
            // The cast throws InvalidCastException if the root object in the data is not a
            // List<EntityPChild>.
            return (List<EntityPChild>)objList;
        }
        #endregion
    }
}
