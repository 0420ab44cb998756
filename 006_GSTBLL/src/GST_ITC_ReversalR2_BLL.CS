namespace GSTBLL
{
    using DataAccessLayerGST;
    using GSTEntity;
    using GSTUtility;
    using System;
    using System.Collections.Generic;
    using System.Net.Sockets;
    using System.Windows.Forms;
    using BrasatiaException;

    public class GST_ITC_ReversalR2_BLL : bll_UtilFunction
    {
        // Fields
        private BrasatiaException webException;
        private DialogResult msg_dg;
        public EntityPChild ObjEPC;
        private List<EntityPChild> listObjectEntityPChild;
        public GST_ITC_ReversalR2 DataEntGST_ITC_ReversalR2;

        // Methods
        public GST_ITC_ReversalR2_BLL()
        {
            this.listObjectEntityPChild = new List<EntityPChild>();
            this.ObjEPC = new EntityPChild();
            this.DataEntGST_ITC_ReversalR2 = new GST_ITC_ReversalR2();
        }

        public void AddDataEntGST_ITC_ReversalR2_ToObjEPC_Parent()
        {
            base.AddEntityTo_ChildEntity(this.ObjEPC, this.DataEntGST_ITC_ReversalR2);
            this.DataEntGST_ITC_ReversalR2 = new GST_ITC_ReversalR2();
        }

        public void AddObjEPC_TolstEPC()
        {
            this.listObjectEntityPChild.Add(this.ObjEPC);
            this.ObjEPC = new EntityPChild();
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
                    status = new clsGST_ITC_ReversalR2().Insert(remoteProxy, bytes, ref webexception);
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
    }
}
