/*
 * Stages debit and credit note records in lstDbCrListR2A and sends them to the server, and reads
 * note lists and single notes back as DataSets. A caller fills the master and details entities, or
 * their _dup counterparts, and converts them into the working ObjEPC with the matching Add
 * methods. AddDebitCreditNoteRegisterRecord then lists the record. Insert and
 * UpdateGST2DrCrRegister serialize the whole list, while DeleteNoteById and the queries pass their
 * keys directly. Each remote call opens and closes a connection inside a retry loop driven by the
 * dialog answer stored in Option.
 */
using System;
using System.Collections.Generic;
using GSTEntity;
using BrasatiaException;

using System.Data;

namespace GSTBLL
{
    public class GSTR2_DebitCreditNoteRegister_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        /// <summary>
        /// Last dialog answer from connSocketException or error. Every catch branch assigns it
        /// before the loop test, so it only ever reflects the current call.
        /// </summary>
        System.Windows.Forms.DialogResult Option;
        /// <summary>
        /// Records waiting to be sent. Nothing here removes entries, so Insert and
        /// UpdateGST2DrCrRegister send every record listed since construction.
        /// </summary>
        private List<EntityPChild> lstDbCrListR2A;
        /// <summary>
        /// The regular and the _dup conversions all write into this one object, so every Add call
        /// made before AddDebitCreditNoteRegisterRecord ends up in a single listed record.
        /// </summary>
        private EntityPChild ObjEPC;
        public GST2_DbCrPurchaseRegister DataGST2_DbCrPurchaseMaster;        
        public GST2_DbCrPurchaseDetails DataGST2_DbCrPurchaseDetails;
        /// <summary>
        /// The _dup entities are replaced through their own DALC objects, but they share ObjEPC and
        /// the list with the regular entities.
        /// </summary>
        public GST2_DbCrPurchaseRegister_dup DataGST2_DbCrPurchaseRegister_dup;
        public GST2_DbCrPurchaseDetails_dup DataGST2_DbCrPurchaseDetails_dup;
        /// <summary>
        /// Every list and entity starts non-null, so the staging methods can be called immediately.
        /// </summary>
        public GSTR2_DebitCreditNoteRegister_BLL()
        {
            this.lstDbCrListR2A = new List<EntityPChild>();
            this.ObjEPC = new EntityPChild();
            this.DataGST2_DbCrPurchaseMaster = new GST2_DbCrPurchaseRegister();
            this.DataGST2_DbCrPurchaseDetails = new GST2_DbCrPurchaseDetails();
            this.DataGST2_DbCrPurchaseRegister_dup = new GST2_DbCrPurchaseRegister_dup();
            this.DataGST2_DbCrPurchaseDetails_dup = new GST2_DbCrPurchaseDetails_dup();
        }
        /// <summary>
        /// Converts the master entity into the parent part of ObjEPC, then replaces the field with
        /// what GetDataEntity returns, so the next note is filled into that object rather than the
        /// one just converted.
        /// </summary>
        public void AddGST_DebitCreditNoteRegisterMaster()
        {
            ObjClassConversion.ConvertToEntityPChild(ObjEPC, DataGST2_DbCrPurchaseMaster);
            DataGST2_DbCrPurchaseMaster = ObjGST2_DbCrPurchaseRegister_DALC.GetDataEntity();
        }
        /// <summary>
        /// Converts the details entity into the child that GetOBJChild takes from the current
        /// ObjEPC. It must run before AddDebitCreditNoteRegisterRecord, since that call swaps
        /// ObjEPC for a new object.
        /// </summary>
        public void AddGST_DebitCreditNoteDetails()
        {
            ObjClassConversion.ConvertToEntityPC(ObjClassConversion.GetOBJChild(ObjEPC), DataGST2_DbCrPurchaseDetails);

            DataGST2_DbCrPurchaseDetails = ObjGST2_DbCrPurchaseDetails_DALC.GetDataEntity();
        }
        public void AddDebitCreditNoteRegisterRecord()
        {
            // Listing comes before replacement; otherwise the new, unfilled object would be listed
            // and the filled one lost from reach.
            clsListAdd.AddToList(lstDbCrListR2A, ObjEPC);
            ObjEPC = ObjClassConversion.CreateObjEPC();
        }
        /// <summary>
        /// Targets the same parent part of ObjEPC as AddGST_DebitCreditNoteRegisterMaster, so
        /// calling both for one record sends both conversions to the same parent.
        /// </summary>
        public void AddGST_DebitCreditNoteRegister_dup()
        {
            ObjClassConversion.ConvertToEntityPChild(ObjEPC, DataGST2_DbCrPurchaseRegister_dup);
            DataGST2_DbCrPurchaseRegister_dup = ObjGST2_DbCrPurchaseRegister_dup_DALC.GetDataEntity();
        }
        /// <summary>
        /// Like AddGST_DebitCreditNoteDetails, it writes into the child of the current ObjEPC. The
        /// _dup details field is then replaced through its own DALC.
        /// </summary>
        public void AddGST_DebitCreditNoteDetails_dup()
        {
            ObjClassConversion.ConvertToEntityPC(ObjClassConversion.GetOBJChild(ObjEPC), DataGST2_DbCrPurchaseDetails_dup);

            DataGST2_DbCrPurchaseDetails_dup = ObjGST2_DbCrPurchaseDetails_dup_DALC.GetDataEntity();
        }
        /// <summary>
        /// Sends the whole staged list for insertion. It returns the DALC's result, or false when
        /// no attempt succeeds; webexception starts as a new object from createWeberrExc.
        /// </summary>
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool Insert = false;
            webexception = ObjClsCreateException.createWeberrExc();
            // Retry loop: break ends it after success. A socket error answered with Abort retries
            // without startChildProcess. Any other answer calls startChildProcess and retries only
            // on Retry. Other exceptions retry only when error returns Retry.
            do
            {
                try
                {
                    // Serialization runs before the connection is opened, so a failure here
                    // reaches the general catch with no connection open.
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstDbCrListR2A);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Insert = ObjGSTR2_DebitCreditNoteRegister_DALC.Insert(remoteProxy, Array, out webexception);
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
            return Insert;
        }
        /// <summary>
        /// Takes no filter keys; the DALC decides what is returned. On failure the caller gets the
        /// InitiateDatatable DataSet, and the ref value passed in is replaced at once.
        /// </summary>
        public DataSet GetData(ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetData(remoteProxy, out webexception);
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
        /// Returns the live list, not a copy, so any change a caller makes is included in the next
        /// Insert or update payload.
        /// </summary>
        public List<EntityPChild> getDbCrListR2A()
        {
            return lstDbCrListR2A;
        }

        /// <summary>
        /// Loads one note by the id passed as InvoiceId. If no attempt succeeds, the DataSet from
        /// InitiateDatatable is returned instead of null.
        /// </summary>
        public DataSet GetDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();

                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetDrCrData(remoteProxy, InvoiceId, out webexception);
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
        /// Same flow as Insert but calls the DALC update, so the list must already contain the
        /// edited records, staged through the Add methods.
        /// </summary>
        public bool UpdateGST2DrCrRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool Update = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    byte[] Array = clsBinarySerializer.SerializeToArray(lstDbCrListR2A);
                    remoteProxy = ObjConnectionString.OpenConnection();
                    Update = ObjGSTR2_DebitCreditNoteRegister_DALC.UpdateGST2DrCrRegister(remoteProxy, Array, out webexception);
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

        /// <summary>
        /// Passes AssesseeId, PremiseId, Fyear and MonthId through unchanged. On failure it returns
        /// the InitiateDatatable DataSet.
        /// </summary>
        public DataSet GetDrCrList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetDrCrList(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
            return ds;
        }

        /// <summary>
        /// Same as GetDrCrList without MonthId, so the DALC query is keyed on AssesseeId, PremiseId
        /// and Fyear only.
        /// </summary>
        public DataSet GetDrCrListYearly(double AssesseeId, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetDrCrListYearly(remoteProxy, AssesseeId, PremiseId, Fyear, out webexception);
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
            return ds;
        }

        /// <summary>
        /// Same keys and failure result as GetDrCrList, but calls the DALC's comparison query.
        /// </summary>
        public DataSet GetDrCrListForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();


                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetDrCrListForCompare(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
            return ds;
        }

        /// <summary>
        /// Unlike the other queries, webexception is an out parameter, so callers need not
        /// initialise it; in both forms it is overwritten before the first attempt.
        /// </summary>
        public DataSet GetDrCrData_dup(double AssesseeId, double PremiseId, int Fyear, int MonthId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();


                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetDrCrData_dup(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
            return ds;
        }

        /// <summary>
        /// Unlike the staged operations, this sends NoteId directly. Neither the list nor ObjEPC is
        /// read or changed, and false is returned when no attempt succeeds.
        /// </summary>
        public bool DeleteNoteById(long NoteId, out BrasatiaException.BrasatiaException webexception)
        {
            bool Delete = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {

                    remoteProxy = ObjConnectionString.OpenConnection();
                    Delete = ObjGSTR2_DebitCreditNoteRegister_DALC.DeleteNoteById(remoteProxy, NoteId, out webexception);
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
        /// Passes all seven keys to the DALC existence check. It returns false both for a negative
        /// answer and when no attempt succeeded.
        /// </summary>
        public bool IfNoteExist(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, string NoteType, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();
                    flag = ObjGSTR2_DebitCreditNoteRegister_DALC.IfNoteExist(remoteProxy, NoteId, NoteNo, PartyId, AssesseeId, PremiseId, NoteType, Fyear, out webexception);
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
        /// Passes AssesseeId, PremiseId, Fyear and MonthId to the DALC month query. If every
        /// attempt fails, it returns the DataSet from InitiateDatatable.
        /// </summary>
        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = ObjClsPublicDatatable.InitiateDatatable();
            webexception = ObjClsCreateException.createWeberrExc();
            do
            {
                try
                {
                    remoteProxy = ObjConnectionString.OpenConnection();


                    ds = ObjGSTR2_DebitCreditNoteRegister_DALC.GetCurrentMonthData(remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
            return ds;
        }

    }
}
