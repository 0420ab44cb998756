/*
 * Builds business-vertical detail records and sends or reads them through
 * GST_BusinessVerticalDetail_DALC. The caller fills DataGST_BusinessVerticalDetails, calls
 * AddGST_BusinessVerticalDetailsMaster, then AddBusinessVerticalDetailsRecord, and finally
 * InsertBusinessVerticalDetails to send the compressed list. Both data calls repeat after a
 * SocketException while the connection prompt returns Retry. Other exceptions are logged and end
 * the call.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using GSTDALC;
using GSTEntity;
using BrasatiaException;
using System.Data;
using GSTUtility;
using System.Reflection;
using System.Windows.Forms;

namespace GSTBLL
{
    public class GST_BusinessVerticalDetails_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// The batch that InsertBusinessVerticalDetails encodes. It is private, so it is filled
        /// only through AddBusinessVerticalDetailsRecord.
        /// </summary>
        List<EntityPChild> lstGst_BusinessVerticalDetails;
        EntityPChild objEBC;
        /// <summary>
        /// Public entity the caller fills before calling AddGST_BusinessVerticalDetailsMaster.
        /// </summary>
        public GST_BusinessVerticalDetails DataGST_BusinessVerticalDetails;
        public GST_BusinessVerticalDetails_BLL()
        {
            lstGst_BusinessVerticalDetails = new List<EntityPChild>();
            objEBC = new EntityPChild();
            DataGST_BusinessVerticalDetails = new GST_BusinessVerticalDetails();
        }

        #region AddData
        public void AddGST_BusinessVerticalDetailsMaster()
        {
            // Attaches the entity to objEBC, then renews the field so the next assignments start a
            // new entity.
            Util.Add_DataEntity_ToEBC(objEBC, DataGST_BusinessVerticalDetails);
            DataGST_BusinessVerticalDetails = new GST_BusinessVerticalDetails();
        }

        public void AddBusinessVerticalDetailsRecord()
        {
            // Appends objEBC to the list and starts a new wrapper. Call it once per record, after
            // the entity is attached.
            Util.Add_With_Denormalize(lstGst_BusinessVerticalDetails, objEBC);
            objEBC = new EntityPChild();
        }
        #endregion AddData

        #region Methods
        /// <summary>
        /// Returns the DALC's bool, or false if every attempt threw.
        /// </summary>
        public bool InsertBusinessVerticalDetails(out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    // The DALC object is made before encoding, so an encoding error is logged and
                    // the object is simply dropped.
                    GST_BusinessVerticalDetail_DALC objGST_BusinessVerticalDetails = new GST_BusinessVerticalDetail_DALC();
                    Byte[] data = Util.CompressEncode_List_For_Json(lstGst_BusinessVerticalDetails);
                    response = objGST_BusinessVerticalDetails.InsertBusinessVerticalDetails(data, out webexception);
                    objGST_BusinessVerticalDetails = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException sex)
                {
                    // Retry repeats the send with a freshly encoded list. Cancel becomes OK and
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
                    // Setting OK makes the while test fail, so the loop ends and response stays
                    // false.
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            return response;
        }

        /// <summary>
        /// Reads rows for one assessee, premise and fyear. An empty DataSet comes back if the call
        /// fails.
        /// </summary>
        public DataSet GetBusinessVerticalDetailsData(double AssesseeId, double PremiseId, int fyear, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet response = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    GST_BusinessVerticalDetail_DALC objGST_BusinessVerticalDetails = new GST_BusinessVerticalDetail_DALC();
                    // webexception goes by ref, so the DALC can fill the object created above.
                    response = objGST_BusinessVerticalDetails.GetBusinessVerticalDetailsData(AssesseeId, PremiseId, fyear, ref webexception);
                    objGST_BusinessVerticalDetails = null;
                    break;

                }
                catch (System.Net.Sockets.SocketException sex)
                {
                    _result = CallServerConnection();
                    if (_result == DialogResult.Cancel)
                    {
                        _result = DialogResult.OK;
                    }
                    else CallServerSettings();
                }
                catch (Exception ex)
                {
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            // Either the DALC's DataSet or the empty one created at the start.
            return response;
        }
        #endregion Methods

    }
}
