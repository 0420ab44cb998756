/*
 * Handles sale records between the service and the data layer. Sale headers are filled through
 * DataGST_Sale, attached with AddGST_Sales, queued with AddSalesRecord, and sent by
 * InsertSaleRegister as one serialized array. Result and Set updates go to BaseDALC, while reads
 * and the is-read update use Sales_DALC. Failures become an empty DataSet or 0.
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
    class Sales_BLL
    {
        /// <summary>
        /// Grows with each AddSalesRecord call and is never emptied here.
        /// </summary>
        List<EntityPChild> SalesMasterList = new List<EntityPChild>();
        EntityPChild SalesMasters = new EntityPChild();
        public GST_PushDataSale DataGST_Sale = new GST_PushDataSale();

        /// <summary>
        /// Used only by GetSaleErrorlist. GetDataSaleslist declares a local of the same name.
        /// </summary>
        DataSet ds = new DataSet();

        public DataSet GetDataSaleslist()
        {
            // Returned empty if the DALC throws.
            DataSet ds = new DataSet();
            try
            {
                Sales_DALC oSalesDALC = new Sales_DALC();
                ds = oSalesDALC.GetDataSaleslist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateSaleResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Period and error list are forwarded unchanged. An exception yields 0.
                Status = oBaseDALC.UpdateSaleResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateSaleResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Same update without an error list.
                Status = oBaseDALC.UpdateSaleResult(year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateSaleSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // allIds is passed through as given.
                Status = oBaseDALC.UpdateSaleSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public bool InsertSaleRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Exists before the try, so a caught SocketException returns false with this object.
            // Other exception types reach the caller.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(SalesMasterList);
                Sales_DALC oSalesDALC = new Sales_DALC();
                result = oSalesDALC.InsertSaleRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public void AddGST_Sales()
        {
            // Attaches the filled header, then swaps in a new one. Calling this twice before
            // AddSalesRecord keeps only the second header.
            SalesMasters.Parents = DataGST_Sale;
            DataGST_Sale = new GST_PushDataSale();
        }

        public void AddSalesRecord()
        {
            // Queues by reference and starts a new entry. Example: two cycles give two queued
            // entries with separate headers.
            SalesMasterList.Add(SalesMasters);
            SalesMasters = new EntityPChild();
        }

        public DataSet GetSaleErrorlist()
        {
            try
            {
                // Reset first, so a throw returns an empty DataSet.
                ds = new DataSet();
                Sales_DALC oSalesDALC = new Sales_DALC();
                ds = oSalesDALC.GetSaleErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateSaleRegisterIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                Sales_DALC oSalesDALC = new Sales_DALC();
                // Uses Sales_DALC, not BaseDALC. Any exception gives 0.
                Status = oSalesDALC.UpdateSaleRegisterIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
