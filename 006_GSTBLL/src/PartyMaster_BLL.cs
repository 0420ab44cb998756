/*
 * Builds party master records on the client and sends, reads, updates and deletes them through a
 * remote GST service. Callers fill the public entity fields, attach each one to the current child
 * with the matching Add method, and queue the child with AddPartyMasterRecord. InsertPartyMaster
 * either sends the whole queue at once or writes each party as a chain of vendor, vendor GSTIN and
 * vendor unit inserts, each carrying ids returned by the step before. Every remote method runs the
 * same retry loop over the shared msg_dg field: socket failures repeat while the user picks Retry,
 * and other exceptions stop it.
 */
namespace GSTBLL
{
    using DataAccessLayerGST;
    using GSTEntity;
    using GSTUtility;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Net.Sockets;
    using System.Windows.Forms;
    using BrasatiaException;

    public class PartyMaster_BLL : bll_UtilFunction
    {
        // Fields
        private BrasatiaException webException;
        /// <summary>
        /// Loop flag shared by all remote methods; only the SocketException branch can leave it at
        /// Retry. A successful attempt breaks out before the test, so a stale Retry from an earlier
        /// call has no effect.
        /// </summary>
        private DialogResult msg_dg;
        /// <summary>
        /// Queue sent by InsertParty, InsertPartyMaster and UpdatePartyMaster.
        /// CallFunctionToInsertData swaps in a new one-record list for each insert it makes, so
        /// this field does not always hold what callers queued.
        /// </summary>
        private List<EntityPChild> listPartyParty;
        /// <summary>
        /// Child entity under construction; the Add methods put entities into it, and
        /// AddPartyMasterRecord moves it into the queue.
        /// </summary>
        private EntityPChild ObjPartyParty;
        /// <summary>
        /// Filled by the caller before AddGST_PartyMaster; CallFunctionToInsertData also overwrites
        /// it with each queued party it reads.
        /// </summary>
        public GST_PartyMaster DataGST_PartyMaster;
        /// <summary>
        /// This and the next two entities are filled field by field from each party inside
        /// CallFunctionToInsertData.
        /// </summary>
        public gst_VendorMaster DataGST_VendorMaster;
        public gst_vendorGSTINMaster DataGST_VendorGSTINMaster;
        public gst_VendorUnitMaster DataGST_VendorUNITMaster;

        // Methods
        public PartyMaster_BLL()
        {
            this.listPartyParty = new List<EntityPChild>();
            this.ObjPartyParty = new EntityPChild();
            this.DataGST_PartyMaster = new GST_PartyMaster();
            this.DataGST_VendorMaster = new gst_VendorMaster();
            this.DataGST_VendorGSTINMaster = new gst_vendorGSTINMaster();
            this.DataGST_VendorUNITMaster = new gst_VendorUnitMaster();
        }

        public void AddGST_PartyMaster()
        {
            // Each Add method attaches one entity to the current child and then swaps in a new
            // instance of that type, so the next fill writes into a new object instead of the one
            // just attached.
            base.AddEntityTo_ChildEntity(this.ObjPartyParty, this.DataGST_PartyMaster);
            this.DataGST_PartyMaster = new GST_PartyMaster();
        }

        public void AddGST_VendorMaster()
        {
            base.AddEntityTo_ChildEntity(this.ObjPartyParty, this.DataGST_VendorMaster);
            this.DataGST_VendorMaster = new gst_VendorMaster();
        }

        public void AddGST_VendorGSTINMaster()
        {
            base.AddEntityTo_ChildEntity(this.ObjPartyParty, this.DataGST_VendorGSTINMaster);
            this.DataGST_VendorGSTINMaster = new gst_vendorGSTINMaster();
        }

        public void AddGST_VendorUNITMaster()
        {
            base.AddEntityTo_ChildEntity(this.ObjPartyParty, this.DataGST_VendorUNITMaster);
            this.DataGST_VendorUNITMaster = new gst_VendorUnitMaster();
        }

        public void AddPartyMasterRecord()
        {
            // Queues the child and starts a new one, so later Add calls build a separate record.
            this.listPartyParty.Add(this.ObjPartyParty);
            this.ObjPartyParty = new EntityPChild();
        }

        /// <summary>
        /// Writes queued parties one at a time, each as up to three remote inserts, and stops at
        /// the first party that fails. With an empty queue the loop never runs and false is
        /// returned, because flag starts false.
        /// </summary>
        private bool CallFunctionToInsertData(out BrasatiaException webexception)
        {
            bool flag = false;
            long vendorRecordId = 0L;
            long vendorGstinRecordId = 0L;
            webexception = new BrasatiaException();
            // Replaced on the first pass through the loop; when the method ends, the field holds
            // the last party read.
            this.DataGST_PartyMaster = new GST_PartyMaster();
            // foreach reads this.listPartyParty once, so assigning new lists to the field inside
            // the loop does not disturb the enumeration of the original queue.
            foreach (EntityPChild child in this.listPartyParty)
            {
                // A queued child whose entity is not a GST_PartyMaster throws InvalidCastException
                // here, which InsertPartyMaster reports as an InsertError without retrying.
                this.DataGST_PartyMaster = (GST_PartyMaster) base.GetEntitySet_FromChildEntity(child);
                // Clearing the child and the queue means the next send carries only the single
                // record built below.
                this.ObjPartyParty = new EntityPChild();
                this.listPartyParty = new List<EntityPChild>();
                // The vendor record takes the party's names and codes plus the user and IP fields.
                this.DataGST_VendorMaster.VendorName = this.DataGST_PartyMaster.VendorName;
                this.DataGST_VendorMaster.VendorCode = this.DataGST_PartyMaster.VendorCode;
                this.DataGST_VendorMaster.AccountCode = this.DataGST_PartyMaster.AccountCode;
                this.DataGST_VendorMaster.AssesseeCode = this.DataGST_PartyMaster.AssesseeCode;
                this.DataGST_VendorMaster.PremisesCode = this.DataGST_PartyMaster.PremisesCode;
                this.DataGST_VendorMaster.AsOnDate = this.DataGST_PartyMaster.AsOnDate;
                this.DataGST_VendorMaster.UserID = this.DataGST_PartyMaster.UserID;
                this.DataGST_VendorMaster.IP_Address = this.DataGST_PartyMaster.IP_Address;
                // The vendor entity goes into a new child, and that child is the only entry in
                // listPartyParty when AddEntityBytes and the insert run.
                this.AddGST_VendorMaster();
                this.AddPartyMasterRecord();
                base.AddEntityBytes(this.listPartyParty, this.DataGST_VendorMaster);
                this.CallInsertXMLData();
                // The insert reports success through flag and, on success, returns the new row's
                // id in webexception.ErrorValue.
                flag = base.CallXmlMethodToInsertData(this, out webexception);
                if (flag)
                {
                    flag = true;
                    this.ObjPartyParty = new EntityPChild();
                    this.listPartyParty = new List<EntityPChild>();
                    // Runs only after the vendor insert succeeded; the queue and child are cleared
                    // again so the GSTIN record is sent on its own.
                    this.DataGST_VendorGSTINMaster.VendorGSTIN = this.DataGST_PartyMaster.Vendor_GSTIN;
                    this.DataGST_VendorGSTINMaster.VendorCode = this.DataGST_PartyMaster.VendorCode;
                    // The string form of ErrorValue is parsed as a long. A value of "57" gives
                    // vendorRecordId 57, while a non-numeric value throws FormatException, which
                    // InsertPartyMaster reports as an InsertError.
                    vendorRecordId = Convert.ToInt64(_webcontrol.ObjectToString(webexception.ErrorValue));
                    // Links the GSTIN record to the vendor row just written.
                    this.DataGST_VendorGSTINMaster.Vendor_Record_Id = vendorRecordId;
                    this.DataGST_VendorGSTINMaster.VendorName = this.DataGST_PartyMaster.VendorName;
                    this.DataGST_VendorGSTINMaster.AccountCode = this.DataGST_PartyMaster.AccountCode;
                    this.DataGST_VendorGSTINMaster.RegistrationTypeDesc = this.DataGST_PartyMaster.RegistrationTypeDesc;
                    this.DataGST_VendorGSTINMaster.RegistrationType = this.DataGST_PartyMaster.RegistrationType;
                    this.DataGST_VendorGSTINMaster.AssesseeCode = this.DataGST_PartyMaster.AssesseeCode;
                    this.DataGST_VendorGSTINMaster.PremisesCode = this.DataGST_PartyMaster.PremisesCode;
                    this.DataGST_VendorGSTINMaster.State_Code = this.DataGST_PartyMaster.State_Code;
                    this.DataGST_VendorGSTINMaster.BaseLocation = this.DataGST_PartyMaster.BaseLocation;
                    this.DataGST_VendorGSTINMaster.BaseLocationCode = this.DataGST_PartyMaster.BaseLocationCode;
                    this.DataGST_VendorGSTINMaster.GSTIN_Status = this.DataGST_PartyMaster.GSTIN_Status;
                    this.DataGST_VendorGSTINMaster.TaxRegistrationStatus = this.DataGST_PartyMaster.TaxRegistrationStatus;
                    this.DataGST_VendorGSTINMaster.GSTIN_StatusDesc = this.DataGST_PartyMaster.GSTIN_StatusDesc;
                    this.DataGST_VendorGSTINMaster.TaxRegistrationStatusDesc = this.DataGST_PartyMaster.TaxRegistrationStatusDesc;
                    this.DataGST_VendorGSTINMaster.PAN_No = this.DataGST_PartyMaster.PAN_No;
                    this.DataGST_VendorGSTINMaster.ServiceTaxRegNo = this.DataGST_PartyMaster.ServiceTaxRegNo;
                    this.DataGST_VendorGSTINMaster.VatTinNo = this.DataGST_PartyMaster.VatTinNo;
                    this.DataGST_VendorGSTINMaster.CST_TinNo = this.DataGST_PartyMaster.CST_TinNo;
                    this.DataGST_VendorGSTINMaster.CEX_No_ED1 = this.DataGST_PartyMaster.CEX_No_ED1;
                    this.DataGST_VendorGSTINMaster.CEX_No_ED2 = this.DataGST_PartyMaster.CEX_No_ED2;
                    this.DataGST_VendorGSTINMaster.CEX_No_AC1 = this.DataGST_PartyMaster.CEX_No_AC1;
                    this.DataGST_VendorGSTINMaster.CEX_No_AC2 = this.DataGST_PartyMaster.CEX_No_AC2;
                    this.DataGST_VendorGSTINMaster.CEX_No_AC3 = this.DataGST_PartyMaster.CEX_No_AC3;
                    this.DataGST_VendorGSTINMaster.CEX_No_AC4 = this.DataGST_PartyMaster.CEX_No_AC4;
                    this.DataGST_VendorGSTINMaster.UserID = this.DataGST_PartyMaster.UserID;
                    this.DataGST_VendorGSTINMaster.IP_Address = this.DataGST_PartyMaster.IP_Address;
                    // Same steps as for the vendor: attach, queue as the single entry, then
                    // insert.
                    this.AddGST_VendorGSTINMaster();
                    this.AddPartyMasterRecord();
                    base.AddEntityBytes(this.listPartyParty, this.DataGST_VendorGSTINMaster);
                    this.CallInsertXMLData();
                    flag = base.CallXmlMethodToInsertData(this, out webexception);
                    if (flag)
                    {
                        flag = true;
                        this.ObjPartyParty = new EntityPChild();
                        this.listPartyParty = new List<EntityPChild>();
                        // Parsed the same way as the vendor id. For example, vendor 57 and GSTIN
                        // 12 are both written into the unit record below.
                        vendorGstinRecordId = Convert.ToInt64(_webcontrol.ObjectToString(webexception.ErrorValue));
                        this.DataGST_VendorUNITMaster.UnitCode = this.DataGST_PartyMaster.UnitCode;
                        // The unit record refers to both rows written earlier for this party.
                        this.DataGST_VendorUNITMaster.Vendor_Record_Id = vendorRecordId;
                        this.DataGST_VendorUNITMaster.VendorUnitGSTIN_Record_Id = vendorGstinRecordId;
                        this.DataGST_VendorUNITMaster.VendorGSTIN = this.DataGST_PartyMaster.Vendor_GSTIN;
                        this.DataGST_VendorUNITMaster.VendorCode = this.DataGST_PartyMaster.VendorCode;
                        this.DataGST_VendorUNITMaster.VendorName = this.DataGST_PartyMaster.VendorName;
                        this.DataGST_VendorUNITMaster.AccountCode = this.DataGST_PartyMaster.AccountCode;
                        this.DataGST_VendorUNITMaster.RegistrationType = this.DataGST_PartyMaster.RegistrationType;
                        this.DataGST_VendorUNITMaster.RegistrationTypeDesc = this.DataGST_PartyMaster.RegistrationTypeDesc;
                        this.DataGST_VendorUNITMaster.AssesseeCode = this.DataGST_PartyMaster.AssesseeCode;
                        this.DataGST_VendorUNITMaster.PremisesCode = this.DataGST_PartyMaster.PremisesCode;
                        this.DataGST_VendorUNITMaster.State_Code = this.DataGST_PartyMaster.State_Code;
                        this.DataGST_VendorUNITMaster.BaseLocation = this.DataGST_PartyMaster.BaseLocation;
                        this.DataGST_VendorUNITMaster.BaseLocationCode = this.DataGST_PartyMaster.BaseLocationCode;
                        this.DataGST_VendorUNITMaster.GSTIN_Status = this.DataGST_PartyMaster.GSTIN_Status;
                        this.DataGST_VendorUNITMaster.TaxRegistrationStatus = this.DataGST_PartyMaster.TaxRegistrationStatus;
                        this.DataGST_VendorUNITMaster.GSTIN_StatusDesc = this.DataGST_PartyMaster.GSTIN_StatusDesc;
                        this.DataGST_VendorUNITMaster.TaxRegistrationStatusDesc = this.DataGST_PartyMaster.TaxRegistrationStatusDesc;
                        this.DataGST_VendorUNITMaster.PAN_No = this.DataGST_PartyMaster.PAN_No;
                        this.DataGST_VendorUNITMaster.ServiceTaxRegNo = this.DataGST_PartyMaster.ServiceTaxRegNo;
                        this.DataGST_VendorUNITMaster.VatTinNo = this.DataGST_PartyMaster.VatTinNo;
                        this.DataGST_VendorUNITMaster.CST_TinNo = this.DataGST_PartyMaster.CST_TinNo;
                        this.DataGST_VendorUNITMaster.CEX_No_ED1 = this.DataGST_PartyMaster.CEX_No_ED1;
                        this.DataGST_VendorUNITMaster.CEX_No_ED2 = this.DataGST_PartyMaster.CEX_No_ED2;
                        this.DataGST_VendorUNITMaster.CEX_No_AC1 = this.DataGST_PartyMaster.CEX_No_AC1;
                        this.DataGST_VendorUNITMaster.CEX_No_AC2 = this.DataGST_PartyMaster.CEX_No_AC2;
                        this.DataGST_VendorUNITMaster.CEX_No_AC3 = this.DataGST_PartyMaster.CEX_No_AC3;
                        this.DataGST_VendorUNITMaster.CEX_No_AC4 = this.DataGST_PartyMaster.CEX_No_AC4;
                        this.DataGST_VendorUNITMaster.UserID = this.DataGST_PartyMaster.UserID;
                        this.DataGST_VendorUNITMaster.IP_Address = this.DataGST_PartyMaster.IP_Address;
                        this.AddGST_VendorUNITMaster();
                        this.AddPartyMasterRecord();
                        base.AddEntityBytes(this.listPartyParty, this.DataGST_VendorUNITMaster);
                        this.CallInsertXMLData();
                        // The unit insert decides flag, so a party counts as written only when all
                        // three inserts succeed.
                        flag = base.CallXmlMethodToInsertData(this, out webexception);
                    }
                }
                // A party that fails ends the insert, so its failure is what the caller gets.
                if (!flag)
                {
                    break;
                }
            }
            // True only if every party got through all three inserts, because the first failure
            // breaks out of the loop with flag false.
            return flag;
        }

        /// <summary>
        /// Looks up a party by code. When no attempt completes, the empty DataSet created here is
        /// returned.
        /// </summary>
        public DataSet CheckPartyExist(string PartyCode, out BrasatiaException webexception)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_PartyMaster().CheckPartyExist(remoteProxy, PartyCode, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    // Only Retry repeats the attempt; any other answer is stored as Abort.
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    // Failures other than socket errors are reported as SelectError and are not
                    // retried.
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SelectError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        /// <summary>
        /// Same lookup loop, keyed by party code, GSTIN and unit code together.
        /// </summary>
        public DataSet CheckPartyUnitCodeExist(string PartyCode, string PartyGSTIN, string UnitCode, out BrasatiaException webexception)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_PartyMaster().CheckPartyUnitCodeExist(remoteProxy, PartyCode, PartyGSTIN, UnitCode, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SelectError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        /// <summary>
        /// Fetches the party list for one assessee and premise; it returns an empty DataSet when no
        /// attempt completes.
        /// </summary>
        public DataSet GetDataPartylist(double Assesseeid, double PremiseId, out BrasatiaException webexception)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_PartyMaster().GetDataPartylist(remoteProxy, Assesseeid, PremiseId, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SelectError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        /// <summary>
        /// Fetches one party by id. Failures other than socket errors are reported under
        /// _xcption.SocketError here, while the other lookups in this class use SelectError.
        /// </summary>
        public DataSet GetDataParty_ById(int prmPartyId, out BrasatiaException webexception)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_PartyMaster().GetDataParty_ById(remoteProxy, prmPartyId, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SocketError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        /// <summary>
        /// Sends the whole queue in one serialized call without the per-party chain, and leaves the
        /// queue unchanged.
        /// </summary>
        public bool InsertParty(out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // Serialized inside the try on every attempt, so a serialization failure is
                    // reported as an InsertError and is not retried.
                    byte[] bytes = clsReflection.ObjectToByteArray(this.listPartyParty);
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_PartyMaster().InsertParty(remoteProxy, bytes, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.InsertError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }

        public bool InsertPartyMaster(out BrasatiaException webexception)
        {
            bool flag = false;
            webexception = new BrasatiaException();
            // CallFunctionToInsertData puts each record it sends in listPartyParty, so a retry
            // starts again from the queued parties.
            List<EntityPChild> parties = this.listPartyParty;
            do
            {
                try
                {
                    this.listPartyParty = parties;
                    // The Vendor party master type sends the whole queue in one call. Any other
                    // type writes party by party through CallFunctionToInsertData.
                    if (ApplicationRegistration_BLL.GlobalPartyMasterType == PartyMasterType.Vendor)
                    {
                        byte[] bytes = clsReflection.ObjectToByteArray(this.listPartyParty);
                        remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                        flag = new clsGST_PartyMaster().InsertParty(remoteProxy, bytes, ref webexception);
                        remoteProxy.CloseChannelGSTN(remoteProxy);
                    }
                    else
                    {
                        // Exceptions from inside the chain, such as a failed id parse, reach the
                        // catch blocks below. A SocketException during a later party restarts from
                        // the first queued party, so parties already written are sent again.
                        flag = this.CallFunctionToInsertData(out webexception);
                    }
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.InsertError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            // When the chain ran, listPartyParty now holds only the last record it sent, not the
            // parties the caller queued.
            return flag;
        }

        public bool UpdatePartyMaster(out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    // The queued children are sent as one batch, as in InsertParty; failures other
                    // than socket errors are reported as InsertError.
                    byte[] bytes = clsReflection.ObjectToByteArray(this.listPartyParty);
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_PartyMaster().UpdatePartyMaster(remoteProxy, bytes, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.InsertError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }

        /// <summary>
        /// Query is passed to the data access layer as given; failures other than socket errors are
        /// reported as UpdateError.
        /// </summary>
        public bool UpdatePartyMasterData(string Query, out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_PartyMaster().UpdatePartyMasterData(remoteProxy, Query, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.UpdateError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }

        /// <summary>
        /// webexception comes before PartyCode in this signature and is passed in the same position
        /// to API_GetPartyMaster; an empty DataSet is returned when no attempt completes.
        /// </summary>
        public DataSet API_GetDataPartylist(double Assesseeid, double PremiseId, out BrasatiaException webexception, string PartyCode)
        {
            DataSet dataSet = new DataSet();
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    dataSet = new clsGST_PartyMaster().API_GetPartyMaster(remoteProxy, Assesseeid, PremiseId, ref webexception, PartyCode);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.SelectError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return dataSet;
        }

        /// <summary>
        /// Deletes by assessee and premise ids; status stays false unless an attempt gets a result
        /// back, and failures other than socket errors are reported as DeleteError.
        /// </summary>
        public bool DeletePartyMaster(double AsseesseID, double PremiseID, out BrasatiaException webexception)
        {
            bool status = false;
            webexception = new BrasatiaException();
            do
            {
                try
                {
                    remoteProxy = new CallGSTN(clsUtility.Call_Type.ToInt());
                    status = new clsGST_PartyMaster().Delete(remoteProxy, AsseesseID, PremiseID, ref webexception);
                    remoteProxy.CloseChannelGSTN(remoteProxy);
                }
                catch (SocketException)
                {
                    msg_dg = ExceptionMessage(this);
                    if (msg_dg != DialogResult.Retry)
                    {
                        msg_dg = DialogResult.Abort;
                    }
                    else
                    {
                        CallBrasaTiaException.CallBrasaTiaExceptionMsg(this);
                    }
                    continue;
                }
                catch (Exception ex)
                {
                    DialogResult result = new CallBrasaTiaException()._BrasaTiaException(this, ex, _xcption.DeleteError);
                    msg_dg = DialogResult.Abort;
                    continue;
                }
                break;
            }
            while (msg_dg == DialogResult.Retry);
            return status;
        }
    }
}
