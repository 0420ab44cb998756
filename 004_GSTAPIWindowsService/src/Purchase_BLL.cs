/*
 * Unlike the other wrappers, UpdatePurchaseResult with an error list logs the exception message
 * through UtilityFunction before returning 0. Purchase headers are filled through
 * DataGST_Purchase, attached with AddGST_Purchase, queued with AddPurchaseRecord, and sent as one
 * byte array by InsertPurchaseRegister. Result and Set updates go to BaseDALC, while queries and
 * the is-read update use Purchase_DALC.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using GSTEntity;
using System.Data;
using BrasatiaException;
using GST_Utility;

namespace GST_API_WindowsService
{
    /// <summary>
    /// Collects purchase records for upload and writes results back.
    /// </summary>
    class Purchase_BLL
    {
        /// <summary>
        /// Queued entries for InsertPurchaseRegister. The list is not cleared after an insert, so a
        /// later insert on the same instance includes them again.
        /// </summary>
        List<EntityPChild> PurchaseMasterList = new List<EntityPChild>();
        EntityPChild PurchaseMasters = new EntityPChild();
        public GST_PushDataPurchase DataGST_Purchase = new GST_PushDataPurchase();

        /// <summary>
        /// Shared by GetDataPurchaselist and GetPurchaseErrorlist, and replaced on each of their
        /// calls.
        /// </summary>
        DataSet ds = new DataSet();

        public DataSet GetDataPurchaselist()
        {
            try
            {
                // Reset before the call, so a throw returns an empty DataSet instead of the other
                // query's earlier result.
                ds = new DataSet();
                Purchase_DALC oPurchaseDALC = new Purchase_DALC();
                ds = oPurchaseDALC.GetDataPurchaselist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdatePurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The year and month pass through to BaseDALC unchanged.
                Status = oBaseDALC.UpdatePurchaseResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
                // Only the message is logged. The return value is still 0, as on any failure.
                UtilityFunction.WriteErrorLog("UpdatePurchaseResult Exception : " + ex.Message);
            }
            return Status;

        }

        public int UpdatePurchaseResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Overload with no error list. Its exceptions are not logged and also yield 0.
                Status = oBaseDALC.UpdatePurchaseResult(year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;

        }

        public int UpdatePurchaseSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The IDs string reaches BaseDALC unchanged.
                Status = oBaseDALC.UpdatePurchaseSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;

        }

        public bool InsertPurchaseRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Assigned outside the try so the out parameter is set on every return. The DALC may
            // replace its contents through ref.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                // Example: after two add cycles this serializes both entries into one array for
                // one DALC call.
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(PurchaseMasterList);
                Purchase_DALC oPurchaseDALC = new Purchase_DALC();
                result = oPurchaseDALC.InsertPurchaseRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public void AddGST_Purchase()
        {
            // The header is attached before the field is replaced, so later writes to
            // DataGST_Purchase go to a new header.
            PurchaseMasters.Parents = DataGST_Purchase;
            DataGST_Purchase = new GST_PushDataPurchase();
        }

        public void AddPurchaseRecord()
        {
            // Call AddGST_Purchase first, or Parents is left unset on the added record.
            PurchaseMasterList.Add(PurchaseMasters);
            // A new entry replaces the queued one, so later AddGST_Purchase calls do not change
            // entries already in the list.
            PurchaseMasters = new EntityPChild();
        }

        public DataSet GetPurchaseErrorlist()
        {
            try
            {
                ds = new DataSet();
                Purchase_DALC oPurchaseDALC = new Purchase_DALC();
                ds = oPurchaseDALC.GetPurchaseErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdatePurchaseRegisterIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                Purchase_DALC oPurchaseDALC = new Purchase_DALC();
                // Any exception gives 0.
                Status = oPurchaseDALC.UpdatePurchaseRegisterIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
