/*
 * Collects purchase register records on the client and sends them to, or reads them from,
 * GST_2PurchageRegisterMaster_BLC through a remote proxy. The caller fills the public Data fields
 * and moves each one into the current EntityPChild with the Add methods. AddPurchageRegisterRecord
 * then appends that record to lst, and the insert and update methods serialize the whole list into
 * bytes and send it. Every remote method follows one pattern: create a proxy from strConnFactory,
 * make a single BLC call, destroy the proxy, and on an exception show a message whose answer
 * decides whether the loop runs again. Lookups pass AssesseeId, PremiseId, Fyear and MonthId
 * straight through and return DataSets.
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
    public class GST_2PurchageRegisterMaster_BLL : bll_UtilFunction
    {
        private WebtelException.WebtelException webexception;
        /// <summary>
        /// Answer from the last exception dialog. Every remote method's do-while loop tests it
        /// after a catch; a successful call breaks out without reading it.
        /// </summary>
        private DialogResult res;
        /// <summary>
        /// Finished records, in the order AddPurchageRegisterRecord appended them. The insert and
        /// update calls send this list whole.
        /// </summary>
        private List<EntityPChild> lst;
        /// <summary>
        /// The record being built. The master and item Add methods fill it, and
        /// AddPurchageRegisterRecord moves it into lst and starts a new one.
        /// </summary>
        private EntityPChild Detailcs;
        /// <summary>
        /// Scratch entities the caller fills before calling the matching Add method. Each Add
        /// passes the current instance on and then replaces it with a new one.
        /// </summary>
        public GST_2purchaseregistermaster DataGST_2PurchageRegisterMaster;
        public GST_2itemwisepurchaseregister DataGST_2ItemwisepurchaseRegister;
        public GST_2PurchaseRegisterMaster_Rep Data_GST_2PurchaseRegisterMaster_Rep;
        public GST_2ItemwisePurchaseRegister_Rep Data_GST_2ItemwisePurchaseRegister_Rep;
        public GST_2PurchageRegisterMaster_BLL()
        {
            lst = new List<EntityPChild>();
            Detailcs = new EntityPChild();
            DataGST_2PurchageRegisterMaster = new GST_2purchaseregistermaster();
            DataGST_2ItemwisepurchaseRegister = new GST_2itemwisepurchaseregister();
            Data_GST_2PurchaseRegisterMaster_Rep = new GST_2PurchaseRegisterMaster_Rep();
            Data_GST_2ItemwisePurchaseRegister_Rep = new GST_2ItemwisePurchaseRegister_Rep();
        }
        /// <summary>
        /// Returns lst itself, not a copy, so any change the caller makes shows up in what the next
        /// insert or update sends.
        /// </summary>
        public List<EntityPChild> getPurchaseRegisterRecordR2()
        {
            return lst;
        }
        /// <summary>
        /// Makes the current master entity the parent in Detailcs through ParentChild. The field is
        /// then replaced, so later edits by the caller go to a fresh object and not to the one just
        /// handed over.
        /// </summary>
        public void AddGST_2PurchageRegisterMaster()
        {
            Detailcs.ParentChild(DataGST_2PurchageRegisterMaster);
            DataGST_2PurchageRegisterMaster = new GST_2purchaseregistermaster();
        }
        /// <summary>
        /// Adds the current item line under Detailcs.Child, within the same record that the master
        /// methods fill. Call it once per item, because each call resets the field.
        /// </summary>
        public void AddGST_ItemwisePurchageRegister()
        {
            Detailcs.Child.ChildChild(DataGST_2ItemwisepurchaseRegister);
            DataGST_2ItemwisepurchaseRegister = new GST_2itemwisepurchaseregister();
        }
        /// <summary>
        /// Same steps as AddGST_2PurchageRegisterMaster, but with the _Rep master type, and also
        /// through ParentChild on the current Detailcs.
        /// </summary>
        public void AddGST_2PurchageRegisterMaster_Rep()
        {
            Detailcs.ParentChild(Data_GST_2PurchaseRegisterMaster_Rep);
            Data_GST_2PurchaseRegisterMaster_Rep = new GST_2PurchaseRegisterMaster_Rep();
        }
        /// <summary>
        /// Item counterpart of the _Rep master method, added through Detailcs.Child like
        /// AddGST_ItemwisePurchageRegister.
        /// </summary>
        public void AddGST_ItemwisePurchageRegister_Rep()
        {
            Detailcs.Child.ChildChild(Data_GST_2ItemwisePurchaseRegister_Rep);
            Data_GST_2ItemwisePurchaseRegister_Rep = new GST_2ItemwisePurchaseRegister_Rep();
        }
        /// <summary>
        /// Closes the current record by appending Detailcs to lst and starting a new EntityPChild,
        /// so anything added after this goes into the next record. Example: master A, items 1 and
        /// 2, this call, master B, item 3, this call leaves two records in lst.
        /// </summary>
        public void AddPurchageRegisterRecord()
        {
            lst.Add(Detailcs);
            Detailcs = new EntityPChild();
        }
        /// <summary>
        /// Sends every record in lst in one call and returns the BLC result. The result stays false
        /// when the user stops the loop after an exception.
        /// </summary>
        public bool InsertGST2PurchageRegister(out WebtelException.WebtelException webexception)
        {
            bool result = false;
            // Gives the out parameter a value before the loop, so it is set even when no attempt
            // succeeds; the BLC call receives it by ref and can replace it.
            webexception = new WebtelException.WebtelException();
            // A successful call breaks out of this loop. After an exception the loop runs again
            // only when the dialog answer left in res is Retry.
            do
            {
                try
                {
                    // A new proxy is created on each attempt, so a retry after a socket error
                    // connects again.
                    this.remoteProxy = this.strConnFactory.Create();
                    // The whole list is serialized, including records from any earlier send,
                    // because lst is not cleared in this method.
                    byte[] data = bin.Serialize(lst);
                    result = GST_2PurchageRegisterMaster_BLC.Insert(remoteProxy, data, ref webexception);
                    // Releases the proxy before the loop is left on success.
                    baseConn.DestroyInstance(remoteProxy);
                    break;
                }
                catch (System.Net.Sockets.SocketException)
                {
                    // Connection failure, where the dialog answer decides what happens next.
                    // Cancel is turned into Abort so the loop ends; any other answer also calls
                    // msg.AllMsg, and the loop repeats only if that answer was Retry.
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
                    // For any other failure, the answer to this message, shown with the CheckField
                    // kind, alone decides whether to retry.
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.CheckField);
                }
            } while (res == DialogResult.Retry);
            // Example: a SocketException answered with Retry runs the try block again with a new
            // proxy; answered with Cancel, the loop ends and false comes back.
            return result;
        }
        /// <summary>
        /// Fetches one invoice by InvoiceId. If the loop is stopped after an error, the empty
        /// DataSet created below is returned rather than null.
        /// </summary>
        public DataSet GetInvoiceData(long InvoiceId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetInvoiceData(this.remoteProxy, InvoiceId, out webexception);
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
        /// <summary>
        /// Asks the BLC whether an invoice with this InvoiceId and InvoiceNo exists. False comes
        /// back both when the BLC says no and when the loop is stopped after an exception.
        /// </summary>
        public bool IfInvoiceExist(long InvoiceId, string InvoiceNo, ref WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    result = GST_2PurchageRegisterMaster_BLC.IfInvoiceExist(this.remoteProxy, InvoiceId, InvoiceNo, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.SelectRecord);
                }
            } while (res == DialogResult.Retry);
            return result;
        }
        /// <summary>
        /// Invoice list for the given AssesseeId, PremiseId, Fyear and MonthId, which are passed
        /// unchanged to the BLC.
        /// </summary>
        public DataSet GetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetInvoiceList(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
        /// <summary>
        /// Same parameters and retry handling as GetInvoiceList, but calls the BLC's
        /// GetInvoiceListForComp.
        /// </summary>
        public DataSet GetInvoiceListForComp(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetInvoiceListForComp(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, Msg.CheckField);
                }
            } while (res == DialogResult.Retry);
            return ds;
        }

        /// <summary>
        /// Settled invoices for the same four keys. An empty DataSet comes back if the user stops
        /// after an error.
        /// </summary>
        public DataSet GetSettledInvoices(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetSettledInvoices(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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

        /// <summary>
        /// Sends the whole of lst to the BLC Update call, so the records must be built with the Add
        /// methods exactly as for an insert.
        /// </summary>
        public bool UpdatePurchaseRegister(out WebtelException.WebtelException webexception)
        {
            bool isRecordUpdated = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    // Serialization happens before the proxy is created here, so a serialization
                    // error reaches the general handler with the UpdateRecord message.
                    byte[] data = bin.Serialize(lst);
                    remoteProxy = this.strConnFactory.Create();
                    isRecordUpdated = GST_2PurchageRegisterMaster_BLC.Update(this.remoteProxy, data, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.UpdateRecord);
                }
            } while (res == DialogResult.Retry);
            return isRecordUpdated;
        }
        /// <summary>
        /// Deletes by invoice Id alone and does not touch lst.
        /// </summary>
        public bool DeletePurchaseRegisterByInvoiceId(long Id, out WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    result = GST_2PurchageRegisterMaster_BLC.Delete(this.remoteProxy, Id, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.Deletion);
                }
            } while (res == DialogResult.Retry);
            return result;
        }
        /// <summary>
        /// Current month data for the four keys, reported with the SelectRecord message kind when
        /// something other than a socket error occurs.
        /// </summary>
        public DataSet GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetCurrentMonthData(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.SelectRecord);
                }
            } while (res == DialogResult.Retry);
            return ds;
        }
        /// <summary>
        /// Yearly variant without MonthId; the remaining keys go to the BLC unchanged.
        /// </summary>
        public DataSet GetInvoiceListYearly(double AssesseeId, double PremiseId, int Fyear, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_2PurchageRegisterMaster_BLC.GetInvoiceListYearly(this.remoteProxy, AssesseeId, PremiseId, Fyear, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, Msg.CheckField);
                }
            } while (res == DialogResult.Retry);
            return ds;
        }

    }
}
