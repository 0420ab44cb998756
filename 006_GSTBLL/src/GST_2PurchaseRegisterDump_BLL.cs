/*
 * Builds lists of purchase register records in three shapes (Dump types, GST_2 types and GST_
 * types), sends them, and reads dump lists through GST_2PurchaseRegisterDump_BLC. Here item lines
 * go onto the master entity's own Child first. A single Add...Record call then puts that master
 * into Detailcs, appends Detailcs to lst and resets both. All three shapes share lst and Detailcs,
 * so Insert sends whichever records were appended, mixed or not. Each remote call creates a proxy,
 * calls the BLC once and destroys the proxy, and retries only when the error dialog answer is
 * Retry.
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
    public class GST_2PurchaseRegisterDump_BLL : bll_UtilFunction
    {
        private WebtelException.WebtelException webexception;
        /// <summary>
        /// Dialog answer from the last exception; the retry loops run again only while it is Retry.
        /// </summary>
        private DialogResult res;
        /// <summary>
        /// Records appended by any of the three Add...Record methods, sent whole by Insert.
        /// </summary>
        private List<EntityPChild> lst;
        private EntityPChild Detailcs;

        /// <summary>
        /// Current master and item entities for the GST_2 shape, filled by the caller before the
        /// Add methods.
        /// </summary>
        public GST_2purchaseregistermaster DataGST_2PurchageRegisterMaster;
        public GST_2itemwisepurchaseregister DataGST_2ItemwisepurchaseRegister;
        /// <summary>
        /// Current master and item entities for the dump shape.
        /// </summary>
        public GST_2purchaseregistermasterDump DataGST_2purchaseregistermasterDump;
        public GST_2itemwisepurchaseregisterDump DataGST_2itemwisepurchaseregisterDump;

        /// <summary>
        /// Third shape, used by the methods ending in 2A.
        /// </summary>
        public GST_PurchageRegisterMaster DataGST_PurchageRegisterMaster;
        public GST_ItemwisePurchageRegister DataGST_ItemwisePurchageRegister;

        public GST_2PurchaseRegisterDump_BLL()
        {
            lst = new List<EntityPChild>();
            Detailcs = new EntityPChild();
            DataGST_2PurchageRegisterMaster = new GST_2purchaseregistermaster();
            DataGST_2ItemwisepurchaseRegister = new GST_2itemwisepurchaseregister();
            DataGST_2purchaseregistermasterDump = new GST_2purchaseregistermasterDump();
            DataGST_2itemwisepurchaseregisterDump = new GST_2itemwisepurchaseregisterDump();

            DataGST_PurchageRegisterMaster = new GST_PurchageRegisterMaster();
            DataGST_ItemwisePurchageRegister = new GST_ItemwisePurchageRegister();

        }
        /// <summary>
        /// Returns the live list, not a copy.
        /// </summary>
        public List<EntityPChild> getPurchaseRegisterRecordR2()
        {
            return lst;
        }
        /// <summary>
        /// Attaches the current dump item to the current dump master's Child, not to Detailcs.
        /// Items must therefore be added before AddPurchageRegisterRecordDump moves that master
        /// into a record.
        /// </summary>
        public void AddGST_ItemwisePurchageRegisterDump()
        {
            DataGST_2purchaseregistermasterDump.Child.ChildChild(DataGST_2itemwisepurchaseregisterDump);
            DataGST_2itemwisepurchaseregisterDump = new GST_2itemwisepurchaseregisterDump();
        }
        /// <summary>
        /// Order matters: the master goes into Detailcs, Detailcs goes into lst, and only then are
        /// both replaced. Example: two items then this call gives one record with both items; an
        /// item added afterwards belongs to the next master.
        /// </summary>
        public void AddPurchageRegisterRecordDump()
        {
            Detailcs.ParentChild(DataGST_2purchaseregistermasterDump);
            lst.Add(Detailcs);
            DataGST_2purchaseregistermasterDump = new GST_2purchaseregistermasterDump();
            Detailcs = new EntityPChild();
        }

        /// <summary>
        /// GST_2 shape item, attached to the current GST_2 master's Child.
        /// </summary>
        public void AddGST_ItemwisePurchageRegister()
        {
            DataGST_2PurchageRegisterMaster.Child.ChildChild(DataGST_2ItemwisepurchaseRegister);
            DataGST_2ItemwisepurchaseRegister = new GST_2itemwisepurchaseregister();
        }
        /// <summary>
        /// Wraps the current GST_2 master into a record, appends it, then resets the master and
        /// Detailcs.
        /// </summary>
        public void AddPurchageRegisterRecord()
        {
            Detailcs.ParentChild(DataGST_2PurchageRegisterMaster);
            lst.Add(Detailcs);
            DataGST_2PurchageRegisterMaster = new GST_2purchaseregistermaster();
            Detailcs = new EntityPChild();
        }

        /// <summary>
        /// GST_ shape item, attached to the current GST_ master's Child.
        /// </summary>
        public void AddGST_ItemwisePurchageRegister2A()
        {
            DataGST_PurchageRegisterMaster.Child.ChildChild(DataGST_ItemwisePurchageRegister);
            DataGST_ItemwisePurchageRegister = new GST_ItemwisePurchageRegister();
        }
        /// <summary>
        /// Same three steps as the other record methods, for the GST_ master type.
        /// </summary>
        public void AddPurchageRegisterRecord2A()
        {
            Detailcs.ParentChild(DataGST_PurchageRegisterMaster);
            lst.Add(Detailcs);
            DataGST_PurchageRegisterMaster = new GST_PurchageRegisterMaster();
            Detailcs = new EntityPChild();
        }

        /// <summary>
        /// Sends all of lst. Serialization happens before the proxy exists, so a serialization
        /// error reaches the general handler with the Insert message.
        /// </summary>
        public bool Insert(out WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    byte[] data = bin.Serialize(lst);
                    this.remoteProxy = this.strConnFactory.Create();
                    result = GST_2PurchaseRegisterDump_BLC.Insert(this.remoteProxy, data, out webexception);
                    baseConn.DestroyInstance(this.remoteProxy); ;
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
        /// Dump invoice list for the four keys; an empty DataSet comes back if the loop is stopped
        /// after an error.
        /// </summary>
        public DataSet GetDumpInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchaseRegisterDump_BLC.GetDumpInvoiceList(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
                    baseConn.DestroyInstance(remoteProxy);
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
        /// <summary>
        /// Same keys and handling as GetDumpInvoiceList, but calls the R2 lookup and uses the
        /// SelectRecord message kind.
        /// </summary>
        public DataSet GetDumpInvoiceListR2(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchaseRegisterDump_BLC.GetDumpInvoiceListR2(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
                    baseConn.DestroyInstance(remoteProxy);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.SelectRecord);
                }
            } while (res == DialogResult.Retry);
            return ds;
        }
    }
}
