/*
 * Loads the sales register lines whose IsCompleted is 0 or null, ordered by year, month and
 * invoice number, and also the lines with IsRead 0 together with their sync result. It also
 * decodes a byte payload of EntityPChild rows and writes them through InsertNew. When
 * AppDatabasetype is ORACLE, both the query text and the result column types are adjusted. Errors
 * from the queries are swallowed.
 */
using System;
using System.Data;
using GSTEntity;
using WebtelException;
using System.Collections.Generic;

namespace GST_API_WindowsService
{
    class Sales_DALC : BaseDALC
    {
        public DataSet GetDataSaleslist()
        {
            DataSet ds = new DataSet();
            DataSet NewDs = null;
            try
            {
                string sqlText = @"Select ID,PartyCode,InvoiceNo,Date,Value,HSNCode,TaxableValue,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,ItemType,SupplyType,POS,ReverseCharge,ProvisionalAssessment,ShippingBillNo,ShippingBillDate,State,GSTIN,BusVerticalCode,UnitCode,Year,Month,LineItemCode,EcomGSTIN, ItemQuantity, UQC, PortCode,VoucherNo, VoucherDate, VoucherType, ItemName, MismatchFlag, ItemHead,PartyUnitCode,PartyGSTIN, IsModified from gst_saleregister Where IsCompleted=0 or IsCompleted is null order by year,month,InvoiceNo ";

                if(AppDatabasetype== DatabaseType.ORACLE)
                {
                    // The Oracle text reads InvDate and aliases it as the quoted identifier
                    // "Date", so the result column keeps the same name as in the default query.
                    sqlText = @"Select ID,PartyCode,InvoiceNo,InvDate as ""Date"",Value,HSNCode,TaxableValue,IGSTRate,IGSTValue,CGSTRate,CGSTValue,SGSTRate,SGSTValue,CESSRate,CESSValue,ItemType,SupplyType,POS,ReverseCharge,ProvisionalAssessment,ShippingBillNo,ShippingBillDate,State,GSTIN,BusVerticalCode,UnitCode,Year,Month,LineItemCode,EcomGSTIN, ItemQuantity, UQC, PortCode,VoucherNo, VoucherDate, VoucherType, ItemName, MismatchFlag, ItemHead,PartyUnitCode,PartyGSTIN, IsModified from gst_saleregister Where IsCompleted=0 or IsCompleted is null order by year,month,InvoiceNo ";
                }
                

                ds = GetDataSet(sqlText);

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // Column types can't change once a table holds rows. So an empty clone gets
                    // Year, Month and MismatchFlag retyped to int before the rows are loaded
                    // through a reader and converted.
                    NewDs = ds.Clone();
                    NewDs.Tables[0].Columns["Year"].DataType = typeof(int);
                    NewDs.Tables[0].Columns["Month"].DataType = typeof(int);
                    NewDs.Tables[0].Columns["MismatchFlag"].DataType = typeof(int);
                    NewDs.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
                else
                {
                    NewDs = ds.Copy();
                }

            }
            catch (Exception)
            {
            }
            // Null if anything above throws, including a result that has no table at index 0.
            return NewDs;
        }

        public bool InsertSaleRegister_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // EntityPChild.GetByteList decodes the payload and a new Sales_DALC writes it. The
            // bool result and the ref exception are passed straight back.
            List<EntityPChild> lstUpdate = EntityPChild.GetByteList(bData);
            Sales_DALC obj = new Sales_DALC();
            result = obj.InsertNew(lstUpdate, ref webexception);

            return result;
        }

        public DataSet GetSaleErrorlist()
        {
            DataSet ds = new DataSet();
            try
            {
                //sqlText will hold our query text
                string sqlText = "Select Id as ID, LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_saleregister where IsRead=0 ";

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    sqlText = "Select Id as ID, LineItemCode as RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_saleregister where IsRead=0 ";
                }

                ds = GetDataSet(sqlText);
            }
            catch (Exception)
            {
            }
            // An empty DataSet, not null, when the query throws.
            return ds;
        }
    }
}
