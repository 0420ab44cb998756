/*
 * Collects TCS credit entries and saves or reads them over a remote proxy. The caller fills
 * DataGST_TCSCreditReceived and calls AddGST_TCSCredit to place it in the current record, then
 * AddTCSCreditRecord to append that record to lst. InsertTCSCreditReceived and
 * UpdateTCSCreditReceived serialize the whole list and send it. Inserts go through
 * GST_2TCSCreditReceived_BLC, while the update and both lookups go through
 * GST_TCSCreditReceived_BLC. Every call retries only while the error dialog answer is Retry.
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
    public class GST_2TCSCreditReceived_BLL : bll_UtilFunction
    {
        private WebtelException.WebtelException webexception;
        /// <summary>
        /// Answer from the last exception dialog, tested by each retry loop after a catch.
        /// </summary>
        private DialogResult res;
        /// <summary>
        /// Finished records, sent whole by the insert and update methods.
        /// </summary>
        private List<EntityPChild> lst;
        /// <summary>
        /// Record being built; AddGST_TCSCredit fills it and AddTCSCreditRecord moves it into lst.
        /// </summary>
        private EntityPChild Detailcs;
        /// <summary>
        /// Entry the caller fills before calling AddGST_TCSCredit.
        /// </summary>
        public GST_2TCSCreditReceivedcs DataGST_TCSCreditReceived;

        public GST_2TCSCreditReceived_BLL()
        {
            lst = new List<EntityPChild>();
            Detailcs = new EntityPChild();
            DataGST_TCSCreditReceived = new GST_2TCSCreditReceivedcs();
        }

        /// <summary>
        /// Makes the current entry the parent in Detailcs, then replaces the field so later edits
        /// by the caller do not reach the entry just handed over.
        /// </summary>
        public void AddGST_TCSCredit()
        {
            Detailcs.ParentChild(DataGST_TCSCreditReceived);
            DataGST_TCSCreditReceived = new GST_2TCSCreditReceivedcs();
        }

        /// <summary>
        /// Appends the current record and starts a new one. Example: two
        /// AddGST_TCSCredit/AddTCSCreditRecord pairs leave two records in lst.
        /// </summary>
        public void AddTCSCreditRecord()
        {
            lst.Add(Detailcs);
            Detailcs = new EntityPChild();
        }

        /// <summary>
        /// Sends every record in lst; the result stays false when the loop is stopped after an
        /// exception.
        /// </summary>
        public bool InsertTCSCreditReceived(out WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    // Serialization happens before the proxy is created, so a serialization error
                    // is reported with the Insert message.
                    byte[] data = bin.Serialize(lst);
                    this.remoteProxy = this.strConnFactory.Create();
                    result = GST_2TCSCreditReceived_BLC.Insert(this.remoteProxy, data, out webexception);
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
                    res = ExceptionMsg.addMsg(this, ex, GSTUtility.Msg.Insert);
                }
            } while (res == DialogResult.Retry);
            return result;
        }

        /// <summary>
        /// Sends the same serialized lst as the insert, so records are built the same way.
        /// </summary>
        public bool UpdateTCSCreditReceived(out WebtelException.WebtelException webexception)
        {
            bool result = false;
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    byte[] data = bin.Serialize(lst);
                    this.remoteProxy = this.strConnFactory.Create();
                    // Unlike the insert, this call goes through GST_TCSCreditReceived_BLC.
                    result = GST_TCSCreditReceived_BLC.Update(this.remoteProxy, data, out webexception);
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
        /// TCS credit data for AssesseeId, PremiseId, Fyear and MonthId; an empty DataSet comes
        /// back if the user stops after an error.
        /// </summary>
        public DataSet GetTCSCreditData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_TCSCreditReceived_BLC.GetTCSCreditData(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
        /// Same keys and handling as GetTCSCreditData, but calls the compare lookup and uses the
        /// CheckField message kind.
        /// </summary>
        public DataSet GetTCSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref WebtelException.WebtelException webexception)
        {
            DataSet ds = new DataSet();
            webexception = new WebtelException.WebtelException();
            do
            {
                try
                {
                    this.remoteProxy = this.strConnFactory.Create();
                    ds = GST_TCSCreditReceived_BLC.GetTCSCreditDataForCompare(this.remoteProxy, AssesseeId, PremiseId, Fyear, MonthId, out webexception);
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
