/*
 * Builds GST_AdvanceTaxImp master and details entities into a queue of EntityPChild records and
 * sends that queue, compressed, to da_AdvanceTaxImp for insert, update or delete. Lookups go to
 * the same data layer and come back as DataSets. To build a record, set fields on
 * Data_AdvanceTaxMaster and call AddAdvanceTaxMaster, then set Data_AdvanceTaxDetails and call
 * AddAdvanceTaxDetails for each detail, then call AddAdvancetaxRecord to move the finished ObjEPC
 * into lstEPC. Every remote method opens a new Context on each attempt, closes it after the call
 * returns, and loops while the shared retDialog holds Yes after an error dialog.
 */
using GSTDALC;
using GSTEntity;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace GSTBLL
{
    using BrasatiaException = BrasatiaException.BrasatiaException;

    public class GST_AdvanceTaxImp_BLL : bll_UtilFunction
    {
        #region Declaration

        BrasatiaException webexception;

        /// <summary>
        /// Every retry loop in the class uses this field. Each catch branch overwrites it, and a
        /// successful pass leaves by break, so a value left from an earlier call cannot trigger an
        /// extra attempt.
        /// </summary>
        DialogResult retDialog;

        /// <summary>
        /// Private queue of finished records. In this class only AddAdvancetaxRecord adds to it,
        /// and the insert, update and Id-taking delete methods compress whatever it holds at that
        /// moment.
        /// </summary>
        List<EntityPChild> lstEPC;
        EntityPChild ObjEPC;
        /// <summary>
        /// Public so the caller can fill its fields. It becomes a fresh instance after each
        /// AddAdvanceTaxMaster, so its values must be set again for every record.
        /// </summary>
        public GST_AdvanceTaxImpMaster Data_AdvanceTaxMaster;
        public GST_AdvanceTaxImpDetails Data_AdvanceTaxDetails;
        #endregion
        #region Constructor
        public GST_AdvanceTaxImp_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            Data_AdvanceTaxMaster = new GST_AdvanceTaxImpMaster();
            Data_AdvanceTaxDetails = new GST_AdvanceTaxImpDetails();
        }
        #endregion

        #region Insert, Update, Delete
        public void AddAdvanceTaxMaster()
        {
            Create_EntityPC(ObjEPC, Data_AdvanceTaxMaster);
            // With a new instance here, the caller's next field writes land on a fresh object and
            // not on the one just given to Create_EntityPC.
            Data_AdvanceTaxMaster = new GST_AdvanceTaxImpMaster();
        }
        public void AddAdvanceTaxDetails()
        {
            // The details go onto whatever CreateObjEPC derives from the current ObjEPC, so they
            // belong to the record under construction. They must be added before
            // AddAdvancetaxRecord replaces ObjEPC.
            Create_EntityPC(CreateObjEPC(ObjEPC), Data_AdvanceTaxDetails);
            Data_AdvanceTaxDetails = new GST_AdvanceTaxImpDetails();
        }
        public void AddAdvancetaxRecord()
        {
            AddtoLstEPC(lstEPC, ObjEPC);
            // A new ObjEPC starts the next record, so a master or detail added after this point is
            // not part of the record just queued.
            ObjEPC = new EntityPChild();
        }

        public bool InsertAdvanceTaxRegister(out BrasatiaException webexception)
        {
            bool retValue = false;

            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // Compression sits inside the try, so each retry sends lstEPC as it is at that
                    // moment and a compression error also reaches the retry dialog.
                    byte[] gzipData = CompressString(lstEPC);
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxImp(remoteProxy).InsertRegisterData(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    // An OK answer is turned into Yes so the loop tries again. Any other answer
                    // shows the error message and keeps its value, which ends the loop unless that
                    // value is Yes.
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnInsertException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }
        /// <summary>
        /// Stamps the given Id on the master with DeleteRow 0 and logs it. The master is queued
        /// into lstEPC before the first attempt, and the compressed lstEPC is sent.
        /// </summary>
        public bool DeleteAdvanceTaxRegister(long Id, out BrasatiaException webexception)
        {
            bool retValue = false;
            webexception = new BrasatiaException();
            // Both fields must be set before AddAdvanceTaxMaster, which hands this object on and
            // then replaces the field with a blank instance.
            Data_AdvanceTaxMaster.Id = Id;
            Data_AdvanceTaxMaster.DeleteRow = (int)GSTUtility.DeletedRow.Delete;
            // AddToLog has to come before AddAdvanceTaxMaster for the same reason: after that call
            // the field holds an empty master without the Id.
            AddToLog(Data_AdvanceTaxMaster);
            AddAdvanceTaxMaster();
            // Because this sits outside the loop, a Yes to the error dialog resends the existing
            // payload and does not add a second delete entry.
            AddAdvancetaxRecord();

            do
            {
                try
                {
                    // The machine name and IP address are read again on every attempt, before the
                    // payload is compressed.
                    strComputerName = this.GetComputerName();
                    strIPAddress = this.GetLocalMachineIP();
                    // Anything lstEPC held before this call is compressed together with the delete
                    // entry.
                    byte[] gzipData = CompressString(lstEPC);
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxImp(remoteProxy).DeleteRegisterData(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }

        /// <summary>
        /// This overload sends neither a key nor a payload. What it removes is decided by the
        /// parameterless DeleteRegisterData in da_AdvanceTaxImp.
        /// </summary>
        public bool DeleteAdvanceTaxRegister(out BrasatiaException webexception)
        {
            bool retValue = false;
            webexception = new BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxImp(remoteProxy).DeleteRegisterData(out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }

        public DataSet GetInvoiceData(Int64 InvoiceId, ref BrasatiaException webexception)
        {
            DataSet dsResult = new DataSet();
            // The incoming ref value is discarded here, so callers only see this fresh object or
            // whatever GetInvoicedata writes through its out parameter.
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResult = new da_AdvanceTaxImp(remoteProxy).GetInvoicedata(InvoiceId, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    // The dialog answer is stored here. A Yes answer repeats the call.
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResult;
        }

        /// <summary>
        /// Only the key goes to the data layer. Unlike the Id overload of DeleteAdvanceTaxRegister,
        /// this method does not touch lstEPC, ObjEPC or AddToLog.
        /// </summary>
        public bool DeleteAdvanceTaxRegisterById(Int64 AdvanceId, out BrasatiaException webexception)
        {
            bool retValue = false;
            webexception = new BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxImp(remoteProxy).DeleteRegisterData(AdvanceId, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }

        public DataSet GetAdvanceList(double AssesseeId ,double PremiseId, int Fyear,int MonthId,ref BrasatiaException webexception)
        {
            // If the data-layer call never returns, because the user declines a retry, the caller
            // gets this empty DataSet and not null.
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxImp(remoteProxy).GetAdvanceList(AssesseeId,PremiseId,Fyear,MonthId,out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    // The dialog answer is stored here, as in GetInvoiceData.
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }

        /// <summary>
        /// Sends the same lstEPC that the Add methods fill. Insert and update differ only in which
        /// da_AdvanceTaxImp method receives the payload.
        /// </summary>
        public bool UpdateAdvanceTaxRegister(out BrasatiaException webexception)
        {
            bool retValue = false;

            webexception = new BrasatiaException();
            do
            {
                try
                {
                    byte[] gzipData = CompressString(lstEPC);
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxImp(remoteProxy).UpdateRegisterData(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnInsertSPException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }

        /// <summary>
        /// Takes the four filters of GetAdvanceList plus Id, and passes all five unchanged to
        /// GetAdvanceById.
        /// </summary>
        public DataSet GetAdvanceById(double AssesseeId, double PremiseId, int Fyear, int MonthId,double Id,ref BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxImp(remoteProxy).GetAdvanceById(AssesseeId, PremiseId, Fyear, MonthId,Id, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("utilMsg.MsgOnDeleteException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }

        public DataSet GetCurrentMonthData(double AssesseeId , double PremiseId , int Fyear , int MonthId ,ref BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxImp(remoteProxy).GetCurrentMonthData(AssesseeId, PremiseId,Fyear,MonthId, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("GetCurrentMonthData", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }
        /// <summary>
        /// Works like GetCurrentMonthData but without a month: only AssesseeId, PremiseId and Fyear
        /// are passed on.
        /// </summary>
        public DataSet GetCurrentYearData(double AssesseeId, double PremiseId, int Fyear , ref BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxImp(remoteProxy).GetCurrentYearData(AssesseeId, PremiseId, Fyear, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    retDialog = ConnectionFailed();
                    if (retDialog == DialogResult.OK)
                        retDialog = DialogResult.Yes;
                    else
                        DisplayErrorMessage();
                }
                catch (Exception ex)
                {
                    retDialog = CustomMessageBox("GetCurrentYearData", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }

        #endregion
    }
}
