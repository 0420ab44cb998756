/*
 * Fills GST_AdvanceTaxMasterR2 and GST_AdvanceTaxDetailsR2 objects, packs them into EntityPChild
 * records held in lstEPC, and sends the compressed list to da_AdvanceTaxR2 for insert or update.
 * Deletes and lookups pass their key or filters straight through. Each remote method creates a new
 * Context on every attempt, closes it once the call returns, and wraps the call in a loop that
 * repeats while the error dialog answer in retDialog is Yes. No method here puts a delete entry
 * into lstEPC or writes to the log.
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

    /// <summary>
    /// Same build-and-send flow as GST_AdvanceTaxImp_BLL, but on the R2 entity types and talking to
    /// da_AdvanceTaxR2. Call order: master, details, then AddAdvancetaxRecord per record.
    /// </summary>
    public class GST_AdvanceTaxR2_BLL : bll_UtilFunction
    {
        #region Declaration

        BrasatiaException webexception;

        /// <summary>
        /// All retry loops share this field. Every catch branch overwrites it, and a successful
        /// pass exits by break, so a stale Yes from an earlier call does not cause another attempt.
        /// </summary>
        DialogResult retDialog;

        /// <summary>
        /// In this class only AddAdvancetaxRecord adds to this list. Both InsertAdvanceTaxRegister
        /// and UpdateAdvanceTaxRegister compress whatever it holds when they run.
        /// </summary>
        List<EntityPChild> lstEPC;
        EntityPChild ObjEPC;
        /// <summary>
        /// Public so the caller can set fields. It is a new instance after every
        /// AddAdvanceTaxMaster, so values are not carried over to the next record.
        /// </summary>
        public GST_AdvanceTaxMasterR2 Data_AdvanceTaxMaster;
        public GST_AdvanceTaxDetailsR2 Data_AdvanceTaxDetails;
        #endregion
        #region Constructor
        public GST_AdvanceTaxR2_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            Data_AdvanceTaxMaster = new GST_AdvanceTaxMasterR2();
            Data_AdvanceTaxDetails = new GST_AdvanceTaxDetailsR2();
        }
        #endregion

        #region Insert, Update, Delete
        public void AddAdvanceTaxMaster()
        {
            Create_EntityPC(ObjEPC, Data_AdvanceTaxMaster);
            // The field is replaced so that later writes go to a new object and not to the one
            // just passed to Create_EntityPC.
            Data_AdvanceTaxMaster = new GST_AdvanceTaxMasterR2();
        }
        public void AddAdvanceTaxDetails()
        {
            // The details attach to what CreateObjEPC derives from the current ObjEPC. If they are
            // added after AddAdvancetaxRecord, they belong to the next record instead.
            Create_EntityPC(CreateObjEPC(ObjEPC), Data_AdvanceTaxDetails);
            Data_AdvanceTaxDetails = new GST_AdvanceTaxDetailsR2();
        }
        public void AddAdvancetaxRecord()
        {
            AddtoLstEPC(lstEPC, ObjEPC);
            // A fresh ObjEPC means the next master and details start a separate record.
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
                    // Compression happens inside the try on each attempt. A retry therefore sends
                    // lstEPC as it then stands, and a compression failure also leads to the
                    // dialog.
                    byte[] gzipData = CompressString(lstEPC);
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxR2(remoteProxy).InsertRegisterData(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    // An OK answer becomes Yes so the call is tried again. Any other answer shows
                    // the error message and keeps its value, so the loop stops unless that value
                    // is Yes.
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
        /// No key and no payload are sent. Which rows go is decided by da_AdvanceTaxR2.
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
                    retValue = new da_AdvanceTaxR2(remoteProxy).DeleteRegisterData(out webexception);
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
            // Whatever the caller passed by ref is replaced here, before the data layer is
            // reached.
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResult = new da_AdvanceTaxR2(remoteProxy).GetInvoicedata(InvoiceId, out webexception);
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
                    retDialog = CustomMessageBox("GetInvoiceData", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResult;
        }
        /// <summary>
        /// Sends the same queued lstEPC as InsertAdvanceTaxRegister. Only the da_AdvanceTaxR2
        /// method that receives the payload differs.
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
                    retValue = new da_AdvanceTaxR2(remoteProxy).UpdateRegisterData(gzipData, out webexception);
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

        public DataSet GetAdvancelist(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException webexception)
        {
            // The four filters are passed unchanged. If the user declines a retry before
            // GetAdvanceList returns, this empty DataSet is what the caller gets.
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxR2(remoteProxy).GetAdvanceList(AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
                    retDialog = CustomMessageBox("GetAdvanceList", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }
        /// <summary>
        /// Only the key is sent. lstEPC and ObjEPC are left as they are, so records queued for
        /// insert or update remain in place.
        /// </summary>
        public bool DeleteAdvanceTaxR2ById(Int64 Id, out BrasatiaException webexception)
        {
            bool retValue = false;
            webexception = new BrasatiaException();

            do
            {
                try
                {
                    remoteProxy = new Context();
                    retValue = new da_AdvanceTaxR2(remoteProxy).DeleteRegisterData(Id, out webexception);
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
                    retDialog = CustomMessageBox("DeleteAdvanceTaxR2ById", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return retValue;
        }
        /// <summary>
        /// All four filters go to da_AdvanceTaxR2 unchanged, and the incoming ref value is
        /// overwritten before the call.
        /// </summary>
        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxR2(remoteProxy).GetCurrentMonthData(AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
        /// The same lookup without a month: only AssesseeId, PremiseId and Fyear are passed on.
        /// </summary>
        public DataSet GetCurrentYearData(double AssesseeId, double PremiseId, int Fyear, ref BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    dsResults = new da_AdvanceTaxR2(remoteProxy).GetCurrentYearData(AssesseeId, PremiseId, Fyear, out webexception);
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
