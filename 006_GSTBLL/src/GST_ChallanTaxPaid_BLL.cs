/*
 * Collects challan tax-paid records and sends, deletes and reads them through
 * GST_ChallanDetails_DALC, calling the same DALC methods as GST_ChallanDetails_BLL. The caller
 * fills DataEntGST_ChallanTaxPaid, calls AddDataEntGST_ChallanTaxPaid_Parent, then
 * AddChallanToList, and finally Insert to send the compressed list. Each DALC call sits in a loop
 * that repeats after a SocketException only while the connection prompt returns Retry. Any other
 * exception is logged, and the method returns its starting value.
 */
using System;
using System.Collections.Generic;
using GSTEntity;
using GSTDALC;
using System.Data;
using BrasatiaException;
using System.Net.Sockets;
using GSTUtility;
using System.Windows.Forms;
using System.Reflection;

namespace GSTBLL
{
    public class GST_ChallanTaxPaid_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// The wrapper being filled. It is replaced after each AddChallanToList.
        /// </summary>
        EntityPChild objEBC;
        /// <summary>
        /// The batch Insert encodes and sends. Nothing in this class clears it.
        /// </summary>
        List<EntityPChild> lstEPC;

        public GST_ChallanTaxPaid DataEntGST_ChallanTaxPaid;

        public GST_ChallanTaxPaid_BLL()
        {
            lstEPC = new List<EntityPChild>();
            objEBC = new EntityPChild();
            DataEntGST_ChallanTaxPaid = new GST_ChallanTaxPaid();
        }

        public void AddDataEntGST_ChallanTaxPaid_Parent()
        {
            // Attaches the tax-paid entity to objEBC, then renews the field for the next entry.
            Util.Add_DataEntity_ToEBC(objEBC, DataEntGST_ChallanTaxPaid);
            DataEntGST_ChallanTaxPaid = new GST_ChallanTaxPaid();
        }

        public void AddChallanToList()
        {
            // Appends the wrapper to lstEPC through Add_With_Denormalize and starts a new one.
            Util.Add_With_Denormalize(lstEPC, objEBC);
            objEBC = new EntityPChild();
        }

        #region Methods
        /// <summary>
        /// Sends the list through GST_ChallanDetails_DALC.Insert. Returns its bool, or false if
        /// every attempt threw.
        /// </summary>
        public bool Insert(out BrasatiaException.BrasatiaException webexception)
        {
            bool bresult = false;
            do
            {
                // Made anew on each attempt and then replaced by the DALC's out value.
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    // Tax-paid records are encoded the same way as any other batch: the whole list
                    // goes into one compressed byte array.
                    Byte[] data = Util.CompressEncode_List_For_Json(lstEPC);
                    GST_ChallanDetails_DALC objGST_ChallanDetails_DALC = new GST_ChallanDetails_DALC();
                    bresult = objGST_ChallanDetails_DALC.Insert(data, out webexception);
                    objGST_ChallanDetails_DALC = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    // Retry repeats the send. Cancel becomes OK, and the method returns false.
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
                    // Setting OK ends the loop, with bresult still false.
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);


            return bresult;
        }

        /// <summary>
        /// Deletes through GST_ChallanDetails_DALC.DeleteChallan, using a string Id passed
        /// unchanged.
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
                    // The log entry carries the method name Delete.
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            return bresult;
        }

        /// <summary>
        /// Reads through GST_ChallanDetails_DALC.GetDataGST_ChallanDetailsList, so it returns the
        /// same data as the challan details read.
        /// </summary>
        public DataSet GetChallanData(out BrasatiaException.BrasatiaException webexception)
        {
            // Null on failure, so callers must check for it.
            DataSet ds = null;
            do
            {
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    GST_ChallanDetails_DALC objGST_ChallanDetails_DALC = new GST_ChallanDetails_DALC();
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
