/*
 * Collects authorised-representative records into a list of EntityPChild wrappers, then sends,
 * reads and deletes them through GST_AuthRepresentative_DALC. The caller fills
 * DataEntGST_AuthRepresentative and moves it into ObjEPC with
 * AddDataEntGST_AuthRepresentative_ToObjEPC_Parent. AddObjEPC_TolstEPC then moves ObjEPC into
 * lstEPC, and InsertGST_AuthRepresentative compresses the whole list into one byte array and sends
 * it. Each data-access method runs inside the same retry loop: a SocketException opens the
 * server-connection prompt, and the answer stored in _result decides whether the call runs again.
 * Any other exception is written to the log file, and the method returns the value it started
 * with.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BrasatiaException;
using GSTDALC;
using GSTEntity;
using System.Windows.Forms;
using System.Data;
using GSTUtility;
using System.Reflection;
using System.Net.Sockets;


namespace GSTBLL
{
    public class GST_AuthRepresentative_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        System.Windows.Forms.DialogResult _result;
        /// <summary>
        /// The record being built. It receives the entity and is swapped for a fresh instance once
        /// it has been added to lstEPC.
        /// </summary>
        public EntityPChild ObjEPC;
        /// <summary>
        /// The batch that InsertGST_AuthRepresentative sends. Nothing in this class removes entries
        /// from it between inserts.
        /// </summary>
        List<EntityPChild> lstEPC;
        public GST_AuthRepresentative DataEntGST_AuthRepresentative;

        public GST_AuthRepresentative_BLL()
        {
            lstEPC = new List<EntityPChild>();
            ObjEPC = new EntityPChild();
            DataEntGST_AuthRepresentative = new GST_AuthRepresentative();
        }

        public void AddDataEntGST_AuthRepresentative_ToObjEPC_Parent()
        {
            // Attaches the filled entity to ObjEPC as its master part, then starts a new entity.
            // Later assignments through DataEntGST_AuthRepresentative then fill a new record
            // instead of the one already attached.
            Util.Add_DataEntity_ToEPC_Master(ObjEPC, DataEntGST_AuthRepresentative);
            DataEntGST_AuthRepresentative = new GST_AuthRepresentative();
        }

        public void AddObjEPC_TolstEPC()
        {
            // Appends ObjEPC to lstEPC, then replaces it. An entity attached after this call goes
            // into the next record, not into the one just added.
            Util.Add_With_Denormalize(lstEPC, ObjEPC);
            ObjEPC = new EntityPChild();
        }

        /// <summary>
        /// Returns the DALC's bool, or false if the call threw. webexception is the object the DALC
        /// hands back, or the empty one created below if the DALC never set it.
        /// </summary>
        public bool InsertGST_AuthRepresentative(out BrasatiaException.BrasatiaException webexception)
        {
            bool response = false;
            // Assigned before the loop so the out parameter is set even when the DALC throws
            // before writing it.
            webexception = new BrasatiaException.BrasatiaException();

            // The loop repeats only while the socket prompt leaves _result at Retry.
            do
            {

                try
                {
                    // The full batch is encoded again on every attempt, so a retry sends the same
                    // list.
                    Byte[] data = Util.CompressEncode_List_For_Json(lstEPC);
                    GST_AuthRepresentative_DALC obj_GST_AuthRepresentative_DALC = new GST_AuthRepresentative_DALC();
                    response = obj_GST_AuthRepresentative_DALC.InsertGST_AuthRepresentative(data, out webexception);
                    obj_GST_AuthRepresentative_DALC = null; ;
                    // A success leaves the loop without testing _result, so a value left by an
                    // earlier call has no effect here.
                    break;
                }
                catch (System.Net.Sockets.SocketException ex)
                {
                    // The prompt's answer drives the loop. Retry calls CallServerSettings and runs
                    // the try block again. Cancel is turned into OK, so the loop ends with
                    // response still false. Any other answer also calls CallServerSettings, but
                    // the loop then ends.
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
                    // Other errors are logged and not rethrown, and the loop ends.
                    WriteLogFile(ex, MethodBase.GetCurrentMethod().Name);
                    break;
                }
            } while (_result == DialogResult.Retry);

            // False means the DALC returned false, or an exception stopped the loop before it
            // answered.
            return response;
        }



        /*Getting from Database*/
        public DataSet GetDataGST_AuthRepresentative(double Assesseeid, double PremiseId, out BrasatiaException.BrasatiaException webexception)
        {

            // Starts as an empty DataSet, so a failed read returns an empty set rather than null.
            DataSet response = new DataSet();
            webexception = new BrasatiaException.BrasatiaException();

            do
            {

                try
                {
                    GST_AuthRepresentative_DALC obj_GST_AuthRepresentative_DALC = new GST_AuthRepresentative_DALC();
                    // The DALC takes webexception by ref, so it receives the fresh object made
                    // above and can fill it in.
                    response = obj_GST_AuthRepresentative_DALC.GetDataGST_AuthRepresentativeList(Assesseeid, PremiseId, ref webexception);
                    obj_GST_AuthRepresentative_DALC = null; ;
                    break;
                }
                catch (System.Net.Sockets.SocketException sex)
                {
                    // Same handling as the insert: only a Retry answer runs the read again.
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
        /*Getting from Database Ends*/



        /*Delete*/
        public bool DeleteGST_AuthRepresentative(double AsseesseID, double PremiseID, out BrasatiaException.BrasatiaException webexception)
        {
            // Stays false when every attempt fails.
            bool response = false;

            webexception = new BrasatiaException.BrasatiaException();

            do
            {
                try
                {
                    GST_AuthRepresentative_DALC objGST_AuthRepresentative = new GST_AuthRepresentative_DALC();
                    // Rows are chosen by assessee and premise ids, both passed as doubles. The
                    // DALC's bool is returned unchanged.
                    response = objGST_AuthRepresentative.DeleteGST_AuthRepresentative(AsseesseID, PremiseID, out webexception);
                    objGST_AuthRepresentative = null;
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

    }
}
