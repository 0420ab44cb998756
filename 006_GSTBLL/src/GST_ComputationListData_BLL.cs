/*
 * Queues computation list records and sends them to a remote data service, and reads computation
 * data back for a period. A record is built by filling DataGST__ComputationListData, calling
 * AddGST_ComputationListData to make it the pending record's Parent, then calling
 * AddComputationListRecord to append that record to the public ComputationDataList.
 * InsertComputationListData serializes the full list in one call. Both remote calls repeat on
 * SocketException when the user picks Retry and pass other exceptions to ErrorHandler.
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
    public class GST_ComputationListData_BLL: bll_UtilFunction
    {
        BrasatiaException.BrasatiaException brasatiaException;
        DialogResult dialog;
        /// <summary>
        /// Public, so callers can read or change the queue directly; the insert sends whatever it
        /// holds at the time of the call.
        /// </summary>
        public List<EntityPChild> ComputationDataList;
        EntityPChild child;
        public gst_ComputationListData DataGST__ComputationListData;


        public GST_ComputationListData_BLL()
        {
            ComputationDataList = new List<EntityPChild>();
            child = new EntityPChild();
            DataGST__ComputationListData = new gst_ComputationListData();
        }

        /// <summary>
        /// Records here carry only a Parent, and no method adds children. Calling this twice before
        /// AddComputationListRecord keeps only the second object.
        /// </summary>
        public void AddGST_ComputationListData()
        {
            child.Parent = DataGST__ComputationListData;
            DataGST__ComputationListData = new gst_ComputationListData();
        }

        /// <summary>
        /// Queues the pending record even if AddGST_ComputationListData was never called for it.
        /// </summary>
        public void AddComputationListRecord()
        {
            ComputationDataList.Add(child);
            child = new EntityPChild();
        }
        
       
        /// <summary>
        /// Returns false when no attempt assigns the remote result. The list is serialized on each
        /// attempt, and the handler's dialog result is discarded.
        /// </summary>
        public bool InsertComputationListData(out BrasatiaException.BrasatiaException webexception)
        {
            bool flag = false;
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    byte[] buffer = ObjectSerializer.Serialize(ComputationDataList);
                    remoteProxy = RemoteConnection.Connect();
                    flag = remoteProxy.GST_ComputationListData_DALC_ComputationListDataRegister(buffer, ref webexception);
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
                    ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(6057));
                }
                break;
            } while (true);
            return flag;
        }

        /// <summary>
        /// Passes _DealerType along with the period keys to the remote read, and returns an empty
        /// DataSet if no attempt assigns one.
        /// </summary>
        public DataSet GetData(long AssesseeId, long PremiseId, int Fyear, int MonthId, GSTUtility.DealerType _DealerType, out BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            webexception = ErrorHandler.SetWebException();
            do
            {
                try
                {
                    remoteProxy = RemoteConnection.Connect();
                    ds = remoteProxy.DALC_GetComputationListData(AssesseeId, PremiseId, Fyear, MonthId, _DealerType, ref webexception);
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
                    DialogResult result = ErrorHandler.HandleCatchException(this, oexp, ResourceLoader.GetString(2891));
                }
                break;
            } while (true);

            return ds;
        }

    }
}
