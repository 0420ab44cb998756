/*
 * Handles purchase credit/debit note records between the service and the data layer. Callers fill
 * DataGST_CrDrPurchase, call AddGST_CrDrPurchase to attach it to the pending entry, then call
 * AddCrDrPurchaseRecord to queue that entry. InsertDrCrNotePurchaseRegister serializes the whole
 * queue and passes it to DrCrNotePurchase_DALC with an exception object passed by ref. Result and
 * Set updates go through BaseDALC, while the is-read update and the queries use
 * DrCrNotePurchase_DALC.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using GSTEntity;
using System.Data;
using BrasatiaException;

namespace GST_API_WindowsService
{
    class DrCrNotePurchase_BLL
    {
        /// <summary>
        /// Accumulates queued entries for the insert. No method here empties it.
        /// </summary>
        List<EntityPChild> CrDrPurchaseList = new List<EntityPChild>();
        /// <summary>
        /// The entry being built. It only gets a header when AddGST_CrDrPurchase runs before
        /// AddCrDrPurchaseRecord.
        /// </summary>
        EntityPChild CrDrPurchase = new EntityPChild();
        public GST_PushCreditDebitNoteRegisterPurchase DataGST_CrDrPurchase = new GST_PushCreditDebitNoteRegisterPurchase();

        /// <summary>
        /// Shared by both query methods here. Each reassigns it, so a DataSet returned earlier
        /// stays referenced only until the next query.
        /// </summary>
        DataSet ds = new DataSet();
        public DataSet GetDataDrCrPurchaselist()
        {
            try
            {
                // Reset before the call, so a throw returns an empty DataSet and never a previous
                // result.
                ds = new DataSet();
                DrCrNotePurchase_DALC oDrCrNotePurchaseDALC = new DrCrNotePurchase_DALC();
                ds = oDrCrNotePurchaseDALC.GetDataDrCrPurchaselist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateDrCrNotePurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Passed unchanged to BaseDALC. Any exception yields 0.
                Status = oBaseDALC.UpdateDrCrNotePurchaseResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateDrCrNotePurchaseResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Overload with only the year and month, routed to the matching BaseDALC method.
                Status = oBaseDALC.UpdateDrCrNotePurchaseResult(year,month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateDrCrNotePurchaseSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // allIds goes through as given, and its format is set by BaseDALC.
                Status = oBaseDALC.UpdateDrCrNotePurchaseSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public bool InsertDrCrNotePurchaseRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Created before the try so the out value exists on every return path. Only
            // SocketException is caught; anything else reaches the caller.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                // Example: after two add cycles this serializes both entries into one byte array
                // for a single DALC call.
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(CrDrPurchaseList);
                DrCrNotePurchase_DALC oDrCrNotePurchaseDALC = new DrCrNotePurchase_DALC();
                result = oDrCrNotePurchaseDALC.InsertDrCrNotePurchaseRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public void AddGST_CrDrPurchase()
        {
            // The header is attached before the field is replaced. Swapping the two steps would
            // attach an empty header.
            CrDrPurchase.Parents = DataGST_CrDrPurchase;
            DataGST_CrDrPurchase = new GST_PushCreditDebitNoteRegisterPurchase();
        }

        public void AddCrDrPurchaseRecord()
        {
            // Queues the entry by reference, then starts a new one so the queued entry is not
            // changed by later edits.
            CrDrPurchaseList.Add(CrDrPurchase);
            CrDrPurchase = new EntityPChild();
        }

        public DataSet GetDrCrNotePurchaseErrorlist()
        {
            try
            {
                ds = new DataSet();
                DrCrNotePurchase_DALC oDrCrNotePurchaseDALC = new DrCrNotePurchase_DALC();
                ds = oDrCrNotePurchaseDALC.GetDrCrNotePurchaseErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateDrCrNotePurchaseIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                DrCrNotePurchase_DALC oDrCrNotePurchaseDALC = new DrCrNotePurchase_DALC();
                // Any exception gives 0, the same as the initial value.
                Status = oDrCrNotePurchaseDALC.UpdateDrCrNotePurchaseIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
