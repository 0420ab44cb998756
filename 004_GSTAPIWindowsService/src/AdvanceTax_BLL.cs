/*
 * Handles advance-tax records the same way as the purchase variant, using AdvanceTax_DALC and
 * GST_PushAdvanceTaxRegister. Records are built in two steps, header then entry, and then sent in
 * one serialized batch. Each read or update call wraps a single data-access call and returns an
 * empty DataSet or 0 when that call throws.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using GSTEntity;
using System.Data;
using BrasatiaException;

namespace GST_API_WindowsService
{
    class AdvanceTax_BLL
    {
        /// <summary>
        /// Grows with each AddAdvancetaxRecord call and is only read at insert time. The list is
        /// never cleared, so repeated inserts on one instance include every earlier entry.
        /// </summary>
        List<EntityPChild> AdvancetaxList = new List<EntityPChild>();
        EntityPChild AdvancetaxMasters = new EntityPChild();
        public GST_PushAdvanceTaxRegister DataGST_Advancetax = new GST_PushAdvanceTaxRegister();

        /// <summary>
        /// Only GetAdvanceTaxSaleErrorlist uses this field, and it holds that method's last result
        /// until the next call.
        /// </summary>
        DataSet ds = new DataSet();

        public DataSet GetDataAdvanceTaxlist()
        {
            // This local hides the field, so this method leaves the field's DataSet untouched.
            DataSet ds = new DataSet();
            try
            {
                AdvanceTax_DALC oAdvancetaxDALC = new AdvanceTax_DALC();
                ds = oAdvancetaxDALC.GetDataAdvanceTaxlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateAdvanceTaxResult(List<Push_ErrorList> objErrorList, int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The period arguments go straight to BaseDALC. A thrown exception and a zero
                // result both come back as 0.
                Status = oBaseDALC.UpdateAdvanceTaxResult(objErrorList, year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateAdvanceTaxResult(int year, int month)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // Overload with no error list, for the same period-based update.
                Status = oBaseDALC.UpdateAdvanceTaxResult(year, month);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdateAdvanceTaxSet(string allIds)
        {
            int Status = 0;
            try
            {
                BaseDALC oBaseDALC = new BaseDALC();
                // The IDs string is not checked or parsed here.
                Status = oBaseDALC.UpdateAdvanceTaxSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public void AddGST_Advance()
        {
            // Attaches the header just filled, then swaps in a new one. If this is called twice
            // before AddAdvancetaxRecord, the second header replaces the first on the same entry.
            AdvancetaxMasters.Parents = DataGST_Advancetax;
            DataGST_Advancetax = new GST_PushAdvanceTaxRegister();
        }

        public void AddAdvancetaxRecord()
        {
            // The entry is queued by reference and a new one replaces it, so later AddGST_Advance
            // calls never change entries already queued.
            AdvancetaxList.Add(AdvancetaxMasters);
            AdvancetaxMasters = new EntityPChild();
        }

        public bool InsertAdvanceTaxRegister(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Always assigned before the try. The DALC may update it through ref, and a caught
            // SocketException leaves it as created here, with result false.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(AdvancetaxList);
                AdvanceTax_DALC oAdvancetaxDALL = new AdvanceTax_DALC();
                result = oAdvancetaxDALL.InsertAdvancetaxRegister_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public DataSet GetAdvanceTaxSaleErrorlist()
        {
            try
            {
                ds = new DataSet();
                AdvanceTax_DALC oAdvanceTaxSaleDALC = new AdvanceTax_DALC();
                ds = oAdvanceTaxSaleDALC.GetAdvanceTaxSaleErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdateAdvanceTaxSaleIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                AdvanceTax_DALC oAdvanceTaxSaleDALC = new AdvanceTax_DALC();
                // Uses AdvanceTax_DALC rather than BaseDALC, unlike the Set and Result updates.
                Status = oAdvanceTaxSaleDALC.UpdateAdvanceTaxSaleIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }
    }
}
