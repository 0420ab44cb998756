/*
 * Reads and writes the party master table through BaseDALC. One query returns the parties whose
 * IsCompleted is 0 or null. A second returns the rows with IsRead 0 together with their sync
 * result. The third path decodes a byte payload into EntityPChild rows and passes them to
 * InsertNew. Query failures are swallowed, so callers see a null or empty DataSet.
 */
using System;
using System.Data;
using GSTEntity;
using WebtelException;
using System.Collections.Generic;

namespace GST_API_WindowsService
{
    class PartyMaster_DALC : BaseDALC
    {
        public PartyMaster_DALC() : base() { }

        public DataSet GetDataPartylist()
        {
            DataSet ds = new DataSet();
            DataSet NewDs = null;
            try
            {
                string sqlText = @"Select ID,PartyName,PartyCode,TIN,UIN,PAN,Line1,StateCode,City,PIN,MobileNo,Email,IsCR,IsDR,GSTIN,BusVerticalCode,UnitCode,RowId,IsPartyRegistered,UnitName,PartyUnitCode from gst_partymaster where IsCompleted=0 or IsCompleted is null order by PartyName";
                ds = GetDataSet(sqlText);

                if (AppDatabasetype == DatabaseType.ORACLE)
                {
                    // A column's DataType can only be changed while its table holds no rows. So an
                    // empty clone has its three flag columns retyped to int, and then the rows are
                    // loaded through a reader, which converts their values.
                    NewDs = ds.Clone();
                    NewDs.Tables[0].Columns["IsCR"].DataType = typeof(int);
                    NewDs.Tables[0].Columns["IsDR"].DataType = typeof(int);
                    NewDs.Tables[0].Columns["IsPartyRegistered"].DataType = typeof(int);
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
            // Null when GetDataSet or the retyping throws, for example when the result has no
            // table at index 0.
            return NewDs;
        }

        public bool InsertPartyMaster_DALC(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // A second PartyMaster_DALC runs InsertNew, and its bool and the ref exception come
            // back unchanged.
            List<EntityPChild> lstUpdate = EntityPChild.GetByteList(bData);
            PartyMaster_DALC obj = new PartyMaster_DALC();
            result = obj.InsertNew(lstUpdate, ref webexception);

            return result;
        }

        public DataSet GetPartyErrorlist()
        {
            DataSet ds = new DataSet();
            try
            {
                //sqlText will hold our query text
                string sqlText = "Select Id as ID,RowId,ErrorMsg AS Reason,ModifyDate AS SyncOn,IsSuccess AS Status from gst_partymaster where IsRead=0 order by PartyName" ;

                ds = GetDataSet(sqlText);
            }
            catch (Exception)
            {
            }
            // Unlike GetDataPartylist, a failure here yields an empty DataSet rather than null.
            return ds;
        }
    }
}
