/*
 * Builds credit distribution records on the client and sends, reads or deletes them through a
 * remote service via clsGST_CreditDistributionMaster. A caller fills
 * DataGST_CreditDestributionMaster and calls AddGST_CreditDestributionMaster, fills and adds each
 * DataGST_CreditDestributionDetails, and then calls AddCreditDestributionRecord to move the built
 * EntityPChild into ToEntityPChildEntity. InsertCreditDistributionRegister serializes that whole
 * list to bytes and sends it. Each remote method opens a proxy, calls, closes it and leaves its
 * loop; a SocketException offers to close the application and any other exception is shown once.
 * DR is shared by all methods of an instance, so once it holds Retry every later call returns its
 * default result without a remote call.
 */
using GSTEntity;
using GSTDALC;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Data;
using BrasatiaException;
using System.Windows.Forms;
namespace GSTBLL
{
    /// <summary>
    /// remoteProxy, the dialog helpers, CloseApplication and TracingLocationName are inherited
    /// through bll_UtilFunction.
    /// </summary>
    public class GST_CreditDistributionMaster_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        /// <summary>
        /// Starts as DialogResult.None and is shared by the three remote methods, so a Retry stored
        /// by one of them stops the loops of the others on this instance.
        /// </summary>
        DialogResult DR = new DialogResult();

        /// <summary>
        /// Callers set values on these two public objects before calling the matching Add method,
        /// which then swaps in a new empty object.
        /// </summary>
        public GSTEntity.GST_CreditDistributionMaster DataGST_CreditDestributionMaster;
        public GSTEntity.GST_CreditDistributionDetails DataGST_CreditDestributionDetails;

        /// <summary>
        /// Collects each finished record; InsertCreditDistributionRegister serializes the whole
        /// list, and nothing in this class empties it.
        /// </summary>
        List<GSTEntity.EntityPChild> ToEntityPChildEntity = new List<EntityPChild>();
        /// <summary>
        /// The record currently being built; masters and details added now attach to it until
        /// AddCreditDestributionRecord moves it into the list.
        /// </summary>
        GSTEntity.EntityPChild EntityPChildEntity = new EntityPChild();

        public GST_CreditDistributionMaster_BLL()
        {
            DataGST_CreditDestributionMaster = new GST_CreditDistributionMaster();
            DataGST_CreditDestributionDetails = new GST_CreditDistributionDetails();
        }

        public void AddGST_CreditDestributionMaster()
        {
            // The filled master is handed to the current record, then the field points at a new
            // master so later edits through it cannot reach the one just added.
            EntityPChild.AddEntityKey(EntityPChildEntity, DataGST_CreditDestributionMaster);
            DataGST_CreditDestributionMaster = new GST_CreditDistributionMaster();
        }

        public void AddGST_CreditDestributionDetails()
        {
            // Details take the key the current record holds at the moment of the call, so they
            // must be added while that record is still being built, before
            // AddCreditDestributionRecord replaces it.
            GST_CreditDistributionDetails.AddEntityKey(EntityPChildEntity.GetEntityKey(), DataGST_CreditDestributionDetails);
            DataGST_CreditDestributionDetails = new GST_CreditDistributionDetails();
        }

        public void AddCreditDestributionRecord()
        {
            // The finished record joins the list and a new one starts, so the next master and
            // details form a separate record; two full build sequences leave two entries to send.
            clsUtility.AddChildEntityInList(ToEntityPChildEntity, EntityPChildEntity);
            EntityPChildEntity = new EntityPChild();
        }

        /// <summary>
        /// This function is to create the new credit distribution and stores in the table
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool InsertCreditDistributionRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flg = false;
            // An out parameter must be assigned before any return, and this fresh holder is also
            // what the remote call receives by ref to report into.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    // Serializing inside the try sends a failure here to the generic catch, which
                    // ends the insert with false; the bytes cover every record added on this
                    // instance.
                    byte[] Childentitybyte = clsUtility.getbytes(ToEntityPChildEntity);

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    flg = clsGST_CreditDistributionMaster.InsertCreditDistributionRegister(remoteProxy, Childentitybyte, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    // Here No ends the call with false and any other answer calls
                    // CloseApplication; if that returns, the loop tries again unless the answer
                    // was Retry.
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    // The error is shown once and the insert stops.
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#1");
                    break;
                }
            }
            return flg;
        }
        

        /// <summary>
        /// This function is to Get the Credit Distribution Data
        /// </summary>
        /// <param name="CrDistributionMasterId"></param>
        /// <param name="AssesseeId"></param>
        /// <param name="PremiseId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetCreditDistributionData(double CrDistributionMasterId,double AssesseeId,double PremiseId,ref BrasatiaException.BrasatiaException webexception)
        {
            // An empty DataSet, not null, is returned when the fetch does not complete, so callers
            // always get an object, possibly with no tables.
            DataSet ds = new DataSet();
            // Because the parameter is ref, the caller's holder is replaced by a new one before
            // the remote call can fill it.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    ds = clsGST_CreditDistributionMaster.GetCreditDistributionData(remoteProxy,CrDistributionMasterId,AssesseeId,PremiseId ,ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#2");
                    break;
                }
            }
            return ds;
        }

        /// <summary>
        /// This function is to Delete Child Entry For Credit Distribution
        /// </summary>
        /// <param name="CrDistributionMasterId"></param>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet DeleteCreditDistributionChildData(double CrDistributionMasterId, out BrasatiaException.BrasatiaException webexception)
        {
            // The DataSet returned by the delete call itself is what the caller receives; it stays
            // empty when the call does not complete.
            DataSet ds = new DataSet();
            // Assigned first because an out parameter must be set on every path, including a break
            // before the remote call.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    ds = clsGST_CreditDistributionMaster.DeleteCreditDistributionChildData(remoteProxy, CrDistributionMasterId, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);
                    break;
                }
                catch (SocketException socketException)
                {
                    DR = ShowCloseApplicationDialogBox();
                    if (DR == System.Windows.Forms.DialogResult.No)
                    {
                        break;
                    }
                    else
                    {
                        CloseApplication();
                    }
                }
                catch (Exception exception)
                {
                    ShowNormalDialogBox(exception, this.TracingLocationName + "#3");
                    break;
                }
            }
            return ds;
        }
    }
}
