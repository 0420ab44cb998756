/*
 * Builds business-detail records and sends, reads or deletes them through
 * GST_bussinessdetail_DALC. The caller fills DataGst_businessdetails, calls AddGST_businessdetail,
 * then AddbusinessdetailRecord, and then InsertHSNDATAlist, which compresses businessdetailList
 * and sends it. Each DALC call repeats after a SocketException while the connection prompt returns
 * Retry. Other exceptions are logged, and _result is set to OK, which ends the loop.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GSTDALC;
using GSTEntity;
using BrasatiaException;
using System.Data;
using GSTUtility;
using System.Reflection;
using System.Windows.Forms;

namespace GSTBLL
{
    public class gst_businessdetail_BLL : bll_UtilFunction
    {
        #region Intialize
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// Public, so callers can inspect or change the batch directly. Every entry present is sent
        /// by InsertHSNDATAlist.
        /// </summary>
        public List<EntityPChild> businessdetailList;

        EntityPChild objEBC;
        /// <summary>
        /// Public entity the caller fills. AddGST_businessdetail renews it after each attach.
        /// </summary>
        public gst_businessdetail DataGst_businessdetails;
        public gst_businessdetail_BLL()
        {
            businessdetailList = new List<EntityPChild>();
            objEBC = new EntityPChild();
            DataGst_businessdetails = new gst_businessdetail();
        }
        #endregion Intialize

        #region AddData
        //Addding Master data to Parent List
        public void AddGST_businessdetail()
        {
            // Attaches the entity to objEBC with Add_DataEntity_ToEBC. The next line renews the
            // field so later assignments start a new record.
            Util.Add_DataEntity_ToEBC(objEBC, DataGst_businessdetails);

            DataGst_businessdetails = new gst_businessdetail();
        }


        /// <summary>
        /// Moves objEBC into businessdetailList. Call it after AddGST_businessdetail, or the entity
        /// ends up in the next wrapper.
        /// </summary>
        public void AddbusinessdetailRecord()
        {
            Util.Add_With_Denormalize(businessdetailList, objEBC);
            objEBC = new EntityPChild();
        }

        #endregion AddData

        #region Method

        /// <summary>
        /// Sends the business-detail batch through InsertGST_businessdetail. Returns its bool, or
        /// false if every attempt threw.
        /// </summary>
        public bool InsertHSNDATAlist(out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;
            // Set before the loop, so the out parameter has a value even if the DALC throws first.
            webexception = new BrasatiaException.BrasatiaException();
            do
            {

                try
                {
                    // The whole list is encoded again on each attempt.
                    Byte[] data = Util.CompressEncode_List_For_Json(businessdetailList);
                    GST_bussinessdetail_DALC objgst_businessdetail = new GST_bussinessdetail_DALC();
                    response = objgst_businessdetail.InsertGST_businessdetail(data, out webexception);
                    objgst_businessdetail = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException sex)
                {
                    // Retry calls CallServerSettings and repeats the send. Cancel becomes OK, and
                    // the method returns false.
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
                    // Ends the loop through the while test, leaving response at false.
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            return response;
        }


        //Getting from Database
        public DataSet GetDataBusinessDetailslist(double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {

            // An empty DataSet comes back when the call fails.
            DataSet response = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    GST_bussinessdetail_DALC objgst_businessdetail = new GST_bussinessdetail_DALC();
                    // Rows come from GetDataGST_GstRegistrationList, filtered by assessee and
                    // premise ids passed as doubles.
                    response = objgst_businessdetail.GetDataGST_GstRegistrationList(Assesseeid, PremiseId, ref webexception);
                    objgst_businessdetail = null;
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

            return response;
        }
        //end

        //delete
        public bool DeleteBusinessDetails(double AsseesseID, double PremiseID, out BrasatiaException.BrasatiaException webexception)
        {
            // Stays false when every attempt fails.
            bool response = false;
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    GST_bussinessdetail_DALC objGST_BusinessDetails = new GST_bussinessdetail_DALC();
                    // The DALC receives webexception by ref and returns whether the delete
                    // succeeded.
                    response = objGST_BusinessDetails.DeleteBusinessDetails(AsseesseID, PremiseID, ref webexception);
                    objGST_BusinessDetails = null;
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

            // Either the DALC's bool or false.
            return response;
        }
        #endregion Methods
    }
}
