/*
 * Collects pending-detail records on the client, sends them to the remote connector as one
 * serialized batch, and reads or deletes stored details by AssesseeId, PremiseId and fyear. A
 * caller fills DataGST_PendingDetails, calls AddGST_PendingDetails to hand it to the current
 * wrapper, and calls AddPendingDetailsRecord to append that wrapper to listEPC. Only after that
 * should it call InsertPendingDetails. Each remote method opens a socket with getPosSocket, makes
 * one connector call and disconnects. The call sits in a loop that repeats only while the shared
 * field log_DialogResult is OK.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using BrasatiaException;

namespace GSTBLL
{
    public class GST_PendingDetails_BLL : bll_UtilFunction
    {
        private BrasatiaException.BrasatiaException log_webexception;
        private DialogResult log_DialogResult;

        /// <summary>
        /// Holds every wrapper staged by AddPendingDetailsRecord. No member of this class clears
        /// it, so a second insert on the same instance serializes the earlier records again.
        /// </summary>
        private List<EntityPChild> listEPC = new List<EntityPChild>();
        private EntityPChild objEPC = new EntityPChild();

        public GST_pendingdetail DataGST_PendingDetails = new GST_pendingdetail();

        public GST_PendingDetails_BLL()
        {

        }

        public void AddGST_PendingDetails()
        {
            objEPC.SetDataObject(DataGST_PendingDetails);
            // A new entity replaces the one just handed to objEPC, so the next record is filled on
            // a fresh object.
            DataGST_PendingDetails = new GST_pendingdetail();
        }

        public void AddPendingDetailsRecord()
        {
            // Must come after AddGST_PendingDetails; otherwise a wrapper that SetDataObject was
            // never called on is appended.
            listEPC.AddData(objEPC);
            objEPC = new EntityPChild();
        }

        public bool InsertPendingDetails(out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            // Assigned before the loop so the out parameter has a value even when no attempt
            // reaches the connector.
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] data = listEPC.Serialize();
                    remoteProxy = getPosSocket();
                    check = connector.SaveGST_PendingDetails(remoteProxy, data, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
                    // Retry is turned into OK so the while test runs another attempt. Any other
                    // answer calls setCancelForceStartPoint, and continue then jumps to the while
                    // test, which exits unless that answer was OK.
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_PendingDetails_Split_001");
                    // After the coded message, the field is reset so the loop does not repeat.
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                // Reached only when the connector call returned, so the loop ends whatever
                // log_DialogResult holds.
                break;
            } while (log_DialogResult == DialogResult.OK);
            // Example: a socket error, then Retry, then a successful call returns the connector's
            // answer. A socket error followed by any answer other than Retry or OK returns false.
            return check;
        }


        public DataSet GetPendingDetailsData(Double AssesseeId, Double PremiseId, int fyear, out BrasatiaException.BrasatiaException webexception)
        {
            // Starts as an empty DataSet, so the caller gets an empty set, not null, when no
            // attempt returns data.
            DataSet mydata = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_Assesse_PendingMasterDetails(remoteProxy, AssesseeId, PremiseId, fyear, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_PendingDetails_Split_002");
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);

            return mydata;
        }
        /// <summary>
        /// Returns nothing; failures show only through webexception or the message shown in the
        /// catch blocks.
        /// </summary>
        public void DeleteDetailsData(Double AssesseeId, Double PremiseId, int fyear, out BrasatiaException.BrasatiaException webexception)
        {
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = getPosSocket();
                    connector.DeletePendingMasterDetails(remoteProxy, AssesseeId, PremiseId, fyear, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_PendingDetails_Split_003");
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);
        }
    }
}
