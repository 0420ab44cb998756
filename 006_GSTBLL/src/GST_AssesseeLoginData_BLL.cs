/*
 * Sends GST_AssesseeLoginData entities to da_AssesseeLogin and reads a login record back. The
 * caller fills DataEntGST_AssesseeLoginData, calls
 * AddDataEntGST_AssesseeLoginData_ToObjEPC_Parent, then AddObjEPC_TolstEPC, and finally Insert,
 * which compresses lstEPC and sends it. Both remote calls retry through the shared retDialog while
 * the user answers Yes.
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

    public class GST_AssesseeLoginData_BLL : bll_UtilFunction
    {
        #region Declaration

        BrasatiaException webexception;

        DialogResult retDialog;
        /// <summary>
        /// Public, unlike lstEPC, so callers can reach the record under construction before it is
        /// queued.
        /// </summary>
        public EntityPChild ObjEPC;
        List<EntityPChild> lstEPC;

        public GST_AssesseeLoginData DataEntGST_AssesseeLoginData;

        #endregion
        #region Constructor
        public GST_AssesseeLoginData_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataEntGST_AssesseeLoginData = new GST_AssesseeLoginData();
        }
        #endregion

        #region Insert, Update, Delete

        public void AddDataEntGST_AssesseeLoginData_ToObjEPC_Parent()
        {
            Create_EntityPC(ObjEPC, DataEntGST_AssesseeLoginData);
            // The field is replaced so that the caller's next writes go to a new object and not to
            // the one just handed to Create_EntityPC.
            DataEntGST_AssesseeLoginData = new GST_AssesseeLoginData();
        }

        public void AddObjEPC_TolstEPC()
        {
            AddtoLstEPC(lstEPC, ObjEPC);
            // A new ObjEPC starts the next record, so later additions do not join the one just
            // queued.
            ObjEPC = new EntityPChild();
        }

        public bool Insert(out BrasatiaException webexception)
        {
            bool retValue = false;

            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // The list is compressed on every attempt, so a retry sends its current
                    // contents.
                    byte[] gzipData = CompressString(lstEPC);
                    remoteProxy = new Context();
                    retValue = new da_AssesseeLogin(remoteProxy).Insert(gzipData, out webexception);
                    context.CloseConnection(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException se)
                {
                    // An OK answer becomes Yes and the insert is tried again. Any other answer
                    // shows the error message and normally ends the loop.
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

        #endregion
        #region Select

        public DataSet GetAssessLoginData(out BrasatiaException webexception)
        {
            DataSet dsResults = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new Context();
                    // No key or filter is passed, so which record comes back is decided in
                    // Fetch_SingleRecord. On a declined retry the caller gets the empty DataSet
                    // created above.
                    dsResults = new da_AssesseeLogin(remoteProxy).Fetch_SingleRecord(out webexception);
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
                    retDialog = CustomMessageBox("utilMsg.MsgOnFillDatasetException", ex.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                }
            } while (retDialog == DialogResult.Yes);
            return dsResults;
        }
        #endregion
    }
}
