/*
 * Stages primary authorised signatory records and saves them to the remote connector in one
 * serialized call. The caller fills DataEntGST_PrimaryAuthorisedSignatory, moves it into ObjEPC
 * with the first Add method, and appends ObjEPC to lstEPC with the second. Insert comes after
 * these and uses the same connect, call and disconnect loop as the sibling classes.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using BrasatiaException;

namespace GSTBLL
{
    public class GST_PrimaryAuthorisedSignatory_BLL : bll_UtilFunction
    {
        private BrasatiaException.BrasatiaException log_webexception;
        private DialogResult log_DialogResult;
        /// <summary>
        /// Public, so code outside the class can reach the wrapper between the two Add steps.
        /// </summary>
        public EntityPChild ObjEPC = new EntityPChild();

        /// <summary>
        /// No member clears it, so each Insert serializes every wrapper added so far.
        /// </summary>
        private List<EntityPChild> lstEPC = new List<EntityPChild>();

        public GST_PrimaryAuthorisedSignatory DataEntGST_PrimaryAuthorisedSignatory = new GST_PrimaryAuthorisedSignatory();

        public GST_PrimaryAuthorisedSignatory_BLL()
        {
        }

        public void AddDataEntGST_PrimaryAuthorisedSignatory_ToObjEPC_Parent()
        {
            ObjEPC.SetDataObject(DataEntGST_PrimaryAuthorisedSignatory);
            // A fresh entity replaces the one just handed to ObjEPC.
            DataEntGST_PrimaryAuthorisedSignatory = new GST_PrimaryAuthorisedSignatory();
        }

        public void AddObjEPC_TolstEPC()
        {
            lstEPC.AddData(ObjEPC);
            // A new wrapper, so the next record is not set on the one already in lstEPC.
            ObjEPC = new EntityPChild();
        }

        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] data = lstEPC.Serialize();
                    remoteProxy = getPosSocket();
                    check = connector.SaveGST_PrimaryAuthorisedSignatory(remoteProxy, data, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
                    // Only Retry turns into OK and repeats the attempt; any other answer calls
                    // setCancelForceStartPoint.
                    log_DialogResult = fun_SoketConnection();
                    if (log_DialogResult == DialogResult.Retry)
                    {
                        log_DialogResult = DialogResult.OK;
                    }
                    else
                    {
                        setCancelForceStartPoint();
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult message = fun_showValidationMessage(ex, "GST_PrimaryAuthorisedSignatory_025");
                    // The loop exits after the message.
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);
            // False unless a SaveGST_PrimaryAuthorisedSignatory call returned.
            return check;
        }
    }
}
