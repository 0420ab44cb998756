/*
 * Handles party master records for upload and tracks their results. Every data call here,
 * including result and set updates, goes to PartyMaster_DALC, and no update takes a year or month.
 * Records are built by filling DataGST_PartyMaster, calling AddGST_PartyMaster, then
 * AddPartyMasterRecord. InsertPartyMaster then serializes the queue into one byte array and sends
 * it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Net.Sockets;
using BrasatiaException;
using GSTEntity;


namespace GST_API_WindowsService
{
    class PartyMaster_BLL
    {
        /// <summary>
        /// Collects queued entries for InsertPartyMaster. Nothing here removes them.
        /// </summary>
        List<EntityPChild> PartyMasterList = new List<EntityPChild>();

        EntityPChild PartyMasters = new EntityPChild();

        public GST_PushPartyMaster DataGST_PartyMaster = new GST_PushPartyMaster();

        /// <summary>
        /// Both query methods reassign this on each call.
        /// </summary>
        DataSet ds = new DataSet();

        public DataSet GetDataPartylist()
        {
            try
            {
                // Reset first, so a throw returns an empty DataSet.
                ds = new DataSet();
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                ds = oPartyMasterDALC.GetDataPartylist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

        public int UpdatePartyMasterResult(List<Push_ErrorList> objErrorList)
        {
            int Status = 0;
            try
            {
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                // Only the error list is passed. A failure or a zero result both come back as 0.
                Status = oPartyMasterDALC.UpdatePartyMasterResult(objErrorList);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdatePartyMasterSet(string allIds)
        {
            int Status = 0;
            try
            {
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                // allIds is passed through as given.
                Status = oPartyMasterDALC.UpdatePartyMasterSet(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public int UpdatePartyMasterIsRead(string allIds)
        {
            int Status = 0;
            try
            {
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                Status = oPartyMasterDALC.UpdatePartyMasterIsRead(allIds);
            }
            catch (Exception ex)
            {
                Status = 0;
            }
            return Status;
        }

        public void AddGST_PartyMaster()
        {
            // Attaching before replacing is required. The swap means later writes to
            // DataGST_PartyMaster start a new header.
            PartyMasters.Parents = DataGST_PartyMaster;
            DataGST_PartyMaster = new GST_PushPartyMaster();
        }

        public void AddPartyMasterRecord()
        {
            // Example: two fill-and-add cycles leave two entries, each with its own header.
            PartyMasterList.Add(PartyMasters);
            PartyMasters = new EntityPChild();
        }

        public bool InsertPartyMaster(out BrasatiaException.BrasatiaException webexception)
        {
            bool result = false;
            // Set before the try, so a caught SocketException returns false with this fresh
            // object. Other exception types are not caught here.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                byte[] toReadUPipeBytes = GSTEntity.EntityPChild.GetListByte(PartyMasterList);
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                result = oPartyMasterDALC.InsertPartyMaster_DALC(toReadUPipeBytes, ref webexception);
            }
            catch (SocketException ex)
            {
            }

            return result;
        }

        public DataSet GetPartyErrorlist()
        {
            try
            {
                ds = new DataSet();
                PartyMaster_DALC oPartyMasterDALC = new PartyMaster_DALC();
                ds = oPartyMasterDALC.GetPartyErrorlist();
            }
            catch (Exception ex)
            {

            }
            return ds;
        }

    }
}
