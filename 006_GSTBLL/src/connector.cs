/*
 * Wraps the server facade's premise, pending and signatory calls in static methods that each take
 * a facade object the caller already holds. Most of them pass Remote.Call the caller's out holder
 * and a lambda that forwards their arguments, plus the lambda's own ref holder, to one facade
 * method. What that facade method returns becomes the wrapper's result. The holder is an out
 * parameter everywhere, so whatever the caller's variable held before is replaced. No method here
 * opens or releases the facade object, so a caller can run several wrappers on one object between
 * getPosSocket and PosDisconnect.
 */
using System.Collections.Generic;
using System.Data;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace GSTBLL
{
    // The getPosSocket family: getPosSocket() gives the server's object, connector wraps the premise,
    // pending and signatory data classes' calls on it, PosDisconnect lets go of it.

    public static class connector
    {
        /// <summary>
        /// The bytes go to the facade's premise insert unchanged; the bool is whatever the facade
        /// call reports through Remote.Call.
        /// </summary>
        public static bool SavePremiseMaster(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_Insert(data, ref e));

        public static bool UpdatePremise(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_Update(data, ref e));

        /// <summary>
        /// This overload takes no filter and asks for every premise; the next method uses the same
        /// facade method name with an assessee id as its argument.
        /// </summary>
        public static DataSet Get_Premise_Master_All(GetRemotClassObject remote, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetAllPremiseList(ref e));

        public static DataSet Get_Premise_Master_Ass(GetRemotClassObject remote, double assesseeId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetAllPremiseList(assesseeId, ref e));

        /// <summary>
        /// The id here is a long user id, unlike the double ids of the neighbouring reads, and it
        /// selects the premises assigned to that user.
        /// </summary>
        public static DataSet Get_Premise_Master_Ass_Login(GetRemotClassObject remote, long userId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetAssigedPremiseList(userId, ref e));

        public static DataSet Get_GSTData_PremiseMaster(GetRemotClassObject remote, double premiseId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GetDataGST_ByPremiseMasterId_DALC(premiseId, ref e));

        public static DataSet GetPremiseDataByGSTIN(GetRemotClassObject remote, string gstin, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetPremiseDataByGSTIN(gstin, ref e));

        public static DataSet GetPremiseDataByGSTINForAPI(GetRemotClassObject remote, string gstin, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetPremiseDataByGSTINForAPI(gstin, ref e));

        public static DataSet GetPremiseDataByBusVirticalCode(GetRemotClassObject remote, string code, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_GetPremiseDataByBusVirticalCode(code, ref e));

        /// <summary>
        /// The assessee id, GSTIN and premise id go to the company-master check in that order, and
        /// its bool comes straight back.
        /// </summary>
        public static bool IsGstinExist(GetRemotClassObject remote, double assesseeId, string gstin, double premiseId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_CompanyMaster_DALC_IsGstinExist(assesseeId, gstin, premiseId, ref e));

        public static bool IsGstinBlankMoreThenOne(GetRemotClassObject remote, double assesseeId, string stateCode, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_CompanyMaster_DALC_IsGstinBlankMoreThenOneSameState(assesseeId, stateCode, ref e));

        /// <summary>
        /// res is a ref parameter, which a C# lambda cannot capture, so this call goes to the
        /// facade directly instead of through Remote.Call.
        /// </summary>
        public static bool IsBusinessVerticalExist(GetRemotClassObject remote, long businessVerticalId, out BrasatiaHolder ex, ref string res)
        {
            // The caller gets a fresh holder even when the facade leaves it alone; the facade may
            // still replace it through the ref argument.
            ex = new BrasatiaHolder();
            return remote.GST_PremiseMaster_DALC_IsBusinessVerticalUsed(businessVerticalId, ref ex, ref res);
        }

        /// <summary>
        /// delFlag is passed on as given; no range is checked here.
        /// </summary>
        public static bool Update_BusinessVertical_Delflag(GetRemotClassObject remote, long businessVerticalId, int delFlag, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PremiseMaster_DALC_UpdateDelFlag(businessVerticalId, delFlag, ref e));

        /// <summary>The pending masters and their details are entities of the one pending save.</summary>
        public static bool SaveGST_PendingMaster(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PendingMaster_DALC_InsertPending(data, ref e));

        /// <summary>
        /// Detail bytes go through the same pending insert as the master bytes, so the two save
        /// methods reach one facade call.
        /// </summary>
        public static bool SaveGST_PendingDetails(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex)
        {
            return SaveGST_PendingMaster(remote, data, out ex);
        }

        public static DataSet Get_Assesse_PendingMaster(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetPendingMasterData(assesseeId, premiseId, fyear, ref e));

        public static DataSet Get_Assesse_PendingMasterDetails(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetPendingDetailsData(assesseeId, premiseId, fyear, ref e));

        /// <summary>
        /// The lambda returns true only because Remote.Call needs a value; the wrapper is void and
        /// drops it, so failures show only in the holder.
        /// </summary>
        public static void DeletePendingMaster(GetRemotClassObject remote, double masterId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => { remote.DALC_DeletePendingMasterData(masterId, ref e); return true; });

        /// <summary>
        /// Details are removed by the assessee, premise and fyear together, not by one row id.
        /// </summary>
        public static void DeletePendingMasterDetails(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => { remote.DALC_DeleteDetailsData(assesseeId, premiseId, fyear, ref e); return true; });

        public static bool SaveGST_PrimaryAuthorisedSignatory(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GST_PrimaryAuthorisedSignatory_DALC_InsertGST_PrimaryAuthorisedSignatory(data, ref e));
    }

    /// <summary>The record list's steps in the getPosSocket and clsCommon families.</summary>
    public static class EntityListExtensions
    {
        /// <summary>
        /// AddData and AddEPCToList both append to the end of the list; called on a null list, they
        /// throw NullReferenceException from Add.
        /// </summary>
        public static void AddData(this List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }

        public static void AddEPCToList(this List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }

        /// <summary>
        /// Gives the same bytes as EntityBytes.Serialize, the form that the insert and update
        /// wrappers pass on.
        /// </summary>
        public static byte[] Serialize(this List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }
    }
}
