/*
 * Wraps TDS detail records for the remote proxy and reads TDS, purchase and deposit data back from
 * it. To write, a caller fills DataEntgst_TDSDetails, moves it into ObjEPC with
 * AddDataEntgst_TDSDetails_ToObjEPC_Parent, and queues ObjEPC with AddObjEPC_TolstEPC.
 * InsertTDSDetails or UpdateTDSDetails then serialize the whole queue to a byte array and send it
 * in one call. The read methods pass their filters straight to the proxy and return its DataSet.
 * Every remote call runs in the same loop: after a SocketException,
 * UtilFun.HandlingSocketException returns a DialogResult into m_DialogResult, and the attempt
 * repeats only while that result is Retry.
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
    /// <summary>
    /// The remoteProxy field used by every method is not declared here, so it comes from
    /// bll_UtilFunction. It is a single instance field, and each attempt of each method reassigns
    /// it to a new clsCommon.
    /// </summary>
    public class GST_TdsDetails_BLL : bll_UtilFunction
    {
        private BrasatiaException.BrasatiaException brasatiaException;
        /// <summary>
        /// Starts as DialogResult.None and is never reset at the start of a call. The loop
        /// condition is only reached right after the socket catch has just assigned it, so a value
        /// left over from an earlier call never causes a retry.
        /// </summary>
        private DialogResult m_DialogResult;
        /// <summary>
        /// Records waiting for the next Insert or Update. Nothing in this class clears the list, so
        /// after a send the records stay queued and go out again if the same instance sends again.
        /// </summary>
        private List<EntityPChild> lstEPC; // For addition of a list

        /// <summary>
        /// Parent-child holder for the record now being built; it is replaced with a new one each
        /// time it is queued.
        /// </summary>
        public EntityPChild ObjEPC;
        /// <summary>
        /// Entity the caller fills before AddDataEntgst_TDSDetails_ToObjEPC_Parent takes it.
        /// </summary>
        public GST_TdsDetails DataEntgst_TDSDetails;

        public GST_TdsDetails_BLL()
            : base()
        {
            lstEPC = new List<EntityPChild>(); // Creates ParentChild list New
            ObjEPC = new EntityPChild(); // Creates new object
            DataEntgst_TDSDetails = new GST_TdsDetails();
        }

        /// <summary>
        /// Hands the filled entity to ObjEPC through GSTOperation.SetDataInEPCNew_Insert_Update,
        /// then puts a new empty entity in the field. Calling this twice without refilling
        /// therefore hands over a blank entity the second time.
        /// </summary>
        public void AddDataEntgst_TDSDetails_ToObjEPC_Parent()
        {
            GSTOperation.SetDataInEPCNew_Insert_Update(ObjEPC, DataEntgst_TDSDetails);
            DataEntgst_TDSDetails = new GST_TdsDetails(); // Reset
        }

        /// <summary>
        /// Run this after AddDataEntgst_TDSDetails_ToObjEPC_Parent. Once the field holds a new
        /// holder, later set-data calls go to that holder and not to the one already queued.
        /// </summary>
        public void AddObjEPC_TolstEPC()
        {
            // This will add the ObjPChild to List.
            lstEPC.AddEPCToList(ObjEPC);

            ObjEPC = new EntityPChild();
        }

        /// <summary>
        /// Sends every queued record in one call and otherwise returns the proxy's result. It
        /// returns false when the user cancels after a socket error, when the handler answers
        /// anything other than Retry or Cancel, or when another exception is shown and logged.
        /// </summary>
        public bool InsertTDSDetails(out BrasatiaException.BrasatiaException webexception)
        {
            bool returnvalue = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    // Serialization sits inside the try, so a failure to serialize the list is
                    // caught by the general handler below and does not reach the caller.
                    byte[] eArr = UtilFun.ObjectToByteArray(lstEPC);
                    remoteProxy = new clsCommon();
                    returnvalue = remoteProxy.GST_TDSDetails_DALC_InsertRegMaster(eArr, ref webexception);
                    UtilFun.ReleaseObj(remoteProxy);
                    // Success leaves the loop at once, so the while condition is never tested on
                    // this path.
                    break;
                }
                catch (SocketException ex)
                {
                    // The handler's answer picks the next step. Cancel ends the loop. Retry waits
                    // and repeats the whole attempt, including a new proxy. Any other answer waits
                    // once, then fails the condition and returns the default result.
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
                    // Non-socket errors are shown and logged, and then the loop ends.
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "InsertTDSDetails");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            // False unless the proxy call completed.
            return returnvalue;
        }


        /// <summary>
        /// Same queue and retry pattern as InsertTDSDetails, but the bytes go to the proxy's update
        /// call. An insert followed by an update on one instance sends the same records both times,
        /// because the list is kept.
        /// </summary>
        public bool UpdateTDSDetails(out BrasatiaException.BrasatiaException webexception)
        {
            bool returnvalue = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    byte[] eArr = UtilFun.ObjectToByteArray(lstEPC);
                    remoteProxy = new clsCommon();
                    returnvalue = remoteProxy.GST_TdsDetails_DALC_UpdateTDSDetails(eArr, ref webexception);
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
                    // The loop ends whatever the user answers in the error display.
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "UpdateTDSDetails");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return returnvalue;
        }


        #region Get Data

        /// <summary>
        /// Returns the proxy's DataSet for one Fyear, MonthId, assessee and premise. On cancel or
        /// error, the empty DataSet created at the start comes back, so callers get a non-null
        /// result with no tables.
        /// </summary>
        public DataSet GetDataTdsDetailsForDeposit(int Fyear, int MonthId, Double Assesseeid, Double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet dsresult = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    // The assignment replaces the empty DataSet only when the call returns; an
                    // exception leaves the empty one in place.
                    dsresult = remoteProxy.GST_GetTdsDetailsForDeposit(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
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
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetDataTdsDetailsForDeposit");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return dsresult;
        }

        /// <summary>
        /// webexception is a ref parameter here, but the method replaces it with a new instance at
        /// the start. Nothing the caller puts in it reaches the proxy. InvList is forwarded
        /// unchanged.
        /// </summary>
        public DataSet GetPurchaseList(Double AssesseeId, Double PremiseId, Double PartyMasterId, int Fyear, int MonthId, string InvList, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    ds = remoteProxy.DALC_GetPurchaseList(AssesseeId, PremiseId, PartyMasterId, Fyear, MonthId, InvList, ref webexception);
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
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetpurchaseList");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return ds;
        }
        
        /// <summary>
        /// Adds a contract number filter to the same keys as GetPurchaseList; Contract_no and
        /// InvList are passed on as given.
        /// </summary>
        public DataSet GetTDSDetailsByContractNo(Double AssesseeId, Double PremiseId, Double PartyMasterId, int Fyear, int MonthId, string Contract_no, string InvList, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    ds = remoteProxy.GetDataGST_TDSDetailsByContractNo(AssesseeId, PremiseId, PartyMasterId, Fyear, MonthId, Contract_no, InvList, ref webexception);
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
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetTdsDetailsByContractNo");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return ds;
        }

        /// <summary>
        /// Looks up one record by Id within the year and month. A failed or cancelled attempt
        /// returns an empty DataSet, not null, so callers should check the table count rather than
        /// test for null.
        /// </summary>
        public DataSet GetTDSDetailsById(Double AssesseeId, Double PremiseId, int Fyear, int MonthId, Double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    ds = remoteProxy.GetDataGST_TDSDetailsById(AssesseeId, PremiseId, Fyear, MonthId, Id, ref webexception);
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
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetTDSDetailsById");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return ds;
        }

        /// <summary>
        /// Lists the records for one assessee, premise, year and month, with the same retry loop
        /// and empty-DataSet fallback as the other read methods.
        /// </summary>
        public DataSet GetTDSDetailsList(Double AssesseeId, Double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new clsCommon();
                    ds = remoteProxy.GetDataGST_TDSDetailsList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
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
                    DialogResult dlgresult = UtilFun.DisplayAndLogException(this, ex, "GetTDSDetailsList");
                    break;
                }
            }
            while (m_DialogResult == DialogResult.Retry);
            return ds;
        }

        #endregion Get Data
    }
}
