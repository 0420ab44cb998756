/*
 * Builds a queue of challan records on the client and sends it, or lookups by id and period, to a
 * remote data service. Callers fill the public DataGST_Challan and DataGST_ChallanDetails objects.
 * AddGST_Challan and AddGST_ChallanDetails move them into the pending EntityPChild, and
 * AddChallanRecord then appends that record to Pchild. InsertChallan and UpdateChallan serialize
 * the whole of Pchild into a byte array and send it in one call. Every remote call runs in the
 * same loop: a SocketException shows an error dialog and repeats the call on Retry, while any
 * other exception goes to ErrorHandler with a resource message and ends the call.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Collections.Concurrent;
using System.Data;
using System.Net.Sockets;
using GSTDALC;
using System.Windows.Forms;
using GSTUtility;
using GSTEntity;
using App.SingletonHolders;


namespace GSTBLL
{
    public class GST_Challan_BLL:bll_UtilFunction
    {
        BrasatiaException.BrasatiaException brasatiaException;
        /// <summary>
        /// Holds the answer from the most recent connection error dialog; only a Retry answer sends
        /// a call round its loop again.
        /// </summary>
        System.Windows.Forms.DialogResult dialog;
        /// <summary>
        /// Records waiting to be sent. The list only grows here: AddChallanRecord appends, and each
        /// send serializes the full list, so every record queued on this instance is part of each
        /// later send.
        /// </summary>
        List<EntityPChild> Pchild;
        /// <summary>
        /// The record being assembled. Its Parent is the challan header and its Child collection
        /// holds detail rows until AddChallanRecord queues it and starts a new one.
        /// </summary>
        EntityPChild child;
        /// <summary>
        /// Public staging objects that the caller fills field by field. Each Add method hands the
        /// current object over and replaces it with a new one, so a reference the caller kept no
        /// longer points at the staged object.
        /// </summary>
        public GST_Challan DataGST_Challan;
        public GST_ChallanDetails DataGST_ChallanDetails;
        public GST_ChallanPayment DataGST_ChallanPaymnet;

        public GST_Challan_BLL()
        {
            Pchild = new List<EntityPChild>();
            child = new EntityPChild();
            DataGST_Challan = new GST_Challan();
            DataGST_ChallanDetails = new GST_ChallanDetails();
            DataGST_ChallanPaymnet = new GST_ChallanPayment();
        }

        /// <summary>
        /// Sets the staged header as the pending record's Parent. A second call before
        /// AddChallanRecord replaces the first header, because Parent holds a single object.
        /// </summary>
        public void AddGST_Challan()
        {
            child.Parent = DataGST_Challan;
            DataGST_Challan = new GST_Challan();
        }

        /// <summary>
        /// Appends the staged detail to the pending record. For example, header H with details D1
        /// and D2 followed by AddChallanRecord yields one Pchild entry whose Parent is H and whose
        /// Child holds D1 and D2.
        /// </summary>
        public void AddGST_ChallanDetails()
        {
            child.Child.Add(DataGST_ChallanDetails);
            DataGST_ChallanDetails = new GST_ChallanDetails();
        }

        /// <summary>
        /// Closes the pending record, so call it once per challan after its header and all its
        /// details. Details added after this call belong to the next record.
        /// </summary>
        public void AddChallanRecord()
        {
            Pchild.Add(child);
            child = new EntityPChild();
        }

        
        /// <summary>
        /// Returns the remote result, or false if an attempt throws before the result is assigned.
        /// webexception is set before the first attempt and passed by ref, so the remote side can
        /// replace it.
        /// </summary>
        public bool InsertChallan(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    // Serialized on every attempt, so a retry sends Pchild as it stands at that
                    // moment.
                    byte[] buffer = ObjectSerializer.Serialize(Pchild);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.Challan_DALC_InsertChallanMaster(buffer, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    // A continue inside do-while(true) goes back to the top, so Retry repeats
                    // connect and send with no limit on attempts. Any other answer reloads the
                    // configuration and falls through to the break below.
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                   DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(2928));
                }
                // Reached after success or after any handled failure; only the Retry path skips
                // it.
                break;
            } while (true);
            return flag;
        }

        /// <summary>
        /// Same flow as InsertChallan, but the queue goes to the update call, so the records must
        /// first be queued with the Add methods.
        /// </summary>
        public bool UpdateChallan(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    byte[] buffer = ObjectSerializer.Serialize(Pchild);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.Challan_DALC_UpdateChallan(buffer, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(5949));
                }
                break;
            } while (true);
            return flag;
        }

        /// <summary>
        /// Marks challan Id as deleted and sends the queue. The Id goes into DataGST_Challan, and
        /// that header is queued into Pchild before the first attempt.
        /// </summary>
        public bool DeleteChallan(long Id, out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            // Queuing happens outside the loop, so a Retry resends the same queue instead of
            // adding the header a second time.
            DataGST_Challan.ChallanId = Id;
            DataGST_Challan.DeleteRow = (int)GSTUtility.DeletedRow.Delete;
            AddGST_Challan();
            AddChallanRecord();
            do
            {
                try
                {
                    // These three inherited calls run inside the try on every attempt, so an
                    // exception from them is handled the same way as one from the remote call.
                    Activate();
                    ActivateAlterNateMonth();
                    ActivateIsRevisedReturn();
                    byte[] bytes = ObjectSerializer.Serialize(Pchild);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.Challan_DALC_DeletChallan(bytes, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(4760));
                }
                break;
            } while (true);

            return flag;
        }

        /// <summary>
        /// Returns an empty DataSet, not null, when no attempt assigns a result. webexception is
        /// ref here, and the caller's value is overwritten before the first attempt.
        /// </summary>
        public DataSet GetChallanData(long ChallanId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet mobjDataSet = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    mobjDataSet = remoteProxy.DALC_GetChallanData(ChallanId, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(926));
                }
                break;
            } while (true);

            return mobjDataSet;
        }

        /// <summary>
        /// Reads the challan list for the given AssesseeId, PremiseId, Fyear and MonthId. The ids
        /// are doubles here, while GetChallanData takes a long id; an empty DataSet comes back if
        /// every attempt fails.
        /// </summary>
        public DataSet GetChallanList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet mobjDataSet = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    mobjDataSet = remoteProxy.GSTR2GetChallanList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
                    RemoteConnection.DisConnect(remoteProxy);
                }
                catch (SocketException)
                {
                    dialog = ErrorHandler.ShowError(this);
                    if (dialog == DialogResult.Retry)
                    {
                        continue;
                    }
                    else
                    {
                        ErrorHandler.ReloadConfiguration(this);
                    }
                }
                catch (Exception oexp)
                {
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(2973));
                }
                break;
            } while (true);

            return mobjDataSet;
        }

    }
}
