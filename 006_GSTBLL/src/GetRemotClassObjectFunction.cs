using System.Collections.Generic;
using System.Data;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace GSTBLL
{
    // The GetRemotClassObjectFunction family: the server's object, clsApplication's start-up checks,
    // clsUtility's record steps, and the clsGST_* wrappers of the data classes' calls.

    public static class GetRemotClassObjectFunction
    {
        public static GetRemotClassObject GetRemotClassObject()
        {
            return Remote.Open();
        }

        public static void CloseConnectionObject(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }
    }

    /// <summary>The start-up checks of the application database, on the server.</summary>
    public static class clsApplication
    {
        public static bool CheckMySqlDatabase(GetRemotClassObject remote) => remote.GSTApplicatationClass_CheckMySqlDatabase();
        public static bool CheckOrganisationMaster(GetRemotClassObject remote) => remote.GSTApplicatationClass_CheckOrganisationMaster();
        public static bool CreateOrganisationMaster(GetRemotClassObject remote) => remote.GSTApplicatationClass_CreateOrganisationMaster();
        public static bool RepairDatabase(GetRemotClassObject remote) => remote.GSTApplicatationClass_RepairDatabase();
        public static bool CheckAssesseeExist(GetRemotClassObject remote) => remote.OrganisationMaster_DALC_CheckAssesseeExist();
        public static bool CheckPremiseExist(GetRemotClassObject remote) => remote.GST_PremiseMaster_DALC_CheckPremiseExist();
        public static bool CheckPremiseForAuditorVersion(GetRemotClassObject remote) => remote.GST_PremiseMaster_DALC_CheckPremiseForAuditorVersion();
    }

    /// <summary>How the GSTN family calls the server.</summary>
    public enum CallType
    {
        /// <summary>Through the server's object (the facade 002 publishes).</summary>
        Server = 1
    }

    public static class clsUtility
    {
        public static CallType Call_Type = CallType.Server;

        public static int ToInt(this CallType callType)
        {
            return (int)callType;
        }

        public static byte[] getbytes(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }

        public static void AddChildEntityInList(List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }
    }

    /// <summary>The outward debit and credit notes (GSTR-1).</summary>
    public static class clsGST_Credit_Debit_Note_Register
    {
        public static bool InsertDebitCreditRegister(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.CreditDebitMaster_DALC_InsertCreditDebitNote(data, ref ex);
        public static bool UpdateDebitCreditRegister(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.CrDb_DALC_Update(data, ref ex);
        public static bool DeleteCreditDebitNoteRegister(GetRemotClassObject remote, ref BrasatiaHolder ex) => remote.CreditDebitRegisterMaster_DALC_DeleteCreditDebitRegisterMaster(ref ex);
        public static DataSet GetDrCrData(GetRemotClassObject remote, long noteId, ref BrasatiaHolder ex) => remote.DALC_GetDrCrData(noteId, ref ex);
        public static DataSet GetDrCrData_dup(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, ref BrasatiaHolder ex) => remote.CreditDebitMaster_DALC_GetDrCrData_dup(assesseeId, premiseId, fyear, monthId, ref ex);
        public static DataSet GetCurrentMonthData(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, ref BrasatiaHolder ex) => remote.GST_DbCr_DALC_GetCurrentMonthData(assesseeId, premiseId, fyear, monthId, ref ex);
    }

    public static class clsGST_Credit_DebitNoteRegisterMaster
    {
        public static bool IfNoteExist(GetRemotClassObject remote, long noteId, string noteNo, double partyId, double assesseeId, double premiseId, string noteType, int fyear, ref BrasatiaHolder ex) => remote.GST_CreditDebitRegisterMaster_DALC_IfNoteExist(noteId, noteNo, partyId, assesseeId, premiseId, noteType, fyear, ref ex);
    }

    public static class clsGST_CreditDebitNoteRegisterMaster
    {
        public static bool DeleteNoteById(GetRemotClassObject remote, long noteId, ref BrasatiaHolder ex) => remote.DbCrNoteMaster_DALC_DeleteNoteByNoteId(noteId, ref ex);
    }

    public static class clsGST_DebitCreditNoteRegisterMaster
    {
        public static DataSet GetDrCrList(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, ref BrasatiaHolder ex) => remote.GST_DbCr_DALC_GetDbCrList(assesseeId, premiseId, fyear, monthId, ref ex);
        public static DataSet GetDrCrListYearly(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, ref BrasatiaHolder ex) => remote.GST_DbCr_DALC_GetDbCrListYearly(assesseeId, premiseId, fyear, ref ex);
    }

    public static class clsGST_CreditDistributionMaster
    {
        public static bool InsertCreditDistributionRegister(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.GST_CreditDistributionMaster_DALC_InsertCreditDistributionMaster(data, ref ex);
        public static DataSet GetCreditDistributionData(GetRemotClassObject remote, double masterId, double assesseeId, double premiseId, ref BrasatiaHolder ex) => remote.DALC_GetCreditDistributionData(masterId, assesseeId, premiseId, ref ex);
        public static DataSet DeleteCreditDistributionChildData(GetRemotClassObject remote, double masterId, ref BrasatiaHolder ex) => remote.GST_CreditDistributionMaster_DALC_DeleteCreditDistributionChildData(masterId, ref ex);
    }

    public static class clsGST_Document
    {
        public static bool InsertDocument(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.Document_DALC_InsertDocument(data, ref ex);
        public static DataSet GetDocumentByAssesseeIdPremiseId(GetRemotClassObject remote, double assesseeId, double premiseId, ref BrasatiaHolder ex) => remote.Dodument_GetDataDocumentlist(assesseeId, premiseId, ref ex);
    }

    public static class clsGST_EcomSalesRegisterMaster
    {
        public static bool InsertEcomSaleRegister(GetRemotClassObject remote, byte[] data, ref BrasatiaHolder ex) => remote.EcomSaleRegisterMaster_DALC_InsertEcomSaleRegisterMaster(data, ref ex);
        public static DataSet GetEcomSaleData(GetRemotClassObject remote, ref BrasatiaHolder ex) => remote.DALC_GetEcomSaleData(ref ex);
    }
}
