/*
 * Stages pending-master records and saves them to the remote connector in one serialized call. It
 * also reads stored masters by AssesseeId, PremiseId and fyear, and deletes one master by
 * MasterId. The caller fills DataGST_PendingMaster, calls AddGST_PendingMaster to put it in
 * objEPC, then calls AddPendingMasterRecord to append objEPC to listEPC. InsertPendingMaster comes
 * last. Each remote method runs the same connect, call and disconnect loop, which repeats only
 * while log_DialogResult is OK.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using BrasatiaException;

namespace GSTBLL
{
    public class GST_PendingMaster_BLL : bll_UtilFunction
    {
        private BrasatiaException.BrasatiaException log_webexception;
        /// <summary>
        /// Holds its value between calls, since it is a field and not a local. It starts as
        /// DialogResult.None, so the retry loops below exit by default. Once a Retry has set it to
        /// OK, it stays OK until another error changes it.
        /// </summary>
        private DialogResult log_DialogResult;

        /// <summary>
        /// Wrappers waiting for InsertPendingMaster. No member of this class empties it, so each
        /// insert serializes every record staged on this instance so far.
        /// </summary>
        private List<EntityPChild> listEPC = new List<EntityPChild>();
        private EntityPChild objEPC = new EntityPChild();

        /// <summary>
        /// Public so the caller can set its fields before AddGST_PendingMaster takes it.
        /// </summary>
        public GST_PendingMaster DataGST_PendingMaster = new GST_PendingMaster();

        public GST_PendingMaster_BLL()
        {

        }

        public void AddGST_PendingMaster()
        {
            objEPC.SetDataObject(DataGST_PendingMaster);
            // Replaced so that filling the next record does not edit the object just handed to
            // objEPC.
            DataGST_PendingMaster = new GST_PendingMaster();
        }

        public void AddPendingMasterRecord()
        {
            listEPC.AddData(objEPC);
            // A new wrapper is made so the next AddGST_PendingMaster call fills a separate one.
            objEPC = new EntityPChild();
        }

        public bool InsertPendingMaster(out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            // Set before the loop so the out parameter is assigned even if every attempt throws.
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    // The list is serialized on every pass, so a retry after a socket error sends
                    // the list as it stands at that moment.
                    byte[] data = listEPC.Serialize();
                    remoteProxy = getPosSocket();
                    check = connector.SaveGST_PendingMaster(remoteProxy
                        , data, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
                    // Only Retry leads to another attempt. Any other answer calls
                    // setCancelForceStartPoint, and the loop ends unless that answer was OK.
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
                    DialogResult message = fun_showValidationMessage(ex, "G1_Pending_Master_BLL_001");
                    // Shows the coded message, then leaves the loop.
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                // Success path: leaves the loop even if an earlier Retry left the field at OK.
                break;
            } while (log_DialogResult == DialogResult.OK);
            // False unless a connector call returned, for example after a socket error answered
            // with Cancel.
            return check;
        }

        public DataSet GetPendingMasterData(Double AssesseeId, Double PremiseId, int fyear, out BrasatiaException.BrasatiaException webexception)
        {
            // An empty DataSet is returned, not null, when no attempt succeeds.
            DataSet mydata = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_Assesse_PendingMaster(remoteProxy, AssesseeId, PremiseId, fyear, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "G1_Pending_Master_BLL_002");
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);

            return mydata;
        }
        /// <summary>
        /// Deletes by MasterId alone, while the detail class deletes by AssesseeId, PremiseId and
        /// fyear.
        /// </summary>
        public void DeletePendingMasterData(Double MasterId, out BrasatiaException.BrasatiaException webexception)
        {
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = getPosSocket();
                    connector.DeletePendingMaster(remoteProxy, MasterId, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "G1_Pending_Master_BLL_003");
                    log_DialogResult = DialogResult.None;
                    continue;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);
        }
    }
}
