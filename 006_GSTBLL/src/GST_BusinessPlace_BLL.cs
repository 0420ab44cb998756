/*
 * Assembles business-place records and then sends, lists or flags them through
 * GST_BusinessPlace_DALC. Each record is a parent GST_BusinessPlace with GST_BussinessNature and
 * GST_UnitAdditionalMap children. The caller fills the entity fields, attaches the parent and
 * children to ObjEPC, and moves ObjEPC into lstEPC with AddObjEPC_TolstEPC. InsertBusinessPlace
 * then compresses the whole list and sends it. Reads look up premises by business vertical id,
 * vertical code or unit code. Each call runs in a loop that repeats after a SocketException only
 * while the connection prompt returns Retry. Any other exception is logged and sets _result to OK,
 * which ends the loop.
 */
using System;
using System.Collections.Generic;
using BrasatiaException;
using GSTDALC;
using GSTEntity;
using System.Windows.Forms;
using System.Data;
using GSTUtility;
using System.Reflection;
namespace GSTBLL
{
    public class GST_BusinessPlace_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// The record being built. Parent and child entities are attached to it until
        /// AddObjEPC_TolstEPC swaps it for a new one.
        /// </summary>
        public EntityPChild ObjEPC;
     
        /// <summary>
        /// The batch sent by InsertBusinessPlace. Nothing in this class clears it after sending.
        /// </summary>
        List<EntityPChild> lstEPC;
        public GST_BusinessPlace DataEntGST_BusinessPlace;
        /// <summary>
        /// The child entities below are reset after each attach, so one instance can be filled and
        /// attached several times to give a record several children.
        /// </summary>
        public GST_BussinessNature DataEntGST_BussinessNature;
        public GST_UnitAdditionalMap DataEntGST_UnitAdditionalMap;

        public GST_BusinessPlace_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataEntGST_BusinessPlace = new GST_BusinessPlace();
            DataEntGST_BussinessNature = new GST_BussinessNature();
            DataEntGST_UnitAdditionalMap = new GST_UnitAdditionalMap();
        }

        public void AddDataEntGST_BusinessPlace_ToObjEPC_Parent()
        {
            // Attaches the business place as the master part of ObjEPC, then renews the field for
            // the next record.
            Util.Add_DataEntity_ToEPC_Master(ObjEPC, DataEntGST_BusinessPlace);
            DataEntGST_BusinessPlace = new GST_BusinessPlace();
        }


        public void AddDataEntGST_BussinessNature_ToObjEPC_Child()
        {
            // Adds the nature entry to the child part that Util.Get_EPC_Child_Objcet returns for
            // the current ObjEPC. It must run before AddObjEPC_TolstEPC swaps ObjEPC, or the entry
            // lands in the next record.
            Util.Add_DataEntity_ToEPC_Child(Util.Get_EPC_Child_Objcet(ObjEPC), DataEntGST_BussinessNature);
            DataEntGST_BussinessNature = new GST_BussinessNature();
        }


        public void AddDataEntGST_UnitAdditionalMap_ToObjEPC_Child()
        {
            // Same as the nature child: it goes into the current ObjEPC's child part, and the
            // field is renewed for the next entry.
            Util.Add_DataEntity_ToEPC_Child(Util.Get_EPC_Child_Objcet(ObjEPC), DataEntGST_UnitAdditionalMap);
            DataEntGST_UnitAdditionalMap = new GST_UnitAdditionalMap();
        }

        public void AddObjEPC_TolstEPC()
        {
            // Closes the current record by appending it to lstEPC with Add_With_Denormalize.
            Util.Add_With_Denormalize(lstEPC, ObjEPC);
            ObjEPC = new EntityPChild();
        }

        /// <summary>
        /// Returns the DALC's bool, or false if any attempt threw.
        /// </summary>
        public bool InsertBusinessPlace(out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    // Encodes every record in lstEPC into one compressed byte array before the
                    // DALC is created.
                    Byte[] data = Util.CompressEncode_List_For_Json(lstEPC);
                    GST_BusinessPlace_DALC obj_GST_BusinessPlace_DALC = new GST_BusinessPlace_DALC();
                    response = obj_GST_BusinessPlace_DALC.InsertBusinessPlace(data, out webexception);
                    obj_GST_BusinessPlace_DALC = null; ;
                    break;


                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    // A Retry answer repeats the whole try block, including the encoding. Cancel
                    // becomes OK and ends the loop.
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
                    // This path leaves through the while test rather than a break. Setting OK
                    // makes the test false, so response keeps its starting value.
                    _result = DialogResult.OK;
                }
            } while (_result == DialogResult.Retry);

            return response;
        }

       

        public DataSet GetAllBusinessPlaceList(long BusinessVerticalId, out BrasatiaException.BrasatiaException webexception)
        {

            // Starts null, so a failed lookup returns null, not an empty DataSet. Callers must
            // check for it.
            DataSet response = null;

            do
            {
                // A new object is made on each attempt, so the caller receives only the last
                // attempt's state.
                webexception = new BrasatiaException.BrasatiaException();

                try
                {
                    GST_BusinessPlace_DALC objGst_BusinessPlaceDALC = new GST_BusinessPlace_DALC();
                    // Filters by business vertical id. The DALC fills the object it is given by
                    // ref.
                    response = objGst_BusinessPlaceDALC.GetDataGST_BusinessPlaceList(BusinessVerticalId, ref webexception);
                    objGst_BusinessPlaceDALC = null;
                    break;
                }
                catch (System.Net.Sockets.SocketException sex)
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


            return response;
        }

        /// <summary>
        /// Looks up premises by a vertical code string. The DALC sets webexception through an out
        /// parameter, so its object replaces the one made in the loop.
        /// </summary>
        public DataSet GetPremiseDataByBusVirticalCode(string BusVirticalCode, out BrasatiaException.BrasatiaException webexception)
        {

            DataSet response = null;

            do
            {
                webexception = new BrasatiaException.BrasatiaException();

                try
                {
                    GST_BusinessPlace_DALC objGst_BusinessPlaceDALC = new GST_BusinessPlace_DALC();
                    // The string is passed as given, with no check for null or empty here.
                    response = objGst_BusinessPlaceDALC.GetPremiseDataByBusVirticalCode(BusVirticalCode, out webexception);
                    objGst_BusinessPlaceDALC = null;
                    break;

                }
                catch (System.Net.Sockets.SocketException sex)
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

            return response;
        }


        /// <summary>
        /// Looks up premises by unit code. Failure returns null, as in the other reads.
        /// </summary>
        public DataSet GetPremiseDataByUnitCode(string UnitCode, out BrasatiaException.BrasatiaException webexception)
        {

            DataSet response = null;

            do
            {
                webexception = new BrasatiaException.BrasatiaException();

                try
                {
                    GST_BusinessPlace_DALC objGst_BusinessPlaceDALC = new GST_BusinessPlace_DALC();
                    // Unlike the vertical-code lookup, this DALC call takes webexception by ref,
                    // so it receives the object created in the loop.
                    response = objGst_BusinessPlaceDALC.GetPremiseDataByUnitCode(UnitCode, ref webexception);
                    objGst_BusinessPlaceDALC = null;
                    break;

                }
                catch (System.Net.Sockets.SocketException sex)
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

            return response;
        }


       



        /// <summary>
        /// Sends the delete flag for one business place id. The DALC's bool is returned, or false
        /// if every attempt threw.
        /// </summary>
        public bool UpdateDelFlag(long BusinessPlaceId, int DelFlag, out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;

            do
            {
                webexception = new BrasatiaException.BrasatiaException();

                try
                {
                    GST_BusinessPlace_DALC objGST_BusinessPlace = new GST_BusinessPlace_DALC();
                    // DelFlag reaches the DALC unchanged.
                    response = objGST_BusinessPlace.UpdateDelFlag(BusinessPlaceId, DelFlag, ref webexception);
                    objGST_BusinessPlace = null;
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
            }
            while (_result == DialogResult.Retry);

            // False also when a socket prompt was cancelled.
            return response;
        }
    }
}
