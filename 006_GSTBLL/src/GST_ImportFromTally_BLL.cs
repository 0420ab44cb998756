/*
 * Queues Tally import settings records on the client and exchanges them with a remote GST service
 * through the data access layer. A caller fills DataGST_ImportFromTally and attaches it to the
 * current child with AddGST_ImportFromTally. AddImportFromTallyRecord then queues that child in
 * ImportFromTallyList, and InsertImportFromTallyRegister serializes the whole list and sends it in
 * one call. Each remote method builds a new proxy for every attempt and uses the shared msg_dg
 * field as its retry flag. A socket failure asks the user and repeats while the answer is Retry;
 * any other exception is reported once and ends the loop.
 */
namespace GSTBLL
{
    using DataAccessLayerGST;
    using GSTEntity;
    using GSTUtility;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Net.Sockets;
    using System.Windows.Forms;
    using BrasatiaException;

    public class GST_ImportFromTally_BLL : bll_UtilFunction
    {
        // Fields
        private BrasatiaException webException;
        /// <summary>
        /// Loop flag shared by every remote method here. Only the SocketException branch can leave
        /// it at Retry, and Retry is the only value that repeats an attempt. A successful attempt
        /// breaks out before the flag is tested, so a Retry left over from an earlier call never
        /// causes an extra attempt.
        /// </summary>
        private DialogResult msg_dg;
        /// <summary>
        /// Batch that InsertImportFromTallyRegister serializes and sends whole. Within this class,
        /// entries are added only by AddImportFromTallyRecord.
        /// </summary>
        public List<EntityPChild> ImportFromTallyList;
        /// <summary>
        /// Child entity being built; AddGST_ImportFromTally puts settings into it and
        /// AddImportFromTallyRecord moves it into the list.
        /// </summary>
        private EntityPChild ObjectEntityPChild;
        public GST_TallyImportSettingMas DataGST_ImportFromTally;

        // Methods
        public GST_ImportFromTally_BLL()
        {
            this.ImportFromTallyList = new List<EntityPChild>();
            this.ObjectEntityPChild = new EntityPChild();
            this.DataGST_ImportFromTally = new GST_TallyImportSettingMas();
        }

        public void AddGST_ImportFromTally()
        {
            // Attaches the filled settings object to the current child, then swaps in a new
            // instance so the caller's next assignments go into a new object rather than the one
            // just attached.
            base.AddEntityTo_ChildEntity(this.ObjectEntityPChild, this.DataGST_ImportFromTally);
            this.DataGST_ImportFromTally = new GST_TallyImportSettingMas();
        }

        public void AddImportFromTallyRecord()
        {
            // Queues the child, then starts a new one so later AddGST_ImportFromTally calls cannot
            // add to a record already in the list.
            this.ImportFromTallyList.Add(this.ObjectEntityPChild);
            this.ObjectEntityPChild = new EntityPChild();
        }

        public DataSet GetImportFromTallyData(double AssesseeId, double PremiseId, out BrasatiaException webexception)
        {
            // Returned as it is when no attempt completes, so callers get an empty DataSet rather
            // than null.
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // A new proxy is built on each attempt, and CloseChannelGSTN runs only after
                    // the data access call has returned.
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new DataAccessLayerGST.clsGST_ImportFromTally().GST_ImportFromTally(remoteProxy, AssesseeId, PremiseId, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    // ExceptionMessage asks the user what to do; any answer but Retry is stored as
                    // Abort, which ends the loop at the while test.
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    // Failures other than socket errors are reported under _xcption.SocketError
                    // and are not retried; the returned dialog result is not used.
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SocketError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        public bool InsertImportFromTallyRegister(out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // The list is serialized again on every attempt and inside the try, so a
                    // serialization failure is reported as an InsertError and is not retried.
                    byte[] bytes = clsReflection.ObjectToByteArray(this.ImportFromTallyList);
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_ImportFromTally().Insert_GST_ImportFromTally(remoteProxy, bytes, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.InsertError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }

        public bool DeleteImportdata(long AssesseeId, long Premiseid, int Fyear, int Monthid, out BrasatiaException webexception)
        {
            // Stays false unless an attempt gets a result back from DeleteGST_ImportFromTally.
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_ImportFromTally().DeleteGST_ImportFromTally(remoteProxy, AssesseeId, Premiseid, Fyear, Monthid, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SocketError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }
    }
}
