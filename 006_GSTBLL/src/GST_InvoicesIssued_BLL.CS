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

    public class GST_InvoicesIssued_BLL : bll_UtilFunction
    {
        // Fields
        private BrasatiaException webException;
        private DialogResult msg_dg;
        public EntityPChild ObjEPC;
        private List<EntityPChild> listObjectEntityPChild;
        public GST_InvoicesIssued DataEntGST_InvoicesIssued;

        // Methods
        public GST_InvoicesIssued_BLL()
        {
            this.listObjectEntityPChild = new List<EntityPChild>();
            this.ObjEPC = new EntityPChild();
            this.DataEntGST_InvoicesIssued = new GST_InvoicesIssued();
        }

        public void AddDataEntGST_InvoicesIssued_ToObjEPC_Parent()
        {
            base.AddEntityTo_ChildEntity(this.ObjEPC, this.DataEntGST_InvoicesIssued);
            this.DataEntGST_InvoicesIssued = new GST_InvoicesIssued();
        }

        public void AddObjEPC_TolstEPC()
        {
            this.listObjectEntityPChild.Add(this.ObjEPC);
            this.ObjEPC = new EntityPChild();
        }

        public bool DeleteInvoiceIssued(double ID, out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_InvoicesIssued().DeleteGST_InvoicesIssued(remoteProxy, ID, ref webexception);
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
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.DeleteError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }

        public DataSet GetInvoiceIssuedData(double AssesseeID, double PremiseID, double FYear, double MonthId, ref BrasatiaException webexception)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_InvoicesIssued().GetInvoiceIssuedData(remoteProxy, AssesseeID, PremiseID, FYear, MonthId, ref webexception);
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
            return dataSet;
        }

        public bool Insert(out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    byte[] bytes = clsReflection.ObjectToByteArray(this.listObjectEntityPChild);
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_InvoicesIssued().Insert(remoteProxy, bytes, ref webexception);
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

        public bool UpdateInvoiceIssued(out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    byte[] bytes = clsReflection.ObjectToByteArray(this.listObjectEntityPChild);
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_InvoicesIssued().UpdateInvoiceIssued(remoteProxy, bytes, ref webexception);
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
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.UpdateError);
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
