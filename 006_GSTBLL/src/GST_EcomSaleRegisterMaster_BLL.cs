/*
 * Builds e-commerce sale records from a master and item-wise lines, and inserts them or reads sale
 * data through clsGST_EcomSalesRegisterMaster. Callers fill the master and call
 * AddGST_EcomSaleRegisterMaster, fill and add each item line, then call AddEcomSaleRegisterRecord;
 * InsertEcomSaleRegister serializes all collected records. On a socket failure the close dialog's
 * answer is stored in the shared DR field. On any other exception the dialog's answer lives only
 * in a local variable, so Retry from it repeats the call without touching DR.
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
    public class GST_EcomSaleRegisterMaster_BLL : bll_UtilFunction
    {
        BrasatiaException.BrasatiaException webexception;
        DialogResult DR = new DialogResult();

        public GSTEntity.GST_EcomSalesRegisterMaster DataGST_EcomSaleRegisterMaster;
        public GSTEntity.GST_EcomItemwiseSaleRegister DataGST_EcomItemwiseSaleRegister;

        /// <summary>
        /// Records collected for InsertEcomSaleRegister; nothing in this class empties the list.
        /// </summary>
        List<GSTEntity.EntityPChild> ToEntityPChildEntity = new List<EntityPChild>();
        GSTEntity.EntityPChild EntityPChildEntity = new EntityPChild();

        public GST_EcomSaleRegisterMaster_BLL()
        {
            DataGST_EcomSaleRegisterMaster = new GST_EcomSalesRegisterMaster();
            DataGST_EcomItemwiseSaleRegister = new GST_EcomItemwiseSaleRegister();
        }
        public void AddGST_EcomSaleRegisterMaster()
        {
            EntityPChild.AddEntityKey(EntityPChildEntity, DataGST_EcomSaleRegisterMaster);
            DataGST_EcomSaleRegisterMaster = new GST_EcomSalesRegisterMaster();
        }
        public void AddGST_EcomItemwiseSaleRegister()
        {
            // Item lines take the key the current record holds at the call, so they must be added
            // before AddEcomSaleRegisterRecord starts a new record.
            GST_EcomItemwiseSaleRegister.AddEntityKey(EntityPChildEntity.GetEntityKey(), DataGST_EcomItemwiseSaleRegister);
            DataGST_EcomItemwiseSaleRegister = new GST_EcomItemwiseSaleRegister();
        }
        public void AddEcomSaleRegisterRecord()
        {
            // Moves the finished record into the list; one master with four item lines added
            // before this call makes one record.
            clsUtility.AddChildEntityInList(ToEntityPChildEntity, EntityPChildEntity);
            EntityPChildEntity = new EntityPChild();
        }

        /// <summary>
        /// This function is to create the new e-commerce sale entry and stores in the table
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>bool</returns>
        public bool InsertEcomSaleRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool flg = false;
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {
                    // Reserialized on every pass, so a repeat picks up the list as it stands at
                    // that moment.
                    byte[] Childentitybyte = clsUtility.getbytes(ToEntityPChildEntity);

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    flg = clsGST_EcomSalesRegisterMaster.InsertEcomSaleRegister(remoteProxy, Childentitybyte, ref webexception);
                    GetRemotClassObjectFunction.CloseConnectionObject(remoteProxy);

                    break;
                }
                catch (SocketException socketException)
                {
                    // No returns false; any other answer calls CloseApplication and, if that
                    // returns, the insert runs again unless the answer was Retry.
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
                    // The result goes into a local variable; only Retry runs the insert again.
                    DialogResult DR = ShowNormalDialogBox(exception, this.TracingLocationName + "#1");
                    if (DR != System.Windows.Forms.DialogResult.Retry)
                    {
                        break;
                    }
                }
            }
            return flg;
        }

        /// <summary>
        /// This function is to Get the e-commerce sale data
        /// </summary>
        /// <param name="webexception"></param>
        /// <returns>Dataset</returns>
        public DataSet GetEcomSaleData(ref BrasatiaException.BrasatiaException webexception)
        {
            // Returned empty when the fetch does not complete.
            DataSet ds = new DataSet();
            // The caller's ref holder is replaced by a new one before the remote call.
            webexception = new BrasatiaException.BrasatiaException();
            while (DR != System.Windows.Forms.DialogResult.Retry)
            {
                try
                {

                    remoteProxy = GetRemotClassObjectFunction.GetRemotClassObject();

                    ds = clsGST_EcomSalesRegisterMaster.GetEcomSaleData(remoteProxy,ref webexception);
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
                    // This local hides the field, so the shared DR is unchanged and later calls on
                    // the instance are unaffected; Retry fetches again and any other answer
                    // returns the empty DataSet.
                    DialogResult DR = ShowNormalDialogBox(exception, this.TracingLocationName + "#2");
                    if (DR != System.Windows.Forms.DialogResult.Retry)
                    {
                        break;
                    }
                }
            }
            return ds;
        }
    }
}
