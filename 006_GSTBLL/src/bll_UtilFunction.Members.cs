using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using GSTEntity;

namespace GSTBLL
{
    /// <summary>
    /// The members of the base class that the business classes call in the shapes of their helper
    /// families. Every family does the same three things around a call to the server: a prompt when the
    /// server cannot be reached (its answer decides whether the call is tried again), a way to give up
    /// (the application ends, as ExitApplication does), and an error message for any other failure.
    /// </summary>
    public partial class bll_UtilFunction
    {
        #region the server prompt, in each family's reading of its answer

        /// <summary>Yes tries the call again; No asks whether to close the application.</summary>
        public DialogResult ShowSocketErrorDialogBox()
        {
            return UtilityBLL.ShowMessageBox(_BLLConstants.cst_ServerNotReached, SrvConnTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }

        /// <summary>Yes gives up the call and goes on; No closes the application.</summary>
        public DialogResult ShowCloseApplicationDialogBox()
        {
            return UtilityBLL.ShowMessageBox(_BLLConstants.cst_GoOnWithoutServer, ExitTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }

        /// <summary>Yes gives up the call and goes on; No closes the application.</summary>
        public DialogResult ShowSocketErrorMessage()
        {
            return ShowCloseApplicationDialogBox();
        }

        /// <summary>The callers try again on Abort: it stands for the prompt's Retry.</summary>
        public DialogResult connSocketException()
        {
            return ShowMessageSrvConn() == DialogResult.Retry ? DialogResult.Abort : DialogResult.Cancel;
        }

        /// <summary>The callers try again on OK.</summary>
        public DialogResult ConnectionFailed()
        {
            return ShowMessageSrvConn() == DialogResult.Retry ? DialogResult.OK : DialogResult.Cancel;
        }

        public DialogResult CallServerConnection()
        {
            return ShowMessageSrvConn();
        }

        public DialogResult fun_SoketConnection()
        {
            return ShowMessageSrvConn();
        }

        public DialogResult ExceptionMessage(bll_UtilFunction bll)
        {
            return bll.ShowMessageSrvConn();
        }

        /// <summary>Cancel closes the application (Load_ExitApplicationDailog); OK tries again.</summary>
        public DialogResult Load_RetryDialog()
        {
            return ShowMessageSrvConn() == DialogResult.Retry ? DialogResult.Cancel : DialogResult.OK;
        }

        /// <summary>Before the call is tried again.</summary>
        public void CallServerSettings()
        {
            Trace.WriteLine(_BLLConstants.cst_Retrying);
        }

        #endregion

        #region giving up

        public void CloseApplication()
        {
            ExitApplication();
        }

        public void startChildProcess()
        {
            ExitApplication();
        }

        public void DisplayErrorMessage()
        {
            ShowMessageExit();
            ExitApplication();
        }

        public void setCancelForceStartPoint()
        {
            ExitApplication();
        }

        public void ExitApp()
        {
            ExitApplication();
        }

        public void Load_ExitApplicationDailog()
        {
            ExitApplication();
        }

        #endregion

        #region other failures

        /// <summary>Where a failure happened, for the error messages.</summary>
        public string TracingLocationName
        {
            get { return GetType().Name; }
        }

        public DialogResult ShowNormalDialogBox(System.Exception ex, string location)
        {
            return UtilityBLL.SetException(this, ex, location);
        }

        public DialogResult error(System.Exception ex, string message)
        {
            return UtilityBLL.SetException(this, ex, message);
        }

        public DialogResult ApplicationException(bll_UtilFunction bll, System.Exception ex, string location)
        {
            return UtilityBLL.SetException(bll, ex, location);
        }

        public DialogResult fun_showValidationMessage(System.Exception ex, string code)
        {
            return UtilityBLL.SetException(this, ex, code);
        }

        public DialogResult CustomMessageBox(string caption, string text, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return UtilityBLL.ShowMessageBox(text, caption, buttons, icon);
        }

        /// <summary>Logs the failure of an in-process data call (no message: the data classes report through their holder).</summary>
        public void WriteLogFile(System.Exception ex, string method)
        {
            BrasatiaException.BrasatiaException.getObject().CreateErrorLog(method + ": " + UtilityBLL.GetFormatedErrorMsg(ex));
        }

        #endregion

        #region the server object

        /// <summary>Makes the server's object: the remote facade once ActivateServer has registered it.</summary>
        protected internal RemoteFactory strConnFactory = new RemoteFactory();

        public GSTDALC.GetRemotClassObject Getdbobj()
        {
            return strConnFactory.Create();
        }

        public GSTDALC.GetRemotClassObject getPosSocket()
        {
            return strConnFactory.Create();
        }

        #endregion

        #region records (a master entity with its details) and their bytes

        public void Create_EntityPC(EntityPChild record, EntityBaseNew entity)
        {
            EntityPChild.AddEntityKey(record, entity);
        }

        public void AddEntityTo_ChildEntity(EntityPChild record, EntityBaseNew entity)
        {
            EntityPChild.AddEntityKey(record, entity);
        }

        /// <summary>The record that a detail entity joins.</summary>
        public EntityPChild CreateObjEPC(EntityPChild record)
        {
            return record;
        }

        public EntityBaseNew GetEntitySet_FromChildEntity(EntityPChild record)
        {
            return record.Parent;
        }

        public void AddtoLstEPC(List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }

        /// <summary>The records as the bytes the data layer reads.</summary>
        public byte[] CompressString(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }

        byte[] pendingBytes;
        bool pendingResult;
        BrasatiaException.BrasatiaException pendingException;

        /// <summary>Keeps the records' bytes for the insert that CallInsertXMLData sends.</summary>
        public void AddEntityBytes(List<EntityPChild> records, EntityBaseNew entity)
        {
            pendingBytes = EntityBytes.Serialize(records);
        }

        /// <summary>Sends the kept records to the server's party insert; the holder then gives the new row's id.</summary>
        public void CallInsertXMLData()
        {
            pendingException = new BrasatiaException.BrasatiaException();
            GSTDALC.GetRemotClassObject proxy = strConnFactory.Create();
            pendingResult = proxy.PartyMaster_DALC_InsertPartyMaster(pendingBytes, ref pendingException);
            Remote.Release(proxy);
        }

        /// <summary>The outcome of the last CallInsertXMLData.</summary>
        public bool CallXmlMethodToInsertData(bll_UtilFunction bll, out BrasatiaException.BrasatiaException webexception)
        {
            webexception = bll.pendingException ?? new BrasatiaException.BrasatiaException();
            return bll.pendingResult;
        }

        #endregion

        #region a delete's trace

        public string strComputerName;
        public string strIPAddress;

        public string GetComputerName()
        {
            return Environment.MachineName;
        }

        public string GetLocalMachineIP()
        {
            IPAddress address = Dns.GetHostAddresses(Dns.GetHostName()).FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork);
            return (address ?? IPAddress.Loopback).ToString();
        }

        /// <summary>Logs the entity that a delete sends.</summary>
        public void AddToLog(EntityBaseNew entity)
        {
            Trace.WriteLine(_BLLConstants.cst_Delete + " " + ((object)entity).GetType().Name + " " + entity.Id);
        }

        /// <summary>
        /// Nothing in the files says what these set before a challan is deleted; the delete sends what
        /// the record list holds.
        /// </summary>
        public void Activate() { }
        public void ActivateAlterNateMonth() { }
        public void ActivateIsRevisedReturn() { }

        #endregion

        /// <summary>The caption the report classes set for their report.</summary>
        internal string ReportCaption;

        /// <summary>Whether the local update is more than 0.01 ahead of the server's.</summary>
        public bool BackupDBDataExcessMoreThanPointZeroOne(bll_UtilFunction bll)
        {
            LocalUpdate_BLL update = bll as LocalUpdate_BLL;
            return update != null && update.Get_LocalUpdateVersion() - update.Get_ServerLocalUpdateVersion() > 0.01m;
        }
    }
}
