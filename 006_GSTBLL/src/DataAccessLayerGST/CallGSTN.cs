using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using GSTBLL;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace DataAccessLayerGST
{
    // The CallGSTN family of the business classes of another generation (PartyMaster_BLL,
    // GST_ImportFromTally_BLL, GST_ITC_ReversalR2_BLL, GST_InvoicesIssued_BLL): new CallGSTN(type) stands
    // for the server's object, a clsGST_* class wraps one data class's calls on it.

    /// <summary>A call to the server of the given type (clsUtility.Call_Type): it converts to the server's object.</summary>
    public class CallGSTN
    {
        readonly CallType callType;

        public CallGSTN(int callType)
        {
            this.callType = (CallType)callType;
        }

        public static implicit operator GetRemotClassObject(CallGSTN call)
        {
            if (call.callType != CallType.Server)
                throw new ArgumentException("Unknown call type " + (int)call.callType);
            return new RemoteFactory().Create();
        }
    }

    /// <summary>The messages of the family's failures.</summary>
    public static class _xcption
    {
        public const string SelectError = "The data can not be read.";
        public const string InsertError = "The data can not be saved.";
        public const string UpdateError = "The data can not be updated.";
        public const string DeleteError = "The data can not be deleted.";
        public const string SocketError = "The server can not be reached.";
    }

    public class CallBrasaTiaException
    {
        /// <summary>Before the call is tried again.</summary>
        public static void CallBrasaTiaExceptionMsg(bll_UtilFunction bll)
        {
            Trace.WriteLine(_BLLConstants.cst_Retrying);
        }

        public DialogResult _BrasaTiaException(bll_UtilFunction bll, Exception ex, string message)
        {
            return UtilityBLL.SetException(bll, ex, message);
        }
    }

    public static class clsReflection
    {
        public static byte[] ObjectToByteArray(List<EntityPChild> records)
        {
            return clsUtility.getbytes(records);
        }
    }

    public static class _webcontrol
    {
        public static string ObjectToString(object value)
        {
            return Convert.ToString(value);
        }
    }

    public class clsGST_PartyMaster
    {
        public DataSet CheckPartyExist(GetRemotClassObject remote, string partyCode, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_CheckPartyExist(partyCode, ref ex);
        public DataSet CheckPartyUnitCodeExist(GetRemotClassObject remote, string partyCode, string gstin, string unitCode, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_CheckPartyUnitCodeExist(partyCode, gstin, unitCode, ref ex);
        public DataSet GetDataPartylist(GetRemotClassObject remote, double assesseeId, double premiseId, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_GetDataPartylist(assesseeId, premiseId, ref ex);
        public DataSet GetDataParty_ById(GetRemotClassObject remote, int partyId, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_GetDataParty_ById(partyId, ref ex);
        public DataSet API_GetPartyMaster(GetRemotClassObject remote, double assesseeId, double premiseId, ref BrasatiaHolder ex, string partyCode) => remote.API_PartyMaster_DALC_GetDataPartylist(assesseeId, premiseId, ref ex, partyCode);
        public bool InsertParty(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_InsertPartyMaster(data, ref ex);
        public bool UpdatePartyMaster(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_UpdatePartyMaster(data, ref ex);
        public bool UpdatePartyMasterData(GetRemotClassObject remote, string query, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_UpdatePartyMasterData(query, ref ex);
        public bool Delete(GetRemotClassObject remote, double assesseeId, double premiseId, ref BrasatiaHolder ex) => remote.PartyMaster_DALC_DeletePartyMaster(assesseeId, premiseId, ref ex);
    }

    public class clsGST_ImportFromTally
    {
        public DataSet GST_ImportFromTally(GetRemotClassObject remote, double assesseeId, double premiseId, ref BrasatiaHolder ex) => remote.DALC_GetImportFromTallyData(assesseeId, premiseId, ref ex);
        public bool Insert_GST_ImportFromTally(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.GSTImportFromTally_DALC_ImportFromTallyRegister(data, ref ex);
        public bool DeleteGST_ImportFromTally(GetRemotClassObject remote, long assesseeId, long premiseId, int fyear, int monthId, ref BrasatiaHolder ex) => remote.TallyImportSettingMas_DALC_DeleteImportdata(assesseeId, premiseId, fyear, monthId, ref ex);
    }

    public class clsGST_ITC_ReversalR2
    {
        public bool Insert(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.GST_ITC_ReversalR2_DALC_Insert(data, ref ex);
    }

    public class clsGST_InvoicesIssued
    {
        public bool Insert(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.GST_InvoicesIssued_DALC_InsertGST_InvoicesIssued(data, ref ex);
        public bool UpdateInvoiceIssued(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.InvoicesIssued_DALC_updateInvoicesIssued(data, ref ex);
        public bool DeleteGST_InvoicesIssued(GetRemotClassObject remote, double id, ref BrasatiaHolder ex) => remote.InvoicesIssued_DALC_DeleteInvoicesIssued(id, ref ex);
        public DataSet GetInvoiceIssuedData(GetRemotClassObject remote, double assesseeId, double premiseId, double fyear, double monthId, ref BrasatiaHolder ex) => remote.GST_InvoicesIssued_DALC_GetDataGST_InvoicesIssuedListByAssesseeIDPremiseIDFYear(assesseeId, premiseId, fyear, monthId, ref ex);
    }
}
