/*
 * Queues purchase debit and credit note records with their detail rows, sends them to a remote
 * data service for insert or update, and reads single notes and GSTR2A note lists back. Each
 * record gets a header as Parent through AddGST_DebitCreditNoteRegisterMaster and detail rows
 * through AddGST_DebitCreditNoteDetails, and AddDebitCreditNoteRegisterRecord then appends it to
 * Pchild. Insert and update serialize the whole of Pchild, while the delete call sends no records.
 * All remote calls share one loop: a SocketException shows a dialog and repeats on Retry, and any
 * other exception goes to ErrorHandler with a resource message.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Collections.Concurrent;
using System.Data;
using System.Net.Sockets;
using GSTDALC;
using System.Windows.Forms;
using GSTUtility;
using GSTEntity;
using App.SingletonHolders;


namespace GSTBLL
{
    public class GST_DbCrPurchaseRegister_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException brasatiaException;
        /// <summary>
        /// Holds the last connection error dialog answer; only Retry sends a call round its loop
        /// again.
        /// </summary>
        DialogResult dialog;
        /// <summary>
        /// Note records waiting to be sent. The list only grows, and both insert and update
        /// serialize all of it.
        /// </summary>
        List<EntityPChild> Pchild;
        EntityPChild child;
        /// <summary>
        /// Public staging objects; each Add method hands the current one over and replaces it with
        /// a new instance.
        /// </summary>
        public GST_DbCrPurchaseMaster DataGST_DbCrPurchaseMaster;
        public GST_DbCrPurchaseDetails DataGST_DbCrPurchaseDetails;

        public GST_DbCrPurchaseRegister_BLL()
        {
            Pchild = new List<EntityPChild>();
            child = new EntityPChild();
            DataGST_DbCrPurchaseMaster = new GST_DbCrPurchaseMaster();
            DataGST_DbCrPurchaseDetails = new GST_DbCrPurchaseDetails();

        }

        /// <summary>
        /// Makes the staged header the pending record's Parent and starts a new header. A second
        /// call before the record is closed replaces the first header.
        /// </summary>
        public void AddGST_DebitCreditNoteRegisterMaster()
        {
            child.Parent = DataGST_DbCrPurchaseMaster;
            DataGST_DbCrPurchaseMaster = new GST_DbCrPurchaseMaster();
        }

        /// <summary>
        /// Appends the staged detail to the pending record. For example, header M with rows R1, R2
        /// and R3 gives, after AddDebitCreditNoteRegisterRecord, one queued record with Parent M
        /// and three children.
        /// </summary>
        public void AddGST_DebitCreditNoteDetails()
        {
            child.Child.Add(DataGST_DbCrPurchaseDetails);
            DataGST_DbCrPurchaseDetails = new GST_DbCrPurchaseDetails();
        }

        /// <summary>
        /// Closes the pending record; detail rows added afterwards start the next record.
        /// </summary>
        public void AddDebitCreditNoteRegisterRecord()
        {
            Pchild.Add(child);
            child = new EntityPChild();
        }

        /// <summary>
        /// Returns false when no attempt assigns the remote result. Pchild is serialized inside the
        /// loop, so each retry sends the list as it stands.
        /// </summary>
        public bool InsertDbCrPurchaseRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    byte[] buffer = ObjectSerializer.Serialize(Pchild);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.CrDbPurchase_DALC_InsertCrDbNote(buffer, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    // Retry goes back to the top of the do-while(true) with no limit. Any other
                    // answer reloads the configuration and ends the call.
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6108));
                }
                break;
            } while (true);
            return flag;
        }

        /// <summary>
        /// Neither Pchild nor any id is passed; the remote call receives only webexception.
        /// </summary>
        public bool DeleteCreditDebitNoteRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.CrDbPurchase_DALC_DeleteCrDbNote(ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6175));
                }
                break;
            } while (true);

            return flag;
        }

        /// <summary>
        /// Reads one note by InvoiceId. webexception is ref and overwritten before the first
        /// attempt, and an empty DataSet comes back if no attempt assigns one.
        /// </summary>
        public DataSet GetPurchageDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    ds = remoteProxy.DALC_GetPurchaseDrCrData(InvoiceId, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(926));
                }
                break;
            } while (true);

            return ds;
        }

        /// <summary>
        /// Takes the same period keys as GetGSTR2ADbCrList but uses a different remote call. Both
        /// return an empty DataSet when no attempt assigns one.
        /// </summary>
        public DataSet GetGSTR2ADbCrListForApproval(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet Ds_DbCrList = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    Ds_DbCrList = remoteProxy.DALC_GetGSTR2ADrCrListForApproval(AssesseeId, PremiseId, Fyear, Monthid, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6246));
                }
                break;
            } while (true);

            return Ds_DbCrList;
        }

        /// <summary>
        /// The Monthid and Fyear values go to the remote call unchecked, so any int reaches it.
        /// </summary>
        public DataSet GetGSTR2ADbCrList(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet Ds_DbCrList = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    Ds_DbCrList = remoteProxy.DALC_GetGSTR2ADrCrList(AssesseeId, PremiseId, Fyear, Monthid, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6303));
                }
                break;
            } while (true);

            return Ds_DbCrList;
        }

        /// <summary>
        /// Same flow as InsertDbCrPurchaseRegister but against the update call, so the records to
        /// update must already be queued in Pchild.
        /// </summary>
        public bool UpdateDbCrPurchaseRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    byte[] buffer = ObjectSerializer.Serialize(Pchild);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.CrDbPurchase_DALC_UpdateCrDbNote(buffer, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6338));
                }
                break;
            } while (true);
            return flag;
        }

    }
}
