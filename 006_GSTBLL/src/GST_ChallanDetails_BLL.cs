/*
 * Collects challan detail records and sends, deletes or reads them through
 * GST_ChallanDetails_DALC. The caller fills DataEntGST_ChallanDeatils, calls
 * AddDataEntGST_ChallanTaxPaid_Parent to attach it to objEBC, then AddChallanToList, and then
 * Insert, which compresses lstEPC and sends it. Every call repeats after a SocketException while
 * the connection prompt returns Retry. Other exceptions are logged, and the method returns its
 * starting value.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using BrasatiaException;
using System.Net.Sockets;
using GSTUtility;
using GSTDALC;
using GSTEntity;
using System.Reflection;

namespace GSTBLL
{
    public class GST_ChallanDetails_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// The wrapper being filled. AddChallanToList replaces it after moving it into lstEPC.
        /// </summary>
        EntityPChild objEBC;
        /// <summary>
        /// The batch Insert sends. Nothing here clears it after a send.
        /// </summary>
        List<EntityPChild> lstEPC;

        public GST_ChallanDetails DataEntGST_ChallanDeatils;

        public GST_ChallanDetails_BLL()
        {
            lstEPC = new List<EntityPChild>();
            objEBC = new EntityPChild();
            DataEntGST_ChallanDeatils = new GST_ChallanDetails();
        }

        public void AddDataEntGST_ChallanTaxPaid_Parent()
        {
            // Attaches the challan details entity, not a tax-paid one, to objEBC, then renews the
            // field.
            Util.Add_DataEntity_ToEBC(objEBC, DataEntGST_ChallanDeatils);
            DataEntGST_ChallanDeatils = new GST_ChallanDetails();
        }

        public void AddChallanToList()
        {
            // Closes the current record and starts a new wrapper for the next challan.
            Util.Add_With_Denormalize(lstEPC, objEBC);
            objEBC = new EntityPChild();
        }

        #region Methods
        /// <summary>
        /// Returns the DALC's bool, or false if every attempt threw.
        /// </summary>
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool bresult = false;
            do
            {
                // A fresh object on each attempt. The DALC then replaces it through its out
                // parameter.
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    // The whole list is encoded again on every attempt.
                    Byte[] data = Util.CompressEncode_List_For_Json(lstEPC);
                    GST_ChallanDetails_DALC objGST_ChallanDetails_DALC = new GST_ChallanDetails_DALC();
                    bresult = objGST_ChallanDetails_DALC.Insert(data, out webexception);
                    objGST_ChallanDetails_DALC = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    // Retry calls CallServerSettings and repeats the send. Cancel becomes OK and
                    // returns false.
                    _result = CallServerConnection();
                    if (_result == DialogResult.Cancel)
                    {
                        _result = DialogResult.OK;
                    }
                    else
                        CallServerSettings();
                }
                catch (Exception ex)
                {
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    // Ends the loop through the while test, leaving bresult unchanged.
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);


            return bresult;
        }

        /// <summary>
        /// Deletes by a string Id, which is passed as given with no check here.
        /// </summary>
        public bool Delete(string Id, out BrasatiaException.BrasatiaException webexception)
        {
            bool bresult = false;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    GST_ChallanDetails_DALC objGST_ChallanDetails_DALC = new GST_ChallanDetails_DALC();
                    // The DALC fills the object it receives by ref.
                    bresult = objGST_ChallanDetails_DALC.DeleteChallan(Id, ref webexception);
                    objGST_ChallanDetails_DALC = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    _result = CallServerConnection();
                    if (_result == DialogResult.Cancel)
                    {
                        _result = DialogResult.OK;
                    }
                    else
                        CallServerSettings();
                }
               catch (Exception ex)
                {
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            return bresult;
        }

        /// <summary>
        /// Reads all challan detail rows. It takes no filter arguments and returns null if the call
        /// fails.
        /// </summary>
        public DataSet GetChallanData(out BrasatiaException.BrasatiaException webexception)
        {
            // Null, not an empty DataSet, on failure. Callers must check for it.
            DataSet ds = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    GST_ChallanDetails_DALC objGST_ChallanDetails_DALC = new GST_ChallanDetails_DALC();
                    // The list call gets the per-attempt webexception by ref.
                    ds = objGST_ChallanDetails_DALC.GetDataGST_ChallanDetailsList(ref webexception);
                    objGST_ChallanDetails_DALC = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    _result = CallServerConnection();
                    if (_result == DialogResult.Cancel)
                    {
                        _result = DialogResult.OK;
                    }
                    else
                        CallServerSettings();
                }
                catch (Exception ex)
                {
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            // Either the DALC's DataSet or null.
            return ds;
        }

        
        #endregion Methods
    }
}
