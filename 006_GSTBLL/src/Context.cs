using System.Data;
using GSTDALC;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace GSTBLL
{
    // The Context family: new Context() stands for the server's object, a da_* class wraps one data
    // class's calls on it, context.CloseConnection lets go of it.

    /// <summary>A connection to the server: it converts to the server's object.</summary>
    public class Context
    {
        public static implicit operator GetRemotClassObject(Context context)
        {
            return Remote.Open();
        }
    }

    public static class context
    {
        public static void CloseConnection(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }
    }

    public class da_API_Authentication
    {
        readonly GetRemotClassObject remote;

        public da_API_Authentication(GetRemotClassObject remoteObject)
        {
            remote = remoteObject;
        }

        public bool InsertRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_API_Authentication_DALC_API_AuthenticationRegister(data, ref e));

        public DataSet GetData_API_Authentication(long assesseeId, long premiseId, string gstin, string userId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetData_API_Authentication(assesseeId, premiseId, gstin, userId, ref e));
    }

    public class da_AssesseeLogin
    {
        readonly GetRemotClassObject remote;

        public da_AssesseeLogin(GetRemotClassObject remoteObject)
        {
            remote = remoteObject;
        }

        public bool Insert(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AssesseeLoginData_DALC_InsertGST_AssesseeLoginData(data, ref e));

        public DataSet Fetch_SingleRecord(out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AssesseeLoginData_DALC_GetDataGST_AssesseeLoginDataList(ref e));
    }

    /// <summary>The advance tax of the outward supplies (GSTR-1).</summary>
    public class da_AdvanceTaxImp
    {
        readonly GetRemotClassObject remote;

        public da_AdvanceTaxImp(GetRemotClassObject remoteObject)
        {
            remote = remoteObject;
        }

        public bool InsertRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxImp_DALC_InsertRegMaster(data, ref e));

        public bool UpdateRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_UpdateAdvanceTax(data, ref e));

        public bool DeleteRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_DeleteRegMaster(data, ref e));

        public bool DeleteRegisterData(out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxImp_DALC_DeleteAdvanceTaxRegister(ref e));

        public bool DeleteRegisterData(long advanceId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_DeleteRecordById(advanceId, ref e));

        public DataSet GetInvoicedata(long invoiceId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetAdvanceTaxImpInvoiceData(invoiceId, ref e));

        public DataSet GetAdvanceList(double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_GetAdvanceTaxList(assesseeId, premiseId, fyear, monthId, ref e));

        public DataSet GetAdvanceById(double assesseeId, double premiseId, int fyear, int monthId, double id, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_GetAdvanceById(assesseeId, premiseId, fyear, monthId, id, ref e));

        public DataSet GetCurrentMonthData(double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_GetCurrentMonthData(assesseeId, premiseId, fyear, monthId, ref e));

        public DataSet GetCurrentYearData(double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.AdvanceTaxImp_DALC_GetCurrentYearData(assesseeId, premiseId, fyear, ref e));
    }

    /// <summary>The advance tax of the inward supplies (GSTR-2).</summary>
    public class da_AdvanceTaxR2
    {
        readonly GetRemotClassObject remote;

        public da_AdvanceTaxR2(GetRemotClassObject remoteObject)
        {
            remote = remoteObject;
        }

        public bool InsertRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_InsertRegMaster(data, ref e));

        public bool UpdateRegisterData(byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_UpdateAdvanceTaxRegister(data, ref e));

        public bool DeleteRegisterData(out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_DeleteAdvanceTaxRegister(ref e));

        public bool DeleteRegisterData(long id, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_DeleteAdvanceTaxR2ById(id, ref e));

        public DataSet GetInvoicedata(long invoiceId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetAdvanceTaxR2InvoiceData(invoiceId, ref e));

        public DataSet GetAdvanceList(double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetAdvanceTaxR2List(assesseeId, premiseId, fyear, monthId, ref e));

        public DataSet GetCurrentMonthData(double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_GetCurrentMonthData(assesseeId, premiseId, fyear, monthId, ref e));

        public DataSet GetCurrentYearData(double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_AdvanceTaxR2_DALC_GetCurrentYearData(assesseeId, premiseId, fyear, ref e));
    }
}
