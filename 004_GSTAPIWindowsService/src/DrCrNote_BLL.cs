/*
 * Handles credit/debit note records for sales, mirroring the purchase version with DrCrNote_DALC
 * and GST_PushCreditDebitNoteRegister. A record is built by filling DataGST_CrDrSales, calling
 * AddGST_CrDr, then AddCrDrRecord. InsertDrCrNoteRegister then sends all queued entries as one
 * serialized byte array. The query and update methods each wrap one data-access call and return an
 * empty DataSet or 0 when it throws.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using GSTEntity;
using System.Data;
using BrasatiaException;

namespace GST_API_WindowsService
{
    class DrCrNote_BLL
    {

        /// <summary>
        /// Holds every queued entry for the insert. It is never cleared here, so it keeps growing
        /// across inserts on one instance.
        /// </summary>
        List<EntityPChild> CrDrSalesList = new List<EntityPChild>();
        EntityPChild CrDrSales = new EntityPChild();
        public GST_PushCreditDebitNoteRegister DataGST_CrDrSales = new GST_PushCreditDebitNoteRegister();

        /// <summary>
        /// Reassigned by both query methods on each call.
        /// </summary>
        DataSet ds = new DataSet();
        public DataSet GetDataDrCrlist()
        {
            try
            {
                // Assigned before the DALC call, so a failure returns an empty DataSet.
                ds = new DataSet();
                DrCrNote_DALC oDrCrNoteDALC = new DrCrNote_DALC();
                ds = oDrCrNoteDALC.GetDataDrCrlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateDrCrNoteResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The year and month are passed to BaseDALC unchanged. An exception maps to 0.
                Status = oBaseDALC.UpdateDrCrNoteResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateDrCrNoteResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Same update without an error list.
                Status = oBaseDALC.UpdateDrCrNoteResult(year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateDrCrNoteSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The IDs string is passed through without being checked.
                Status = oBaseDALC.UpdateDrCrNoteSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public bool InsertDrCrNoteRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // The out object exists before the try. The DALC can fill it through ref; after a
            // caught SocketException it stays as created, with result false.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                // Sends all entries queued so far, including those from earlier inserts on this
                // instance.
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(CrDrSalesList);
                DrCrNote_DALC oDrCrNoteDALC = new DrCrNote_DALC();
                result = oDrCrNoteDALC.InsertDrCrNoteRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public void AddGST_CrDr()
        {
            // Takes the filled header first, then replaces the field. Calling this twice before
            // AddCrDrRecord leaves only the second header on the entry.
            CrDrSales.Parents = DataGST_CrDrSales;
            DataGST_CrDrSales = new GST_PushCreditDebitNoteRegister();
        }

        public void AddCrDrRecord()
        {
            // Without a prior AddGST_CrDr the queued entry keeps whatever Parents a new
            // EntityPChild has.
            CrDrSalesList.Add(CrDrSales);
            CrDrSales = new EntityPChild();
        }

        public DataSet GetDrCrNoteErrorlist()
        {
            try
            {
                ds = new DataSet();
                DrCrNote_DALC oDrCrNoteDALC = new DrCrNote_DALC();
                ds = oDrCrNoteDALC.GetDrCrNoteErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateDrCrNoteIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                DrCrNote_DALC oDrCrNoteDALC = new DrCrNote_DALC();
                // Uses DrCrNote_DALC, not BaseDALC.
                Status = oDrCrNoteDALC.UpdateDrCrNoteIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
