/*
 * Wraps the data-access calls for advance-tax purchase records and builds a batch of records to
 * upload. A caller fills the public DataGST_Advancetaxpurchase, calls AddGST_Advance to attach it
 * to the pending entry, and then calls AddAdvancetaxRecord to queue that entry.
 * InsertAdvanceTaxRegister turns the whole queue into bytes and passes them to
 * AdvanceTaxPurchase_DALC. The other methods each create a new data-access object per call and
 * return an empty DataSet or 0 when it throws.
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
    class AdvanceTaxPurchase_BLL
    {
        /// <summary>
        /// Queue that InsertAdvanceTaxRegister sends. Nothing in this class removes entries, so a
        /// second insert on the same instance sends the earlier entries again.
        /// </summary>
        List<EntityPChild> AdvancetaxList = new List<EntityPChild>();
        EntityPChild AdvancetaxMasters = new EntityPChild();
        public GST_PushAdvanceTaxRegisterPurchase DataGST_Advancetaxpurchase = new GST_PushAdvanceTaxRegisterPurchase();

        /// <summary>
        /// Reassigned by GetAdvanceTaxPurchaseErrorlist on every call.
        /// GetDataAdvanceTaxPurchaselist hides it with a local variable of the same name.
        /// </summary>
        DataSet ds = new DataSet();

        public DataSet GetDataAdvanceTaxPurchaselist()
        {
            // If the DALC call throws, this empty DataSet is returned. If the DALC returns null,
            // null is returned.
            DataSet ds = new DataSet();
            try
            {
                AdvanceTaxPurchase_DALC oAdvancetaxpurchaseDALC = new AdvanceTaxPurchase_DALC();
                ds = oAdvancetaxpurchaseDALC.GetDataAdvanceTaxPurchaselist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateAdvanceTaxPurchaseResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The error list, year and month are passed to BaseDALC unchanged. Any exception
                // gives 0, the same as the starting value.
                Status = oBaseDALC.UpdateAdvanceTaxPurchaseResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateAdvanceTaxPurchaseResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                Status = oBaseDALC.UpdateAdvanceTaxPurchaseResult(year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        /// <summary>
        /// allIds is passed through as given, so its format is whatever BaseDALC expects.
        /// </summary>
        public int UpdateAdvanceTaxPurchaseSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                Status = oBaseDALC.UpdateAdvanceTaxPurchaseSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public void AddGST_Advance()
        {
            // The order matters. Parents takes the filled header before the field is replaced, so
            // later writes to DataGST_Advancetaxpurchase go to a new header.
            AdvancetaxMasters.Parents = DataGST_Advancetaxpurchase;
            DataGST_Advancetaxpurchase = new GST_PushAdvanceTaxRegisterPurchase();
        }

        public void AddAdvancetaxRecord()
        {
            // Example: fill the header, call AddGST_Advance, call AddAdvancetaxRecord, then do it
            // all again. The list now holds two entries, each with its own header.
            AdvancetaxList.Add(AdvancetaxMasters);
            AdvancetaxMasters = new EntityPChild();
        }

        public bool InsertAdvanceTaxRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // This is set before the try, so the out parameter holds a fresh object even when a
            // SocketException is caught and false is returned. Other exception types are not
            // caught here.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(AdvancetaxList);
                AdvanceTaxPurchase_DALC oAdvancetaxDALL = new AdvanceTaxPurchase_DALC();
               result = oAdvancetaxDALL.InsertAdvancetaxRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public DataSet GetAdvanceTaxPurchaseErrorlist()
        {
            try
            {
                // The field is reset first, so a throw leaves an empty DataSet rather than the
                // result of the previous call.
                ds = new DataSet();
                AdvanceTaxPurchase_DALC oAdvanceTaxPurchaseDALC = new AdvanceTaxPurchase_DALC();
                ds = oAdvanceTaxPurchaseDALC.GetAdvanceTaxPurchaseErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateAdvanceTaxPurchaseIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                AdvanceTaxPurchase_DALC oAdvanceTaxPurchaseDALC = new AdvanceTaxPurchase_DALC();
                Status = oAdvanceTaxPurchaseDALC.UpdateAdvanceTaxPurchaseIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
