/*
 * Builds a batch of bank master records, then sends, reads or changes the delete flag of bank
 * records through GST_BankMaster_DALC. The caller fills DataGST_BankMaster and calls
 * AddGST_BankMaster to move it into objEBC. AddBankMasterRecord then adds objEBC to
 * BankMasterList, and InsertIntoBankMasterRegister compresses the list and sends it. Each DALC
 * call is wrapped in a loop that runs again after a SocketException only when the connection
 * prompt returns Retry. Other exceptions are logged and end the call.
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
    public class GST_BankMaster_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// Public, so callers can read or change the batch directly. The insert sends every entry
        /// it holds.
        /// </summary>
        public List<EntityPChild> BankMasterList;
        EntityPChild objEBC;
        public GST_BankMaster DataGST_BankMaster;
        /// <summary>
        /// Not set by the constructor, so it stays null until a caller assigns it. No method here
        /// reads it.
        /// </summary>
        public GST_Document DataGST_Document;
        public GST_BankMaster_BLL()
        {
            BankMasterList = new List<EntityPChild>();
            objEBC = new EntityPChild();
            DataGST_BankMaster = new GST_BankMaster();
        }

        #region AddData
        public void AddGST_BankMaster()
        {
            // Attaches the entity to objEBC through Add_DataEntity_ToEBC, then renews the field so
            // the next assignments build a new bank record.
            Util.Add_DataEntity_ToEBC(objEBC, DataGST_BankMaster);
            DataGST_BankMaster = new GST_BankMaster();
        }

        public void AddBankMasterRecord()
        {
            // Adds the current wrapper to BankMasterList and starts a new one. An entity added
            // with AddGST_BankMaster after this goes into the new wrapper.
            Util.Add_With_Denormalize(BankMasterList, objEBC);
            objEBC = new EntityPChild();
        }

        #endregion AddData

        #region Methods

        public bool InsertIntoBankMasterRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;
            webexception = new BrasatiaException.BrasatiaException();

            do
            {
                try
                {
                    // The whole list becomes one compressed byte array on each attempt.
                    Byte[] data = Util.CompressEncode_List_For_Json(BankMasterList);
                    GST_BankMaster_DALC objGST_BankMaster = new GST_BankMaster_DALC();
                    response = objGST_BankMaster.InsertIntoBankMasterRegister(data, out webexception);
                    objGST_BankMaster = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException sex)
                {
                    // A Cancel answer becomes OK, so the while test fails and the method returns
                    // false. A Retry answer opens CallServerSettings and repeats the send.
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
                    break;
                }
            } while (_result == DialogResult.Retry);


            return response;
        }

        /// <summary>
        /// webexception is a ref parameter, yet it is replaced at once. The DALC therefore receives
        /// the new object, not the caller's.
        /// </summary>
        public DataSet GetBankMasterData(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {

            // An empty DataSet is returned when every attempt fails.
            DataSet response = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();
            do
            {
                try
                {
                    GST_BankMaster_DALC objGST_BankMaster = new GST_BankMaster_DALC();
                    response = objGST_BankMaster.GetData(Assesseeid, PremiseId, ref webexception);
                    objGST_BankMaster = null;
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
                    break;
                }
            } while (_result == DialogResult.Retry);

            return response;
        }

        /// <summary>
        /// Sends the delete flag for one bank id. DelFlag is passed as given, with no range check
        /// here.
        /// </summary>
        public bool UpdateDelFlag(long BankId, int DelFlag, out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;

            do
            {
                // Created inside the loop, so each retry hands the DALC a fresh object, and the
                // caller sees only the last attempt's.
                webexception = new BrasatiaException.BrasatiaException();
                try
                {
                    GST_BankMaster_DALC objGST_BankMaster = new GST_BankMaster_DALC();
                    response = objGST_BankMaster.UpdateDelFlag(BankId, DelFlag, ref webexception);
                    objGST_BankMaster = null;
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
                    break;
                }
            }
            while (_result == DialogResult.Retry);

            // False unless the DALC call returned true.
            return response; ;
        }
        #endregion Methods

    }
}
