/*
 * Wraps the server facade's purchase register, dump, report and TCS credit calls for callers that
 * keep a WebtelException variable. It also holds the small steps that surround such a call. A
 * caller serializes its records with bin, calls a *_BLC method on a facade object, and reads the
 * holder. On an unreachable server it shows ExceptionMsg.addMsg and, on Retry, writes msg.AllMsg's
 * trace before trying again. On any other failure it uses the addMsg overload that takes the
 * exception, and at the end baseConn.DestroyInstance releases the object. Each *_BLC method is one
 * Remote.Call whose lambda forwards the arguments and its ref holder to a single facade method.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;
using WebtelHolder = WebtelException.WebtelException;

namespace GSTBLL
{
    // The strConnFactory family (strConnFactory, bin, baseConn, ExceptionMsg, msg and the *_BLC classes):
    // its callers hold WebtelException, the holder the facade fills is its BrasatiaException subtype.

    public static class bin
    {
        /// <summary>
        /// Gives the same bytes as EntityBytes.Serialize; the Insert and Update methods below take
        /// them as data.
        /// </summary>
        public static byte[] Serialize(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }
    }

    public static class baseConn
    {
        /// <summary>
        /// Ends the caller's use of the facade object by passing it to Remote.Release; no other
        /// wrapper here releases anything.
        /// </summary>
        public static void DestroyInstance(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }
    }

    public static class ExceptionMsg
    {
        /// <summary>The server cannot be reached: Retry tries again, Cancel gives the call up.</summary>
        public static DialogResult addMsg(bll_UtilFunction bll)
        {
            return bll.ShowMessageSrvConn();
        }

        /// <summary>
        /// The step value is turned into text with ToString and shown as the location of the
        /// failure, so the message names the step rather than a method.
        /// </summary>
        public static DialogResult addMsg(bll_UtilFunction bll, Exception ex, GSTUtility.Msg step)
        {
            return UtilityBLL.SetException(bll, ex, step.ToString());
        }
    }

    /// <summary>
    /// A call that is tried again writes the retry constant to the trace first, which leaves one
    /// trace line for each retry.
    /// </summary>
    public static class msg
    {
        /// <summary>Before the call is tried again.</summary>
        public static void AllMsg(bll_UtilFunction bll)
        {
            Trace.WriteLine(_BLLConstants.cst_Retrying);
        }
    }

    public static class GST_2PurchageRegisterMaster_BLC
    {
        /// <summary>
        /// Only this method takes the holder by ref, but it is passed on as out, so Remote.Call
        /// never reads what the caller put in it.
        /// </summary>
        public static bool Insert(GetRemotClassObject remote, byte[] data, ref WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST2PurchageRegisterMaster_DALC_InsertPurchageRegisterMaster(data, ref e));

        public static bool Update(GetRemotClassObject remote, byte[] data, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.PurchaseRegisterMaster_DALC_UpdatePurchaseRegisterMaster(data, ref e));

        /// <summary>
        /// A purchase invoice is deleted by its long id alone.
        /// </summary>
        public static bool Delete(GetRemotClassObject remote, long invoiceId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST2PurchageRegisterMaster_DALC_DeletePurchageRegisterR2ById(invoiceId, ref e));

        /// <summary>
        /// The id and the number are both sent to the facade, which decides how they are matched.
        /// </summary>
        public static bool IfInvoiceExist(GetRemotClassObject remote, long invoiceId, string invoiceNo, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.DALC_IfPurR2InvoiceExist(invoiceId, invoiceNo, ref e));

        public static DataSet GetInvoiceData(GetRemotClassObject remote, long invoiceId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.DALC_GetPurchaseInvoiceDataR2(invoiceId, ref e));

        /// <summary>
        /// This read and the three that follow take the same assessee, premise, fyear and month
        /// arguments and differ only in the facade method they call.
        /// </summary>
        public static DataSet GetInvoiceList(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2AGetInvoiceList(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetInvoiceListForComp(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2AGetInvoiceListForComp(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetSettledInvoices(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2GetSettledInvoices(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetCurrentMonthData(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2GetCurrentMonthData(assesseeId, premiseId, fyear, monthId, ref e));

        /// <summary>
        /// The yearly list leaves out the month and filters by assessee, premise and fyear alone.
        /// </summary>
        public static DataSet GetInvoiceListYearly(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST2PurchageRegisterMaster_DALC_GetInvoiceListYearly(assesseeId, premiseId, fyear, ref e));
    }

    public static class GST_2PurchaseRegisterDump_BLC
    {
        /// <summary>
        /// Dump rows have their own facade insert, apart from the register insert above.
        /// </summary>
        public static bool Insert(GetRemotClassObject remote, byte[] data, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST2PurchageRegisterMaster_DALC_InsertPurchageRegisterMasterDump(data, ref e));

        public static DataSet GetDumpInvoiceList(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2DumpGetInvoiceList(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetDumpInvoiceListR2(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GSTR2DumpGetInvoiceListR2(assesseeId, premiseId, fyear, monthId, ref e));
    }

    public static class GST_2PurchaseRegister_Rep_BLC
    {
        /// <summary>
        /// The report reads below take long ids for assessee and premise, where the other classes
        /// here take doubles.
        /// </summary>
        public static bool Insert_Rep(GetRemotClassObject remote, byte[] data, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST_2PurchaseRegister_Rep_DALC_Insert(data, ref e));

        public static DataSet GetInvoiceList(GetRemotClassObject remote, long assesseeId, long premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST_2PurchaseRegister_Rep_DALC_GetInvoicelist(assesseeId, premiseId, fyear, monthId, ref e));
    }

    public static class GST_2TCSCreditReceived_BLC
    {
        /// <summary>
        /// The insert here and the update in the next class call the same GST_2TCSCreditReceived
        /// facade family.
        /// </summary>
        public static bool Insert(GetRemotClassObject remote, byte[] data, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST_2TCSCreditReceived_DALC_InsertTCSCredit(data, ref e));
    }

    public static class GST_TCSCreditReceived_BLC
    {
        public static bool Update(GetRemotClassObject remote, byte[] data, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.GST_2TCSCreditReceived_DALC_UpdateTCSCredit(data, ref e));

        public static DataSet GetTCSCreditData(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.DALC_GSTR2GetTCSCreditData(assesseeId, premiseId, fyear, monthId, ref e));

        /// <summary>
        /// Takes the same arguments as GetTCSCreditData but calls the facade's compare variant.
        /// </summary>
        public static DataSet GetTCSCreditDataForCompare(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out WebtelHolder webexception) => Remote.Call(out webexception, (ref BrasatiaHolder e) => remote.DALC_GSTR2GetTCSCreditDataForCompare(assesseeId, premiseId, fyear, monthId, ref e));
    }
}
