/*
 * Stages sale-register records on the client and sends them to the server through DALC objects
 * inherited from bll_UtilFunction. A caller fills DataGSTR1A_SaleRegisterMaster and
 * DataGSTR1A_ItemwiseSaleRegister. The two Add…1A conversion methods turn them into the working
 * EntityPChild ObjEPC1A, and AddSaleRegisterRecord1A then moves that record into
 * lstSaleRegisterRecord1A. Insert, update and delete serialize the whole list to a byte array and
 * hand it to the DALC. Each remote call opens and closes a connection per attempt inside a
 * do-while retry loop, and the dialog answer stored in Option decides whether that loop repeats.
 */
using System;
using System.Collections.Generic;
using GSTEntity;
using GSTDALC;
using BrasatiaException;
using System.Data;

namespace GSTBLL
{
    public class GSTR1A_SaleRegisterMaster_BLL : bll_UtilFunction
    {
        /// <summary>
        /// Records waiting to be sent. Nothing in this class removes entries, so every insert,
        /// update or delete sends all records added since the instance was constructed.
        /// </summary>
        private List<EntityPChild> lstSaleRegisterRecord1A;
        /// <summary>
        /// The record currently being built. Both conversion methods write into it, and
        /// AddSaleRegisterRecord1A replaces it with a new object from CreateObjEPC once it has been
        /// listed.
        /// </summary>
        private EntityPChild ObjEPC1A;
        /// <summary>
        /// Public so callers can fill it before AddGST_SaleRegisterMaster1A. DeleteSaleRegister1A
        /// also calls DeleteRow and RetainRow on it.
        /// </summary>
        public GSTR1A_SaleRegisterMaster DataGSTR1A_SaleRegisterMaster;
        public GSTR1A_ItemwiseSaleRegister DataGSTR1A_ItemwiseSaleRegister;
        BrasatiaException.BrasatiaException webexception;
        /// <summary>
        /// Holds the last answer from connSocketException or error, and the retry loops repeat
        /// while it equals Retry. It is shared by every method of this instance, but each catch
        /// branch here assigns it before the loop test, so an answer from an earlier call never
        /// decides a later loop.
        /// </summary>
        System.Windows.Forms.DialogResult Option;


        /// <summary>
        /// Every list and entity starts non-null, so the Add methods and the getter can be called
        /// immediately after construction.
        /// </summary>
        public GSTR1A_SaleRegisterMaster_BLL()
        {
            this.lstSaleRegisterRecord1A = new List<EntityPChild>();
            this.ObjEPC1A = new EntityPChild();
            this.DataGSTR1A_SaleRegisterMaster = new GSTR1A_SaleRegisterMaster();
            this.DataGSTR1A_ItemwiseSaleRegister = new GSTR1A_ItemwiseSaleRegister();
        }
        /// <summary>
        /// Converts the master entity into the parent part of ObjEPC1A. It then replaces the field
        /// with whatever GetDataEntity returns, so the next record is filled into that object
        /// rather than the one just converted.
        /// </summary>
        public void AddGST_SaleRegisterMaster1A()
        {
            ObjClassConversion.ConvertToEntityPChild(ObjEPC1A, DataGSTR1A_SaleRegisterMaster);
            DataGSTR1A_SaleRegisterMaster = ObjGSTR1A_SaleRegisterMaster_DALC.GetDataEntity();
        }
        /// <summary>
        /// Converts the item entity into the child object that GetOBJChild takes from the current
        /// ObjEPC1A, then replaces the item field the same way as the master. It must run before
        /// AddSaleRegisterRecord1A, because after that ObjEPC1A is a different object.
        /// </summary>
        public void AddGST_ItemwiseSaleRegister1A()
        {
            ObjClassConversion.ConvertToEntityPC(ObjClassConversion.GetOBJChild(ObjEPC1A), DataGSTR1A_ItemwiseSaleRegister);
            DataGSTR1A_ItemwiseSaleRegister = ObjGSTR1A_ItemwiseSaleRegister_DALC.GetDataEntity();
        }
        public void AddSaleRegisterRecord1A()
        {
            // Listing happens first. Replacing ObjEPC1A afterwards keeps the listed record from
            // receiving the next record's conversions.
            clsListAdd.AddToList(lstSaleRegisterRecord1A, ObjEPC1A);
            ObjEPC1A = ObjClassConversion.CreateObjEPC();
        }
        /// <summary>
        /// Returns the list itself, not a copy, so any change a caller makes to it becomes part of
        /// the next serialized payload.
        /// </summary>
        public List<EntityPChild> getSaleRegisterRecord1A()
        {
            return lstSaleRegisterRecord1A;
        }
        /// <summary>
        /// Sends the staged list for insertion. It returns the DALC's boolean, or false if no
        /// attempt got through. webexception starts as a new object from createWeberrExc and is
        /// then set by the DALC call when that call is reached.
        /// </summary>
        public bool InsertSaleRegister1A(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ObjClsCreateException.createWeberrExc();
            // Retry loop: break leaves after a successful round trip. On a socket error, an Abort
            // answer is turned into Retry, so the loop runs again without startChildProcess. Any
            // other answer calls startChildProcess, and the loop repeats only if that answer was
            // Retry. Other exceptions repeat only when error returns Retry.
            do
            {
                try
                {
                    // The list is serialized before the connection is opened, so a serialization
                    // failure goes to the general catch without any connection having been opened.
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstSaleRegisterRecord1A);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    flag = ObjGSTR1A_SaleRegisterMaster_DALC.InsertSaleRegister1A(remoteProxy, Array, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Input Can Not Be Saved.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return flag;
        }
        /// <summary>
        /// Id is passed only to the master entity's DeleteRow; the server receives the serialized
        /// list, not the Id. Returns false when no attempt succeeds.
        /// </summary>
        public bool DeleteSaleRegister1A(long Id, out BrasatiaException.BrasatiaException webexception)
        {
            bool Delete = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    // DeleteRow, RetainRow and DeleteObjColumns run inside the try, so a Retry
                    // runs all three again for the same Id before the list is serialized again.
                    DataGSTR1A_SaleRegisterMaster.DeleteRow(Id);
                    DataGSTR1A_SaleRegisterMaster.RetainRow();
                    ObjClassConversion.DeleteObjColumns(this);
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstSaleRegisterRecord1A);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Delete = ObjGSTR1A_SaleRegisterMaster_DALC.DeleteSaleRegister1A(remoteProxy, Array, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Record Can Not Be Deleted.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return Delete;
        }
        /// <summary>
        /// Loads one invoice by InvoiceId. The ref value passed in is replaced at once. If no
        /// attempt succeeds, the caller gets the DataSet created by InitiateDatatable, not null.
        /// </summary>
        public DataSet GetInvoiceData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR1A_SaleRegisterMaster_DALC.GetInvoiceData1A(remoteProxy, InvoiceId, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Edit Failure.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return ds;
        }
        /// <summary>
        /// Asks the server whether InvoiceNo exists for InvoiceId. It returns false both for a
        /// negative answer and when no attempt succeeded.
        /// </summary>
        public bool IfInvoiceExist1A(long InvoiceId, string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    flag = ObjGSTR1A_SaleRegisterMaster_DALC.IfInvoiceExist1A(remoteProxy, InvoiceId, InvoiceNo, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Input Can Not Be Saved.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return flag;
        }
        /// <summary>
        /// Passes AssesseeId, PremiseId, Fyear and MonthId through unchanged to the DALC comparison
        /// query. On failure it returns the InitiateDatatable DataSet.
        /// </summary>
        public DataSet GST1A_GetInvoiceListForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR1A_SaleRegisterMaster_DALC.GST1A_GetInvoiceListForCompare(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Input Can Not Be Updated.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return ds;
        }
        /// <summary>
        /// Same flow as InsertSaleRegister1A but calls the DALC update, so the list must already
        /// hold the edited records, staged through the same Add methods.
        /// </summary>
        public bool UpdateSaleRegister1A(out BrasatiaException.BrasatiaException webexception)
        {
            bool Update = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstSaleRegisterRecord1A);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Update = ObjGSTR1A_SaleRegisterMaster_DALC.UpdateSaleRegister1A(remoteProxy, Array, out webexception);
                    ObjConnectionString.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    Option = connSocketException();
                    if (Option == System.Windows.Forms.DialogResult.Abort)
                    {
                        Option = System.Windows.Forms.DialogResult.Retry;
                    }
                    else
                    {
                        startChildProcess();
                    }
                }
                catch (Exception ex)
                {
                    Option = error(ex, "Input Can Not Be Saved.");
                }
            } while (Option == System.Windows.Forms.DialogResult.Retry);
            return Update;
        }
    }
}
