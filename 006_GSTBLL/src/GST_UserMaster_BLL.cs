/*
 * Builds a user record with its GSTIN and form assignments and sends it to the remote proxy; it
 * also reads login and assignment data and checks user names. The nesting is built from the inside
 * out. A form assignment goes into the Child list of the GSTIN assignment, that GSTIN assignment
 * into the Child list of the user, the user into ObjEPC, and ObjEPC into the private list that
 * Insert or InsertUserMaster serialize. Each step replaces the object it just attached with a new
 * one, so the steps must run in that order for every record. Remote calls use a loop that repeats
 * only while UtilFun.HandlingSocketException answers Retry.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Net.Sockets;
using System.Data;
using BrasatiaException;
using GSTUtility;
using GSTDALC;
using GSTEntity;
using System.Windows.Forms;

namespace GSTBLL
{
    public class GST_UserMaster_BLL : bll_UtilFunction 
    {
        private BrasatiaException.BrasatiaException brasatiaException;
        private DialogResult m_DialogResult;
        /// <summary>
        /// Nothing in this class clears the list, so a second insert on the same instance sends the
        /// earlier users again.
        /// </summary>
        private List<EntityPChild> lstEPC;

        /// <summary>
        /// Private here, so callers reach it only through AddGST_UserMasterMaster and
        /// AddUserMasterRecord.
        /// </summary>
        private EntityPChild ObjEPC;
        public GST_UserMaster DataGST_UserMaster;
        public GST_AssignGSTIN_ToUser DataEnt_AssignGSTIN_ToUser;
        public GST_AssignForm_ToUser DataEnt_AssignForm_ToUser;

        public GST_UserMaster_BLL()
            : base()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataGST_UserMaster = new GST_UserMaster();
            DataEnt_AssignGSTIN_ToUser = new GST_AssignGSTIN_ToUser();
            DataEnt_AssignForm_ToUser = new GST_AssignForm_ToUser();
        }

        /// <summary>
        /// Call this after every GSTIN assignment is attached to DataGST_UserMaster. The field is
        /// replaced right after the hand-off, so anything attached later goes to a new, unqueued
        /// user.
        /// </summary>
        public void AddGST_UserMasterMaster()
        {
            GSTOperation.SetDataInEPCNew_Insert_Update(ObjEPC, DataGST_UserMaster);
            DataGST_UserMaster = new GST_UserMaster();
        }

        /// <summary>
        /// Queues the holder and starts a new one; it must follow AddGST_UserMasterMaster for the
        /// same record.
        /// </summary>
        public void AddUserMasterRecord()
        {
            lstEPC.AddEPCToList(ObjEPC);
            ObjEPC = new EntityPChild();
        }

        /// <summary>
        /// Sends the queued list through the proxy's InsertUserMaster call. It returns false on
        /// cancel, on an answer other than Retry, or after a logged exception.
        /// </summary>
        public bool InsertUserMaster(out BrasatiaException.BrasatiaException webexception)
        {
            bool returnvalue = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] eArr = UtilFun.ObjectToByteArray(lstEPC);
                    remoteProxy = new clsCommon();
                    returnvalue = remoteProxy.GST_UserMaster_DALC_InsertUserMaster(eArr, ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    break;
                }
                catch (SocketException ex)
                {
                    m_DialogResult = UtilFun.HandlingSocketException(this);
                    if (m_DialogResult == DialogResult.Cancel)
                    {
                        m_DialogResult = DialogResult.OK;
                        break;
                    }
                    else
                        UtilFun.Wait(this);
                }
                catch (Exception ex)
                {
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "InsertUserMaster");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return returnvalue;
        }

        /// <summary>
        /// Takes no filters. On cancel or error it returns the empty DataSet made at the start.
        /// </summary>
        public DataSet GetLoginDataData(out BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsresult = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    dsresult = remoteProxy.DALC_GetLoginMasterData(ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    break;
                }
                catch (SocketException ex)
                {
                    m_DialogResult = UtilFun.HandlingSocketException(this);
                    if (m_DialogResult == DialogResult.Cancel)
                    {
                        m_DialogResult = DialogResult.OK;
                        break;
                    }
                    else
                        UtilFun.Wait(this);
                }
                catch (Exception ex)
                {
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetLoginDataData");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return dsresult;
        }

        /// <summary>
        /// UserName goes through RemoveQuote before it is sent. False also comes back when the call
        /// is cancelled or fails, so false alone does not show the name is free.
        /// </summary>
        public bool IsExistUserName(string UserName, out BrasatiaException.BrasatiaException webexception)
        {
            bool returnvalue = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    returnvalue = remoteProxy.GST_UserMaster_DALC_IsExistUserName(UserName.RemoveQuote(), ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    break;
                }
                catch (SocketException ex)
                {
                    m_DialogResult = UtilFun.HandlingSocketException(this);
                    if (m_DialogResult == DialogResult.Cancel)
                    {
                        m_DialogResult = DialogResult.OK;
                        break;
                    }
                    else
                        UtilFun.Wait(this);
                }
                catch (Exception ex)
                {
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "IsExistUserName");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return returnvalue;
        }

        /// <summary>
        /// Attaches the current form assignment to the current GSTIN assignment. Run it for each
        /// form before AddDataToUserMaster_AssignGSTIN, because that method replaces the GSTIN
        /// object and later forms would land on the new one.
        /// </summary>
        public void AddDataToAssignGSTIN_AssignForm()
        {
            ((EntityBaseNew)DataEnt_AssignGSTIN_ToUser).Child.Add(DataEnt_AssignForm_ToUser);
            DataEnt_AssignForm_ToUser = new GST_AssignForm_ToUser();
        }

        /// <summary>
        /// The cast to EntityBaseNew exposes the Child list. The GSTIN assignment, with its forms,
        /// joins the user, and a fresh GSTIN assignment takes its place.
        /// </summary>
        public void AddDataToUserMaster_AssignGSTIN()
        {
            ((EntityBaseNew)DataGST_UserMaster).Child.Add(DataEnt_AssignGSTIN_ToUser);
            DataEnt_AssignGSTIN_ToUser = new GST_AssignGSTIN_ToUser();
        }

        /// <summary>
        /// Serializes the same queued list as InsertUserMaster but sends it to a different proxy
        /// method, with the same false result on cancel or error.
        /// </summary>
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool returnvalue = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] eArr = UtilFun.ObjectToByteArray(lstEPC);
                    remoteProxy = new clsCommon();
                    returnvalue = remoteProxy.GST_UserMaster_DALC_Insert(eArr, ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    break;
                }
                catch (SocketException ex)
                {
                    m_DialogResult = UtilFun.HandlingSocketException(this);
                    if (m_DialogResult == DialogResult.Cancel)
                    {
                        m_DialogResult = DialogResult.OK;
                        break;
                    }
                    else
                        UtilFun.Wait(this);
                }
                catch (Exception ex)
                {
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "InsertUserMaster");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return returnvalue;
        }

        /// <summary>
        /// A UserId of 0 selects the proxy overload without an id; any other value, negatives
        /// included, is passed through. Unlike the other read methods, dsresult starts as null, so
        /// a cancel or error returns null and callers must check for it.
        /// </summary>
        public DataSet GetAssignedDataByUserId(long UserId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsresult = null;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    if (UserId != 0)
                        dsresult = remoteProxy.GST_UserMaster_DALC_GetAssignedData(UserId, ref webexception);
                    else
                        dsresult = remoteProxy.GST_UserMaster_DALC_GetAssignedData(ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    break;
                }
                catch (SocketException ex)
                {
                    m_DialogResult = UtilFun.HandlingSocketException(this);
                    if (m_DialogResult == DialogResult.Cancel)
                    {
                        m_DialogResult = DialogResult.OK;
                        break;
                    }
                    else
                        UtilFun.Wait(this);
                }
                catch (Exception ex)
                {
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetLoginData");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return dsresult;
        }

    }
}
