/*
 * Stages premise records for saving or updating on the remote connector, and wraps a set of remote
 * lookups and checks on premises, GSTINs and business verticals. AddDataToMasterList_Premise does
 * the staging in one step: the entity goes into objEPC, objEPC goes into listEPC, and both fields
 * are replaced. Insert and Update both serialize that same list. Every remote method opens a
 * socket, makes one connector call and disconnects inside a loop that repeats only while
 * log_DialogResult is OK. A general exception here shows a coded message and breaks out directly,
 * and the DataSet methods return null when no attempt returns.
 */
using GSTEntity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using BrasatiaException;

namespace GSTBLL
{
    public class GST_PremiseMaster_BLL : bll_UtilFunction
    {
        private BrasatiaException.BrasatiaException log_webexception;
        private DialogResult log_DialogResult;

        /// <summary>
        /// Both Insert and Update serialize this one list, so the method called next decides
        /// whether the staged premises go to SavePremiseMaster or UpdatePremise. No member of this
        /// class clears it.
        /// </summary>
        private List<GSTEntity.EntityPChild> listEPC = new List<GSTEntity.EntityPChild>();

        /// <summary>
        /// Public so the caller can fill it before AddDataToMasterList_Premise takes it.
        /// </summary>
        public GSTEntity.GST_PremiseMaster DataEnt_PremiseMaster = new GSTEntity.GST_PremiseMaster();

        /// <summary>
        /// The current wrapper; it is appended to listEPC in the same call that fills it.
        /// </summary>
        private GSTEntity.EntityPChild objEPC = new EntityPChild();

        public GST_PremiseMaster_BLL()
        {
        }

        /// <summary>
        /// Each call adds exactly one wrapper holding the current entity. The pending-detail
        /// classes split this into two methods instead.
        /// </summary>
        public void AddDataToMasterList_Premise()
        {
            objEPC.SetDataObject(DataEnt_PremiseMaster);
            listEPC.AddData(objEPC);

            // New objects for both fields, so the next premise is filled on a fresh entity and
            // wrapper rather than on the ones just added to listEPC.
            DataEnt_PremiseMaster = new GSTEntity.GST_PremiseMaster();
            objEPC = new EntityPChild();
        }

        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            do
            {
                // Created inside the loop, so each attempt starts with a new object; Update
                // creates one before the loop instead.
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    // Serialized inside the loop, so a retry sends listEPC as it stands at that
                    // attempt.
                    byte[] IasData = listEPC.Serialize();
                    remoteProxy = getPosSocket();
                    check = connector.SavePremiseMaster(remoteProxy, IasData, out webexception);
                    remoteProxy.PosDisconnect();
                }
                catch (System.Net.Sockets.SocketException)
                {
                    // fun_SoketConnection gives the user's answer. Retry becomes OK so another
                    // attempt runs. Any other answer calls setCancelForceStartPoint, and continue
                    // goes to the while test, which exits unless that answer was OK.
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
                    DialogResult message = fun_showValidationMessage(ex, "PremiseMaster_BLL_001");
                    // Leaves the loop whatever the field holds from an earlier Retry.
                    break;
                }
                // Reached only when the connector call returned; leaves the loop whatever
                // log_DialogResult holds from an earlier Retry.
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            // Example: a socket error answered with Retry and then a successful save returns
            // SavePremiseMaster's answer. A general exception returns false.
            return check;
        }

        /// <summary>
        /// Sends the same staged list as Insert, but to UpdatePremise.
        /// </summary>
        public bool Update(out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            // Created once before the loop, unlike Insert's per-attempt object; either way the out
            // parameter is assigned before any return.
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] IasData = listEPC.Serialize();
                    remoteProxy = getPosSocket();
                    check = connector.UpdatePremise(remoteProxy, IasData, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "PremiseMaster_BLL_002");
                    // Breaks straight out without touching log_DialogResult, so the field keeps
                    // any OK left by an earlier Retry.
                    break;
                }
                break;
            } while (log_DialogResult == DialogResult.OK);

            return check;
        }


        /// <summary>
        /// Overload with no filter that calls Get_Premise_Master_All; the other GetAllPremiseList
        /// narrows by AssesseeId.
        /// </summary>
        public DataSet GetAllPremiseList(out BrasatiaException.BrasatiaException webexception)
        {
            // Set only by a connector call that returns, so the caller gets null when every
            // attempt fails or the reconnect is cancelled.
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_Premise_Master_All(remoteProxy, out webexception);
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
                    // PremiseMaster_BLL_003 is also shown by the AssesseeId overload and by
                    // GetAssigedPremiseList, so the code alone does not tell which of them failed.
                    DialogResult message = fun_showValidationMessage(ex, "PremiseMaster_BLL_003");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }
        /// <summary>
        /// Same loop as the overload above, with AssesseeId passed to Get_Premise_Master_Ass; null
        /// on failure.
        /// </summary>
        public DataSet GetAllPremiseList(double AssesseeId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_Premise_Master_Ass(remoteProxy, AssesseeId, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "PremiseMaster_BLL_003");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }

        /// <summary>
        /// Fetches GST data for one premise id through Get_GSTData_PremiseMaster.
        /// </summary>
        public DataSet GetDataGST_ByPremiseMasterId(double prmId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_GSTData_PremiseMaster(remoteProxy, prmId, out webexception);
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
                    // GST_BLL_025 is shared with GetPremiseDataByGSTIN and
                    // GetPremiseDataByGSTINForAPI.
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_025");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);

            return mydata;
        }

        /// <summary>
        /// A false result can come from the connector or from an attempt that never returned; only
        /// webexception and the shown message tell the two apart.
        /// </summary>
        public bool IsValidGstin(double AssesseeId, string GSTIN, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    // IsGstinExist's answer is returned unchanged as this method's result.
                    check = connector.IsGstinExist(remoteProxy, AssesseeId, GSTIN, PremiseId, out webexception);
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
                    // GST_BLL_022 is also the code shown by IsGstinBlankMoreThenOne.
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_022");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return check;
        }
        /// <summary>
        /// Returns the connector's answer for this AssesseeId and StateCode unchanged, or false
        /// when no attempt returns.
        /// </summary>
        public bool IsGstinBlankMoreThenOne(double AssesseeId, string StateCode, out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    check = connector.IsGstinBlankMoreThenOne(remoteProxy, AssesseeId, StateCode, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_022");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return check;
        }

        /// <summary>
        /// Takes the user id as a long, while the other lookups take double ids; null when no
        /// attempt returns.
        /// </summary>
        public DataSet GetAssigedPremiseList(long UserId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.Get_Premise_Master_Ass_Login(remoteProxy, UserId, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "PremiseMaster_BLL_003");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }
        /// <summary>
        /// Looks premises up by GSTIN through the connector; null when no attempt returns.
        /// </summary>
        public DataSet GetPremiseDataByGSTIN(string GSTIN, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.GetPremiseDataByGSTIN(remoteProxy, GSTIN, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_025");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }

        /// <summary>
        /// BusVirticalCode is passed to the connector as given; the result is null when no attempt
        /// returns.
        /// </summary>
        public DataSet GetPremiseDataByBusVirticalCode(string BusVirticalCode, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.GetPremiseDataByBusVirticalCode(remoteProxy, BusVirticalCode, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_010");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }

        /// <summary>
        /// res is passed by reference to IsBusinessVerticalExist on every attempt, so any value the
        /// connector writes there reaches the caller along with the bool.
        /// </summary>
        public bool IsBusinessVerticalUsed(Int64 BusinessVerticalId, out BrasatiaException.BrasatiaException webexception, ref string res)
        {
            bool check = false;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    check = connector.IsBusinessVerticalExist(remoteProxy, BusinessVerticalId, out webexception, ref res);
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
                    // GST_BLL_026 is also the code shown by UpdateDelFlag.
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_026");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return check;
        }

        /// <summary>
        /// DelFlag goes to Update_BusinessVertical_Delflag without any check here; the result is
        /// the connector's answer, or false if no attempt returns.
        /// </summary>
        public bool UpdateDelFlag(Int64 BusinessVerticalId, int DelFlag, out BrasatiaException.BrasatiaException webexception)
        {
            bool check = false;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    check = connector.Update_BusinessVertical_Delflag(remoteProxy, BusinessVerticalId, DelFlag, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_026");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return check;
        }

        /// <summary>
        /// For API
        /// </summary>
        public DataSet GetPremiseDataByGSTINForAPI(string GSTIN, out BrasatiaException.BrasatiaException webexception)
        {
            // Same pattern as GetPremiseDataByGSTIN but calls the connector's ForAPI method; both
            // show GST_BLL_025 on a general error.
            DataSet mydata = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    remoteProxy = getPosSocket();
                    mydata = connector.GetPremiseDataByGSTINForAPI(remoteProxy, GSTIN, out webexception);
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
                    DialogResult message = fun_showValidationMessage(ex, "GST_BLL_025");
                    break;
                }
                break;
            }
            while (log_DialogResult == DialogResult.OK);
            return mydata;
        }
    }
}
