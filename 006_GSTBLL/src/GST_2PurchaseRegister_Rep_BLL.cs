/*
 * Builds purchase register records and saves or lists them through GST_2PurchaseRegister_Rep_BLC.
 * The Add methods put master and item entities into the current EntityPChild, Detailcs, and
 * AddPurchaseRegisterRecord appends it to lst. InsertPurchaseRegister serializes the whole list
 * and sends it to Insert_Rep. Each remote call creates a proxy, calls the BLC once and destroys
 * the proxy, looping again only while the error dialog answer is Retry.
 */
using GSTEntity;
using GSTUtility;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using WebtelException;

namespace GSTBLL
{
    public class GST_2PurchaseRegister_Rep_BLL : bll_UtilFunction
    {
        private WebtelException.WebtelException webexception;
        /// <summary>
        /// Dialog answer from the last exception; the loops repeat only while it is Retry.
        /// </summary>
        private DialogResult res;
        /// <summary>
        /// Finished records, sent whole by InsertPurchaseRegister.
        /// </summary>
        private List<EntityPChild> lst;
        /// <summary>
        /// Record being built; the master and item Add methods fill it until
        /// AddPurchaseRegisterRecord moves it into lst.
        /// </summary>
        private EntityPChild Detailcs;

        public GST_2purchaseregistermaster DataGST_2purchaseregistermaster;
        public GST_2itemwisepurchaseregister DataGST_2itemwisepurchaseregister;

        public GST_2PurchaseRegisterMaster_Rep Data_GST_2PurchaseRegisterMaster_Rep;
        public GST_2ItemwisePurchaseRegister_Rep Data_GST_2ItemwisePurchaseRegister_Rep;

        public GST_2PurchaseRegister_Rep_BLL()
        {
            lst = new List<EntityPChild>();
            Detailcs = new EntityPChild();

            DataGST_2purchaseregistermaster = new GST_2purchaseregistermaster();
            DataGST_2itemwisepurchaseregister = new GST_2itemwisepurchaseregister();

            Data_GST_2PurchaseRegisterMaster_Rep = new GST_2PurchaseRegisterMaster_Rep();
            Data_GST_2ItemwisePurchaseRegister_Rep = new GST_2ItemwisePurchaseRegister_Rep();
        }
        /// <summary>
        /// Sets the current master as parent in Detailcs, then replaces the field so later edits by
        /// the caller go to a fresh object.
        /// </summary>
        public void AddGST_PurchaseRegisterMaster()
        {
            Detailcs.ParentChild(DataGST_2purchaseregistermaster);
            DataGST_2purchaseregistermaster = new GST_2purchaseregistermaster();
        }
        /// <summary>
        /// Adds one item under Detailcs.Child; call it once per item, because the field is reset
        /// after each call.
        /// </summary>
        public void AddGST_ItemwisePurchaseRegister()
        {
            Detailcs.Child.ChildChild(DataGST_2itemwisepurchaseregister);
            DataGST_2itemwisepurchaseregister = new GST_2itemwisepurchaseregister();
        }

        /// <summary>
        /// _Rep master counterpart, also through ParentChild on Detailcs.
        /// </summary>
        public void AddGST_PurchaseRegisterMaster_Rep()
        {
            Detailcs.ParentChild(Data_GST_2PurchaseRegisterMaster_Rep);
            Data_GST_2PurchaseRegisterMaster_Rep = new GST_2PurchaseRegisterMaster_Rep();
        }
        /// <summary>
        /// _Rep item counterpart, added through Detailcs.Child.
        /// </summary>
        public void AddGST_ItemwisePurchaseRegister_Rep()
        {
            Detailcs.Child.ChildChild(Data_GST_2ItemwisePurchaseRegister_Rep);
            Data_GST_2ItemwisePurchaseRegister_Rep = new GST_2ItemwisePurchaseRegister_Rep();
        }
        /// <summary>
        /// Appends the current record and starts a new one. Example: master, three items, this call
        /// gives one record in lst holding three items.
        /// </summary>
        public void AddPurchaseRegisterRecord()
        {
            lst.Add(Detailcs);
            Detailcs = new EntityPChild();
        }
        /// <summary>
        /// Sends the whole of lst to Insert_Rep and returns false if the loop is stopped after an
        /// exception. The list is left unchanged afterwards.
        /// </summary>
        public bool InsertPurchaseRegister(out WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    byte[] data = bin.Serialize(lst);
                    this.remoteProxy = this.strConnFactory.Create();
                    result = GST_2PurchaseRegister_Rep_BLC.Insert_Rep(this.remoteProxy, data, out webexception);
                    baseConn.DestroyInstance(this.remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException)
                {
                    res = ExceptionMsg.addMsg(this);
                    if (res == DialogResult.Cancel)
                    {
                        res = DialogResult.Abort;
                    }
                    else
                    {
                        msg.AllMsg(this);
                    }
                }
                catch (Exception ex)
                {
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.Insert);
                }
            } while (res == DialogResult.Retry);
            return result;
        }
        /// <summary>
        /// Takes long ids and an out parameter; the values pass straight to the BLC, and an empty
        /// DataSet comes back if the user stops after an error.
        /// </summary>
        public DataSet GetInvoiceList(long AssesseeId, long PremiseId, int Fyear, int MonthId, out WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchaseRegister_Rep_BLC.GetInvoiceList(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
                    baseConn.DestroyInstance(this.remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException)
                {
                    res = ExceptionMsg.addMsg(this);
                    if (res == DialogResult.Cancel)
                    {
                        res = DialogResult.Abort;
                    }
                    else
                    {
                        msg.AllMsg(this);
                    }
                }
                catch (Exception ex)
                {
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.CheckField);
                }
            } while (res == DialogResult.Retry);
            return ds;
        }
    }
}
