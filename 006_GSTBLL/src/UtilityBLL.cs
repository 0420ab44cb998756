using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using GSTEntity;

namespace GSTBLL
{
    /// <summary>The shared steps of the business classes: message boxes, exit, errors, the data sets they start from.</summary>
    public static class UtilityBLL
    {
        public static DialogResult ShowMessageBox(string message, string title, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(message, title, buttons, icon);
        }

        /// <summary>Closes the open forms.</summary>
        public static void DisposeForm()
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                form.Close();
        }

        public static void ExitApplication()
        {
            Application.Exit();
            Environment.Exit(0);
        }

        public static string GetFormatedErrorMsg(Exception ex)
        {
            return ex.GetType().Name + ": " + ex.Message;
        }

        public static void ReleaseComObject(object remoteObject)
        {
            Remote.Release(remoteObject);
        }

        /// <summary>The result a read returns when its call fails: none.</summary>
        public static DataSet SetDataSetAsNull()
        {
            return null;
        }

        /// <summary>Logs a failure and shows it to the user.</summary>
        public static DialogResult SetException(bll_UtilFunction bll, Exception ex, string message)
        {
            BrasatiaException.BrasatiaException.getObject().CreateErrorLog(message + " " + GetFormatedErrorMsg(ex));
            return bll.ShowMessageError(ex, message);
        }
    }

    /// <summary>The business layer's messages.</summary>
    public static class _BLLConstants
    {
        public const string cst_AppSetting = "The server can not be reached.";
        public const string cst_AppClosing = "The application will close.";
        public const string cst_Warning = "Warning";
        public const string cst_ServerNotReached = "The server can not be reached. Try again?";
        public const string cst_GoOnWithoutServer = "Go on without the server? No closes the application.";
        public const string cst_Retrying = "Trying the server again.";
        public const string cst_ErrRegisterChennell = "Error registering the channel: ";
        public const string cst_ErrActivatingServer = "Error activating the server: ";
        public const string cst_ErrConnectingToServer = "Error connecting to the server: ";
        public const string cst_ErrGettingServerPath = "Error getting the server path: ";
        public const string cst_ErrValidGettingValidClient = "Error checking the client: ";
        public const string cst_ErrAddiClient = "Error adding the client: ";
        public const string cst_ErrRemovingClinet = "Error removing the client: ";
        public const string cst_ErrClinetList = "Error getting the client list: ";
        public const string cst_ErrSettingDBType = "Error setting the database type: ";
        public const string cst_ErrSettingMasterLavel = "Error setting the party master type and level: ";
        public const string cst_ErrGetComputation = "Error getting the computation.";
        public const string cst_ErrGetInvoiceData = "Error getting the invoice.";
        public const string csb_GetDCN = "Error getting the debit or credit note.";
        public const string cst_GetGSTR1Data = "Error getting the GSTR-1 data.";
        public const string cst_GetGSTR2Data = "Error getting the GSTR-2 data.";
        public const string cst_GetInvalidData = "Error getting the invalid entries.";
        public const string Err_GetDistinctMonthYear_BLL = "Error getting the business units.";
        public const string cst_AddGSTR1A_DebitCreditNoteDetails = "Error saving the GSTR-1A debit or credit note.";
        public const string cst_Delete = "Delete";
        public const string cst_GetDrCrData1A = "Error getting the GSTR-1A debit or credit note.";
        public const string cst_ErrAssDegnExist = "Error checking the assessee.";
    }

    /// <summary>The record list's steps (UtilityBLL family).</summary>
    public static class ListManipulation<T> where T : EntityPChild
    {
        public static void Add(List<T> records, T record)
        {
            records.Add(record);
        }

        public static byte[] EntityToByte(List<T> records)
        {
            return EntityBytes.Serialize(records);
        }
    }

    /// <summary>Makes the entity the master of the record.</summary>
    public static class AssocEntityPChildDETAILPMaster<TRecord, TEntity> where TRecord : EntityPChild where TEntity : EntityBaseNew
    {
        public static void Add(TRecord record, TEntity master)
        {
            record.Parent = master;
        }
    }

    /// <summary>Adds the entity to the record's details.</summary>
    public static class AssocEntityPChildDETAILPChild<TRecord, TEntity> where TRecord : EntityPChild where TEntity : EntityBaseNew
    {
        public static void Add(TRecord record, TEntity detail)
        {
            record.Child.Add(detail);
        }
    }

    /// <summary>The bytes of a record list, as the data layer's PSDatasetEntity reads them: its masters, serialized.</summary>
    internal static class EntityBytes
    {
        internal static byte[] Serialize(IEnumerable<EntityPChild> records)
        {
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, EntityPChild.ToMasters(records));
                return stream.ToArray();
            }
        }
    }

    /// <summary>The server's object and its release, for every helper family.</summary>
    internal static class Remote
    {
        /// <summary>The facade: a proxy of the server's object once ActivateServer registered it, else a local one.</summary>
        internal static GSTDALC.GetRemotClassObject Open()
        {
            return new GSTDALC.GetRemotClassObject();
        }

        internal delegate T FacadeCall<T>(ref BrasatiaException.BrasatiaException ex);

        /// <summary>A call on the facade with a fresh holder, which the caller gets back.</summary>
        internal static T Call<T>(out BrasatiaException.BrasatiaException ex, FacadeCall<T> call)
        {
            ex = new BrasatiaException.BrasatiaException();
            return call(ref ex);
        }

        /// <summary>The same, for a caller that holds the holder as its base type (WebtelException).</summary>
        internal static T Call<T>(out WebtelException.WebtelException webexception, FacadeCall<T> call)
        {
            BrasatiaException.BrasatiaException ex;
            T result = Call(out ex, call);
            webexception = ex;
            return result;
        }

        /// <summary>Lets go of the object: a proxy holds nothing on the client, a COM object is released.</summary>
        internal static void Release(object remoteObject)
        {
            if (remoteObject != null && Marshal.IsComObject(remoteObject))
                Marshal.ReleaseComObject(remoteObject);
        }
    }

    /// <summary>
    /// The families' calls that let go of the server's object once a call is done (Util's ExitApplication,
    /// getPosSocket's PosDisconnect, CallGSTN's CloseChannelGSTN): a step on the client, not a call to the
    /// server.
    /// </summary>
    public static class RemoteRelease
    {
        public static void ExitApplication(this GSTDALC.GetRemotClassObject remoteObject, ref GSTDALC.GetRemotClassObject reference)
        {
            Remote.Release(reference);
            reference = null;
        }

        public static void PosDisconnect(this GSTDALC.GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }

        public static void CloseChannelGSTN(this GSTDALC.GetRemotClassObject remoteObject, GSTDALC.GetRemotClassObject channel)
        {
            Remote.Release(channel);
        }
    }

    /// <summary>Makes the server's object (strConnFactory).</summary>
    public class RemoteFactory
    {
        public GSTDALC.GetRemotClassObject Create()
        {
            return Remote.Open();
        }
    }
}
