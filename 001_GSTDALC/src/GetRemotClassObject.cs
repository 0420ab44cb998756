/*
 * Exposes the application's data-access operations to remote callers as one MarshalByRefObject, so
 * clients reach it through a remoting proxy whose lifetime follows the lease set up in
 * InitializeLifetimeService. Nearly every method is a pass-through: it builds a fresh data-access
 * object for that one call, or reaches a static member, forwards its arguments and returns the
 * callee's result directly. Write operations receive their records as a byte array, which
 * PSDatasetEntity.Instance.ByteToEntity turns into a List of GSTEntity.EntityPChild before the
 * insert, update or delete runs. Errors travel back through a BrasatiaException passed by ref;
 * where a callee expects a WebtelException, the value is first copied into a local of that type.
 * Apart from the dispose flag, this class keeps no state between calls and imposes no call order
 * of its own.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using System.Runtime.Remoting.Lifetime;
using GSTDALC;
using System.Collections.Generic;
using BrasatiaException;
using GSTUtility;
using System.Collections;
using App;

namespace GSTDALC
{
    [Serializable()]
    public partial class GetRemotClassObject : MarshalByRefObject, IDisposable
    {
        /// <summary>
        /// Set to true by the first call to Dispose(bool) and never reset, so the block it guards
        /// can run at most once per instance. No other member in this part of the class reads it.
        /// </summary>
        private bool disposedValue;

        /// <summary>
        /// The constructor holds no state and needs no arguments. Each operation below creates what
        /// it needs at call time, so one remote instance can serve calls in any order without first
        /// being initialised.
        /// </summary>
        public GetRemotClassObject()
        {
        }
        /// <summary>
        /// Virtual so that a derived class can add its own cleanup. The flag is set after the first
        /// call, so calling Dispose again skips the guarded block. The disposing argument separates
        /// an explicit Dispose call (true) from finalizer-driven cleanup (false) under the standard
        /// .NET dispose pattern.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
            }
            disposedValue = true;
        }

        /// <summary>
        /// The remoting runtime calls this when the object is first marshaled. The ILease it
        /// returns decides how long the server keeps the object reachable before the lease manager
        /// drops it and it can be garbage-collected, which then breaks any client proxy still
        /// pointing at it.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            // The base implementation supplies a lease with the application-wide defaults. The
            // code below only tightens those times for this class and keeps the same lease object.
            var lease = (ILease)base.InitializeLifetimeService();
            // Lease properties can only be changed while the lease is still in the Initial state;
            // setting them after activation throws. The check limits the changes to the one moment
            // when they are allowed.
            if (lease.CurrentState == LeaseState.Initial)
            {
                // If no call renews the lease, the object expires 50 seconds after activation. A
                // client that waits longer than that between its first and second call may find
                // the object gone unless a sponsor renews it.
                lease.InitialLeaseTime = TimeSpan.FromSeconds(50);
                // When the lease runs out, the runtime asks any registered sponsors for more time
                // and waits up to 60 seconds for an answer before treating the lease as expired.
                lease.SponsorshipTimeout = TimeSpan.FromSeconds(60);
                // Each incoming call raises the remaining lease time to at least 20 seconds and
                // never lowers it. With 5 seconds left, a call lifts it to 20. With 35 seconds
                // left, the lease stays at 35. A client that calls at least every 20 seconds
                // therefore keeps the object alive.
                lease.RenewOnCallTime = TimeSpan.FromSeconds(20);
            }

            // The same lease object is returned whether or not it was changed. Once the lease has
            // left the Initial state, the runtime keeps whatever times were set on the first pass.
            return lease;
        }

        public void Dispose()
        {
            // Passes true to mark an explicit Dispose, then tells the garbage collector not to
            // finalize this instance, because cleanup has already run through the normal path.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        //Application Registration

        public void ApplicationRegistration_DALC_SetDBType(GSTUtility.DatabaseType Dbtype)
        {
            // No data-access object is built here. The setting goes through
            // ApplicationRegistration_DALC, and this class keeps no copy of the database type, so
            // any later effect depends on what that class stores.
            ApplicationRegistration_DALC.SetDBType(Dbtype);
        }
        public void ApplicationRegistration_DALC_SetMasterAndLavel(GSTUtility.PartyMasterType MasterType, GSTUtility.PartyMasterLavel PartyLevel)
        {
            // Hands on the party master type and level together in one call, passing them through
            // exactly as the caller supplied them.
            ApplicationRegistration_DALC.SetMasterAndLavel(MasterType, PartyLevel);
        }
        public bool ApplicationRegistration_DALC_IsConnectedToServer()
        {
            // Returns the connection check from ApplicationRegistration_DALC directly and gives no
            // error detail. A caller that needs to know why a check failed has only the false
            // value to go on.
            return ApplicationRegistration_DALC.IsConnectedToServer();
        }
        public bool ApplicationRegistration_DALC_CheckValidClient(string Clientname, ref BrasatiaException.BrasatiaException webexception)
        {
            // The bool carries the check result. The exception argument is passed by ref so the
            // callee can hand back an error object that the remote caller reads after the call
            // returns.
            return ApplicationRegistration_DALC.CheckValidClient(Clientname, ref webexception);
        }
        public bool ApplicationRegistration_DALC_AddClient(string Clintname, ref BrasatiaException.BrasatiaException webexception)
        {
            // Adds the named client through ApplicationRegistration_DALC. Success comes back as
            // the bool and failure detail through the ref exception, the same contract the other
            // client methods in this group use.
            return ApplicationRegistration_DALC.AddClient(Clintname, ref webexception);
        }
        public bool ApplicationRegistration_DALC_RemoveClient(string Clintname, ref BrasatiaException.BrasatiaException webexception)
        {
            // Removes the named client with the same bool-plus-ref-exception contract as the add
            // and check methods above.
            return ApplicationRegistration_DALC.RemoveClient(Clintname, ref webexception);
        }
        public ArrayList ApplicationRegistration_DALC_GetClientName()
        {
            // Forwards to GetClientList and returns the untyped ArrayList as is. Callers must cast
            // each element themselves, because no conversion happens here.
            return ApplicationRegistration_DALC.GetClientList();
        }
        public string ApplicationRegistration_DALC_GetServerPath()
        {
            // GetServerPath is read as a member rather than called as a method, so the value comes
            // from whatever ApplicationRegistration_DALC holds when this line runs.
            return ApplicationRegistration_DALC.GetServerPath;  
        }

        //GSTApplicatationClass
        public bool GSTApplicatationClass_CheckMsQLData()
        {
            // Reports whether the SQL Server database exists, using the static check on
            // GSTApplicatationClass; no instance is created.
            return GSTApplicatationClass.SqlDatabaseExists();
        }
        public bool GSTApplicatationClass_CheckMySqlDatabase()
        {
            // Same kind of existence check as the method above, but for the MySQL side. It goes
            // through its own static member, so the two results are independent of each other.
            return GSTApplicatationClass.MySqlDatabaseExists();
        }
        public bool GSTApplicatationClass_CheckOrganisationMaster()
        {
            // Checks for the database whose name is in PSConstants.DATABASENAME, so changing that
            // constant changes which database this method and the create and repair methods below
            // work on.
            return GSTApplicatationClass.CheckDatabaseExists(PSConstants.DATABASENAME);
        }
        /// <summary>
        /// Runs three guarded steps, and the result stays false unless all three succeed. If
        /// EnsureDatabaseCreated returns false, the method returns false at once. If creation
        /// succeeds but the existence check fails, no scripts run and the result is false. Only
        /// when both succeed does the outcome of RunDatabaseScripts become the result.
        /// </summary>
        public bool GSTApplicatationClass_CreateOrganisationMaster()
        {
            bool bstatus=false;
            // An instance is needed because EnsureDatabaseCreated and RunDatabaseScripts are
            // called on it, while the existence check in between is reached through the type.
            GSTApplicatationClass _GSTApplicatationClass = new GSTApplicatationClass();
            if (_GSTApplicatationClass.EnsureDatabaseCreated())
            {
               // Checking existence after creation means the scripts run only against a database
               // that is actually there. That database is named by the same constant passed to
               // RunDatabaseScripts.
               if (GSTApplicatationClass.CheckDatabaseExists(PSConstants.DATABASENAME))
               {
                   // The script location and the target database both come from PSConstants, so
                   // the caller cannot point this at another path or database.
                   bstatus = _GSTApplicatationClass.RunDatabaseScripts(PSConstants.DATABASEPATH, PSConstants.DATABASENAME);
               }
            }
            return bstatus;
        }
        /// <summary>
        /// Runs exactly the same three-step sequence as
        /// GSTApplicatationClass_CreateOrganisationMaster: ensure created, confirm the database
        /// exists, then run the scripts. A change to the steps in one method has to be made in the
        /// other to keep them identical.
        /// </summary>
        public bool GSTApplicatationClass_RepairDatabase()
        {
            bool bstatus = false;
            GSTApplicatationClass _GSTApplicatationClass = new GSTApplicatationClass();
            // As in the create method, a false result from EnsureDatabaseCreated ends the method
            // at once with a false result.
            if (_GSTApplicatationClass.EnsureDatabaseCreated())
            {
                if (GSTApplicatationClass.CheckDatabaseExists(PSConstants.DATABASENAME))
                {
                    // The result depends only on RunDatabaseScripts once both guards pass, so a
                    // script failure shows up here as false.
                    bstatus = _GSTApplicatationClass.RunDatabaseScripts(PSConstants.DATABASEPATH, PSConstants.DATABASENAME);
                }
            }
            return bstatus;
        }
        

        //OrganisationMaster
        public bool OrganisationMaster_DALC_CheckAssesseeExist()
        {
            // Asks a new OrganisationMaster_DALC whether an assessee record exists. No ref
            // exception is offered, so the bool is the only outcome the caller sees.
            return new OrganisationMaster_DALC().CheckAssesseeExist();
        }
        public bool OrganisationMaster_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            // ByteToEntity turns the serialized payload into the entity list the data-access layer
            // consumes. Every byte-array write method in this class uses the same conversion, so
            // senders must serialize in the format PSDatasetEntity reads back.
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Insert_New receives the converted list and the ref exception. The bool it returns is
            // handed straight back to the remote caller.
            return new OrganisationMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool OrganisationMaster_DALC_InsertOrganisationMaster(byte[] bData,byte[] bData1, ref BrasatiaException.BrasatiaException webexception)
        {
            // Two payloads are converted separately: the first is passed as the organisation
            // entities and the second as the contact details. Swapping bData and bData1 at the
            // call site would hand each list to the wrong parameter of InsertOrganisationMaster
            // without any compile error.
            List<GSTEntity.EntityPChild> LObjEntBytetoEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            List<GSTEntity.EntityPChild> LOBJBytetoEntityContactdetails = PSDatasetEntity.Instance.ByteToEntity(bData1);
             return new OrganisationMaster_DALC().InsertOrganisationMaster(LObjEntBytetoEntity, LOBJBytetoEntityContactdetails, ref webexception);    
        }

        //Party Master
        public bool PartyMaster_DALC_InsertPartyMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // A party insert uses the same byte-to-entity conversion as every other write method,
            // then calls Insert_New on a fresh PartyMaster_DALC.
            return new PartyMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool PartyMaster_DALC_UpdatePartyMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // An update differs from the insert above only in the callee method, UpdateNew. Which
            // rows change is decided by the entity list itself.
            return new PartyMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }        
        public DataSet PartyMaster_DALC_GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Lists parties scoped by both the assessee id and the premise id. The DataSet comes
            // back as built by PartyMaster_DALC.
            return new PartyMaster_DALC().GetDataPartylist(Assesseeid, PremiseId, ref webexception);
        }        
        public DataSet PartyMaster_DALC_GetDataParty_ById(int prmPartyId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Looks up a single party by its int id. The wider id types elsewhere in this class
            // are not used here.
            return new PartyMaster_DALC().GetDataParty_ById(prmPartyId, ref webexception);
        }
        public bool PartyMaster_DALC_DeletePartyMaster(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes by assessee and premise, not by a single party id, so one call covers
            // whatever PartyMaster_DALC matches for that pair.
            return new PartyMaster_DALC().DeletePartyMaster(Assesseeid, PremiseId, ref webexception);
        }

        //GSTR1 Service Api
        public DataSet API_PartyMaster_DALC_GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception, string PartyCode)
        {
            // PartyCode is declared after the ref exception parameter, so callers must pass it
            // last. The callee receives the same argument order.
            return new PartyMaster_DALC().API_GetDataPartylist(Assesseeid, PremiseId, ref webexception, PartyCode);
        }
        public bool PartyMaster_DALC_UpdatePartyMasterData(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            return new PartyMaster_DALC().UpdatePartyMasterData(Query, ref webexception);
        }
        public DataSet PartyMaster_DALC_CheckPartyUnitCodeExist(string PartyCode, string GSTIN, string UnitCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Passes party code, GSTIN and unit code together, and returns the DataSet of matches
            // instead of a bool.
            return new PartyMaster_DALC().CheckPartyUnitCodeExist(PartyCode, GSTIN, UnitCode, ref webexception);
        }
        public DataSet PartyMaster_DALC_CheckPartyExist(string PartyCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Looks up by party code alone and, like the unit-code check above, reports the result
            // as a DataSet.
            return new PartyMaster_DALC().CheckPartyExist(PartyCode, ref webexception);
        }
        

        //Sale Register Master
        public DataSet SaleRegisterMaster_DALC_GSTR1GetInvoiceList_API(double AssesseeId, double PremiseId, int Fyear, int MonthId,string invoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            // Adds an invoice-number filter to the same assessee, premise, year and month scope
            // that SaleRegisterMaster_DALC_GSTR1GetInvoiceList uses.
            return new SaleRegisterMaster_DALC().GetInvoicelist_API(AssesseeId, PremiseId, Fyear, MonthId, invoiceNo, ref webexception);            
        }
        public DataSet SaleRegisterMaster_DALC_GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            // Forwards the year and month scope to GetCurrentMonthData. The month id is passed as
            // supplied, with no range check here.
            return new SaleRegisterMaster_DALC().GetCurrentMonthData(AssesseeId, PremiseId, Fyear, Monthid, ref webexception);
        }
        public bool SaleRegisterMaster_DALC_InsertSaleRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts sale register entities taken from the byte payload through
            // SaleRegisterMaster_DALC.Insert_New.
            return new SaleRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool SaleRegisterMaster_DALC_DeleteSaleRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // This overload deletes the records described in the payload. The parameterless
            // overload below calls a different callee method, DeleteSaleRegister, and is told
            // apart from this one only by its signature.
            return new SaleRegisterMaster_DALC().Delete(LOBJEntByteToEntity, ref webexception);
        }
        public bool SaleRegisterMaster_DALC_DeleteSaleRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            // Takes no scope arguments at all, so what gets deleted is entirely up to
            // SaleRegisterMaster_DALC.DeleteSaleRegister.
            return new SaleRegisterMaster_DALC().DeleteSaleRegister(ref webexception);
        }
        public DataSet DALC_GetSaleInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Fetches one sale invoice by its long id from SaleRegisterMaster_DALC.
            // DALC_GetInvoiceData further down reads through Computation_DALC instead.
            return new SaleRegisterMaster_DALC().GetInvoiceData(InvoiceId, ref webexception);
        }
        public bool DALC_IfInvoiceExist(long AssesseeId, long PremiseId, int Fyear, long InvoiceId,string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            // Both the invoice id and the invoice number are forwarded, together with the
            // assessee, premise and financial-year scope, and the callee answers with a bool.
            return new SaleRegisterMaster_DALC().IfInvoiceExist(AssesseeId, PremiseId, Fyear, InvoiceId,InvoiceNo, ref webexception);
        }
        public DataSet SaleRegisterMaster_DALC_GSTR1GetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Same scope as the API variant above, without the invoice-number filter.
            // GetInvoicelist takes its arguments in this same order: assessee, premise, year,
            // month.
            return new SaleRegisterMaster_DALC().GetInvoicelist(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);            
        }
        public bool SaleRegisterMaster_DALC_DeleteSaleByInvoiceId(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes a single sale invoice by id. This is the narrowest of the sale register
            // delete methods.
            return new SaleRegisterMaster_DALC().DeleteSaleByInvoiceId(InvoiceId, ref webexception);
        }
        public bool SaleRegisterMaster_DALC_UpdateSaleRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Converts the payload and calls UpdateNew, the same pattern as the party update.
            return new SaleRegisterMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet SaleRegisterMaster_DALC_GetInvoicelistForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Returns the comparison list for one month, using the same argument order as the
            // ordinary invoice list.
            return new SaleRegisterMaster_DALC().GetInvoicelistForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);            
        }
        public DataSet SaleRegisterMaster_DALC_GetInvoicelistYearly(double AssesseeId, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // The yearly list takes no month id, so it covers the whole financial year given in
            // Fyear.
            return new SaleRegisterMaster_DALC().GetInvoicelistYearly(AssesseeId, PremiseId, Fyear, ref webexception);
        }
        public DataSet GST_SaleRegister_Rep_DALC_GetInvoicelist(long AsseseeId, long Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            // Uses the separate report class GST_SaleRegister_Rep_DALC, and takes long ids instead
            // of the double ids the sale register methods above use.
            return new GST_SaleRegister_Rep_DALC().GetInvoicelist(AsseseeId,Premiseid, Fyear,Monthid, ref webexception);
        }
        //Ecommerece Sale Register
        public bool EcomSaleRegisterMaster_DALC_InsertEcomSaleRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // E-commerce sales are inserted from a byte payload through their own data-access
            // class.
            return new EcomSaleRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetEcomSaleData(ref BrasatiaException.BrasatiaException webexception)
        {
            // Takes no filter arguments, so the DataSet returned is whatever GetEcomSaleData
            // selects on its own.
            return new EcomSaleRegisterMaster_DALC().GetEcomSaleData(ref webexception);
        }


        //Purchase register
        public bool PurchageRegisterMaster_DALC_InsertPurchageRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts purchase register entities from the payload through
            // PurchageRegisterMaster_DALC.
            return new PurchageRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool PurchaseRegisterMaster_DALC_DeletePurchaseRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Deletes the records described by the payload. The parameterless method below calls
            // DeletePurchageRegister instead.
            return new PurchageRegisterMaster_DALC().Delete(LOBJEntByteToEntity, ref webexception);
        }
        public bool PurchageRegisterMaster_DALC_DeletePurchageRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            // The named local is used once, so this is the same as calling the method on a new
            // instance inline, as the neighbouring methods do.
            PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_Delete = new PurchageRegisterMaster_DALC();
            return _PurchageRegisterMaster_DALC_Delete.DeletePurchageRegister(ref webexception);
        }
        public DataSet DALC_GetPurchageInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new PurchageRegisterMaster_DALC();
            // Reads one purchase invoice by its long id.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceData(InvoiceId, ref webexception);
        }
        public DataSet GSTR2GetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new PurchageRegisterMaster_DALC();
            // GSTR2 invoice lists come from PurchageRegisterMaster_DALC.GetInvoicelist.
            // GSTR4GetInvoiceList further down makes the same call with the same arguments.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoicelist(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool PurchageRegisterMaster_DALC_UpdatePurchaseRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Same update path as PurchaseRegisterMaster_DALC_UpdatePurchaseRegisterMaster further
            // down. Both call UpdateNew on PurchageRegisterMaster_DALC.
            return new PurchageRegisterMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR2GetInvoiceListForApproval(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new PurchageRegisterMaster_DALC();
            // Approval listing goes to its own callee method, GetInvoicelistForApproval, with the
            // usual four-part scope.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoicelistForApproval(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }

        //Computation
        public DataSet Computation_DALCGetGSTR1DataForDashboard(int Fyear,int MonthId,double Assesseeid,double PremiseId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Computation methods put Fyear and MonthId first, then the assessee and premise ids.
            // This is the reverse of the register methods, so positional callers must follow each
            // signature as written.
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            return _ComputationOperationDALC.GetGSTR1DataForDashboard(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet Computation_DALCGetGSTR2DataForDashboard(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            // Mirrors the GSTR1 dashboard call above but reads the GSTR2 figures.
            return _ComputationOperationDALC.GetGSTR2DataForDashboard(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet Computation_DALC_GetDataComputation(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            // Returns the computation DataSet for the given month and year scope.
            return _ComputationOperationDALC.GetDataComputation(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);            
        }
        public DataSet DALC_GetInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            // Despite the generic name, this reads through Computation_DALC, unlike
            // DALC_GetSaleInvoiceData, which uses SaleRegisterMaster_DALC.
            return _ComputationOperationDALC.GetInvoiceData(InvoiceId, ref webexception);
        }

        //Drcrnote
        public DataSet DALC_GetDbCrData(double NoteId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Debit and credit note data is read here through Computation_DALC by a double note
            // id. Other note lookups in this class go through the note register classes instead.
            Computation_DALC _DALC_CreditDebitNote = new Computation_DALC();
            return _DALC_CreditDebitNote.GetDbCrData(NoteId, ref webexception);
        }

        //Computation
        public GSTEntity.GST_CheckRecord Computation_DALC_IfRecordExist(double AssesseeId, double PremiseId, int MonthId, int Fyear, ref BrasatiaException.BrasatiaException webexception, int FormType = 0)
        {
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            // Returns a GST_CheckRecord entity rather than a bool or DataSet, so the caller reads
            // the outcome from that object's members.
            return _ComputationOperationDALC.IfRecordExist(AssesseeId, PremiseId, MonthId, Fyear, ref webexception, FormType);
        }
        public DataSet Computation_DALC_GetInvalidData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            Computation_DALC _ComputationOperationDALC = new Computation_DALC();
            // Returns the rows Computation_DALC.GetInvalidData selects for the given scope.
            return _ComputationOperationDALC.GetInvalidData(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet Computation_DALC_BusinessUnits(long AssesseeId, long PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_PremiseMaster_DALC _ComputationOperationDALC = new GST_PremiseMaster_DALC();
            // Business units are read through GST_PremiseMaster_DALC.GetAllPremiseList, keyed by
            // the assessee id.
            return _ComputationOperationDALC.GetAllPremiseList(AssesseeId, ref webexception);
        }

        //TamplateUtility
        public DataSet TemplateUtility_DALC_GetGlobalData(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // The template lookups below each build a new TemplateUtility_DALC. This one reads the
            // global data with no filter arguments.
            return _TemplateUtility_DALC_GetData.GetGlobalData(ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetComputationStructure(GSTUtility.DealerType DType, ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // The DealerType value picks which computation structure is returned.
            return _TemplateUtility_DALC_GetData.GetComputationStructure(DType, ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetDashBoardComputationStructure(GSTUtility.ReturnType Rtype, ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // The ReturnType value picks the dashboard structure.
            return _TemplateUtility_DALC_GetData.GetDashBoardComputationStructure(Rtype, ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetReturnType(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // Lists the return types and takes no filter arguments.
            return _TemplateUtility_DALC_GetData.GetReturnType(ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetStateData(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // Reads the state list and takes no filter arguments.
            return _TemplateUtility_DALC_GetData.GetStateData(ref webexception);
        }
        public DataSet GST_AdvanceTax_DALC_GetAdvanceTaxList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxImp_DALC _GST_AdvanceTax_DALC_GetData = new GST_AdvanceTaxImp_DALC();
            // Sits among the template lookups but reads advance-tax data. It calls
            // GST_AdvanceTaxImp_DALC.GetAdvanceList with the same arguments as
            // AdvanceTaxImp_DALC_GetAdvanceTaxList, so the two return the same data.
            return _GST_AdvanceTax_DALC_GetData.GetAdvanceList(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }        
        public DataSet TemplateUtility_DALC_GetDocType(string CategoryId, ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // CategoryId is a string and is passed through without parsing.
            return _TemplateUtility_DALC_GetData.GetDocType(CategoryId, ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetRegTypeData(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // Reads the registration-type list and takes no filter arguments.
            return _TemplateUtility_DALC_GetData.GetRegTypeData(ref webexception);
        }
        public DataSet TemplateUtility_DALC_GetBankMasterData(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // Reads the bank master data and takes no filter arguments.
            return _TemplateUtility_DALC_GetData.GetBankMasterData(ref webexception);
        }

        public DataSet TemplateUtility_DALC_GetHSNlist(ref BrasatiaException.BrasatiaException webexception)
        {
            TemplateUtility_DALC _TemplateUtility_DALC_GetData = new TemplateUtility_DALC();
            // Reads the HSN list and takes no filter arguments.
            return _TemplateUtility_DALC_GetData.GetHSNlist(ref webexception);
        }
        
        //Drcrnote
        public bool CrDb_DALC_Update(byte[] bData,ref BrasatiaException.BrasatiaException webexception)
        {
            // Converts the payload before creating the data-access object. If conversion throws,
            // no update is attempted.
            List<GSTEntity.EntityPChild> lstEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_DebitCreditRegisterMaster_DALC _CrDb_DALC_Operation = new GST_DebitCreditRegisterMaster_DALC();
            // UpdateNew on GST_DebitCreditRegisterMaster_DALC applies the changes the entity list
            // describes.
            return _CrDb_DALC_Operation.UpdateNew(lstEntity, ref webexception);
        }
        public bool CreditDebitMaster_DALC_InsertCreditDebitNote(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Inserts outward debit and credit notes from the payload.
            return _CreditDebitMaster_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool CreditDebitRegisterMaster_DALC_DeleteCreditDebitRegisterMaster(ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC_Delete = new GST_DebitCreditRegisterMaster_DALC();
            // DeleteAllNotes gets no scope, so what it removes is decided entirely inside
            // GST_DebitCreditRegisterMaster_DALC.
            return _CreditDebitMaster_DALC_Delete.DeleteAllNotes(ref webexception);
        }
        public DataSet DALC_GetDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC_GetData = new GST_DebitCreditRegisterMaster_DALC();
            // The parameter is named InvoiceId, but it is forwarded as the single key for
            // GetDrCrData.
            return _CreditDebitMaster_DALC_GetData.GetDrCrData(InvoiceId, ref webexception);
        }
        public bool GST_CreditDebitRegisterMaster_DALC_IfNoteExist(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, string NoteType, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Forwards the note id, note number, party, assessee and premise to IfNoteExist, and
            // returns its bool.
            return _CreditDebitMaster_DALC.IfNoteExist(NoteId, NoteNo, PartyId, AssesseeId, PremiseId, ref webexception);
        }
        public DataSet GST_DbCr_DALC_GetDbCrListYearly(double Assesseeid, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Yearly note list for the financial year, with no month filter.
            return _CreditDebitMaster_DALC.GetDbCrListYearly(Assesseeid, PremiseId, Fyear, ref webexception);
        }
        public DataSet GST_DbCr_DALC_GetCurrentMonthData(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Calls GetDbCrList with the same arguments as GST_DbCr_DALC_GetDbCrList below, so
            // both methods return the same data.
            return _CreditDebitMaster_DALC.GetDbCrList(Assesseeid, PremiseId,Fyear, MonthId, ref webexception);
        }
        public bool GSTR2_DebitCreditNoteRegister_DALC_IfNoteExist(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, string NoteType, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // The inward-note check uses GSTR2_DebitCreditNoteRegister_DALC and forwards the same
            // five values as the outward check above.
            return _GSTR2_DebitCreditNoteRegister_DALC.IfNoteExist(NoteId, NoteNo, PartyId, AssesseeId, PremiseId, ref webexception);
        }
        public DataSet GSTR2_DbCr_DALC_GetCurrentMonthData(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Monthly inward-note list. It makes the same call as GSTR2_DbCr_DALC_GetDbCrList
            // further down.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetDbCrList(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool DbCrNoteMaster_DALC_DeleteNoteByNoteId(long NoteId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Deletes one outward note by its long id.
            return _CreditDebitMaster_DALC.DeleteNoteByNoteId(NoteId, ref webexception);
        }
        public DataSet GST_DbCr_DALC_GetDbCrList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Same call as GST_DbCr_DALC_GetCurrentMonthData above.
            return _CreditDebitMaster_DALC.GetDbCrList(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }

        public DataSet CreditDebitMaster_DALC_GetDrCrData_dup(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GST_DebitCreditRegisterMaster_DALC();
            // Forwards the month scope to GetDrCrData_dup and returns its DataSet.
            return _CreditDebitMaster_DALC.GetDrCrData_dup(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        //Drcrnote
        public DataSet GSTR2_DbCr_DALC_GetDbCrListYearly(double Assesseeid, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Yearly inward-note list, with no month filter.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetDbCrListYearly(Assesseeid, PremiseId, Fyear, ref webexception);
        }

        //Cr Db note purchase
        public bool CrDbPurchase_DALC_InsertCrDbNote(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC = new GST_DbCrPurchase_DALC();
            // Purchase-side notes are inserted through GST_DbCrPurchase_DALC, separate from the
            // sale-side note classes.
            return _CrDbPurchase_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool CrDbPurchase_DALC_DeleteCrDbNote(ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC_Delete = new GST_DbCrPurchase_DALC();
            // DeleteAllNotes on the purchase-side class is called with no scope.
            return _CrDbPurchase_DALC_Delete.DeleteAllNotes(ref webexception);
        }
        public DataSet DALC_GetPurchaseDrCrData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC_GetData = new GST_DbCrPurchase_DALC();
            // Reads one purchase note by the id given.
            return _CrDbPurchase_DALC_GetData.GetPurchageDrCrData(InvoiceId, ref webexception);
        }
        public DataSet DALC_GetGSTR2ADrCrList(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC_GetData = new GST_DbCrPurchase_DALC();
            // Lists GSTR2A notes for the month scope.
            return _CrDbPurchase_DALC_GetData.GetGSTR2ADrCrList(AssesseeId, PremiseId, Fyear, Monthid, ref webexception);
        }
        public bool CrDbPurchase_DALC_UpdateCrDbNote(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC = new GST_DbCrPurchase_DALC();
            // Updates purchase-side notes from the payload.
            return _CrDbPurchase_DALC.UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetGSTR2ADrCrListForApproval(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_DbCrPurchase_DALC _CrDbPurchase_DALC_GetData = new GST_DbCrPurchase_DALC();
            // Makes the same GetGSTR2ADrCrList call, with the same arguments, as
            // DALC_GetGSTR2ADrCrList above, so both return the same data.
            return _CrDbPurchase_DALC_GetData.GetGSTR2ADrCrList(AssesseeId, PremiseId, Fyear, Monthid, ref webexception);
        }

        //AdvanceTax
        public DataSet AdvanceTaxImp_DALC_GetAdvanceById(double AssesseeId, double PremiseId, int Fyear,int MonthId,double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // Looks up one advance by Id inside the assessee, premise, year and month scope. All
            // five values are forwarded in that order.
            return new GST_AdvanceTaxImp_DALC().GetAdvanceById(AssesseeId, PremiseId, Fyear,MonthId, Id, ref webexception);
        }
        public bool GST_AdvanceTaxImp_DALC_InsertRegMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts advance-tax records from the payload.
            return new GST_AdvanceTaxImp_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool AdvanceTaxImp_DALC_DeleteRegMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_AdvanceTaxImp_DALC _AdvanceTaxImp_DALC_Delete = new GST_AdvanceTaxImp_DALC();
            // Deletes the records the payload describes. The parameterless variant below removes
            // all advances instead.
            return _AdvanceTaxImp_DALC_Delete.Delete(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet AdvanceTaxImp_DALC_GetCurrentYearData(double AssesseeId, double PremiseId,int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // Whole-year advance data, with no month filter.
            return new GST_AdvanceTaxImp_DALC().GetCurrentYearData(AssesseeId, PremiseId, Fyear, ref webexception);
        }
        public DataSet AdvanceTaxImp_DALC_GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Advance data for a single month of the year.
            return new GST_AdvanceTaxImp_DALC().GetCurrentMonthData(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool GST_AdvanceTaxImp_DALC_DeleteAdvanceTaxRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxImp_DALC _AdvanceTaxImp_DALC_Delete = new GST_AdvanceTaxImp_DALC();
            // DeleteAllAdvances gets no scope, so its reach is set entirely in
            // GST_AdvanceTaxImp_DALC.
            return _AdvanceTaxImp_DALC_Delete.DeleteAllAdvances(ref webexception);
        }
        public DataSet DALC_GetAdvanceTaxImpInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxImp_DALC _AdvanceTaxImp_DALC_GetData = new GST_AdvanceTaxImp_DALC();
            // Reads one advance record by its long id.
            return _AdvanceTaxImp_DALC_GetData.GetInvoiceData(InvoiceId, ref webexception);
        }
        public DataSet AdvanceTaxImp_DALC_GetAdvanceTaxList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Same call as GST_AdvanceTax_DALC_GetAdvanceTaxList in the template group.
            return new GST_AdvanceTaxImp_DALC().GetAdvanceList(AssesseeId,PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool AdvanceTaxImp_DALC_DeleteRecordById(long AdvanceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxImp_DALC _AdvanceTaxImp_DALC_Delete = new GST_AdvanceTaxImp_DALC();
            // Deletes one advance by its long id.
            return _AdvanceTaxImp_DALC_Delete.DeleteRecordById(AdvanceId, ref webexception);
        }
        public bool AdvanceTaxImp_DALC_UpdateAdvanceTax(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates advance-tax records from the payload.
            return new GST_AdvanceTaxImp_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        

        //Advance Adjustment
        public DataSet GST_AdvanceAdjustment_DALC_GetDataAdjustmentByAdvanceId(int Fyear, int MonthId, double Assesseeid, double PremiseId, int FormType, double AdvanceId, ref BrasatiaException.BrasatiaException webexception)
        {
            // No instance is created. The call goes to a static member under the
            // Tax.Business.App_Code.DALC namespace, and FormType and AdvanceId narrow the
            // adjustment rows.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_GetData.GetDataAdjustmentByAdvanceId(Fyear, MonthId, Assesseeid, PremiseId, FormType, AdvanceId, ref webexception);
        }
        public bool gst_advanceadjustment_DALC_Insertgst_advanceadjustment(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // BaseDALC receives nothing but the entity list, so which records get written is
            // decided by the payload and BaseDALC, not by this method's name. The R2 insert
            // further down makes the identical call.
            return new BaseDALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_AdvanceAdjustment_DALC_GetDataGST_AdvanceAdjustmentList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Adjustment list for the month scope, read through the same static class.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_GetData.GetDataGST_AdvanceAdjustmentList(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet gst_advanceadjustment_DALC_GetDatagst_advanceadjustmentById(double prmgst_advanceadjustmentId, int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads through a different static class, gst_advanceadjustment_DALC_GetData, and
            // takes the record id ahead of the usual scope.
            return Tax.Business.App_Code.DALC.gst_advanceadjustment_DALC_GetData.GetDatagst_advanceadjustmentById(prmgst_advanceadjustmentId, Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet GST_AdvanceAdjustment_DALC_GetDataSaleRegisterByPartyList(int Fyear, int MonthId, double Assesseeid, double PremiseId, string PartyIdList, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            // PartyIdList is a single string carrying several party ids. It is forwarded as is, so
            // its format must be whatever the callee parses.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_GetData.GetDataSaleRegisterByPartyList(Fyear, MonthId, Assesseeid, PremiseId, PartyIdList, FormType, ref webexception);
        }
        public DataSet GST_AdvanceAdjustment_DALC_GetDataSaleRegister(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            // Same scope as the by-list variant above, but for one PartyMasterId.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_GetData.GetDataSaleRegister(Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId, FormType, ref webexception);
        }
        public DataSet GST_AdvanceAdjustment_DALC_GetDataAdvanceTaxAdjustment(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads advance adjustments for one party, with the same six-part filter as the sale
            // register lookup above.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_GetData.GetDataAdvanceTaxAdjustment(Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId, FormType, ref webexception);
        }
        public bool GST_AdvanceAdjustment_DALC_DeletebyId(long AdjustId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes one adjustment by its long id through the static delete class.
            return Tax.Business.App_Code.DALC.GST_AdvanceAdjustment_DALC_Delete.DALC_Deletebyid(AdjustId, ref webexception);
        }
        public bool gst_advanceadjustment_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates go through BaseDALC as well. The R2 update further down makes the same call.
            return new BaseDALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }


        //Print_GSTReport
        public DataSet Print_GSTReport_DALC_GetDataPrint_GSTReport_GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode, long AssesseeId, long PremiseID, ref BrasatiaException.BrasatiaException webexception)
        {
            // The callee takes a WebtelException by ref, so the BrasatiaException is first held in
            // a local of that type. Anything the callee assigns to holder stays in that local and
            // is not copied back into webexception.
            WebtelException.WebtelException holder = webexception;
            // ProcName picks the stored procedure, and StateCode, assessee and premise narrow it.
            // All of them are passed through unchecked.
            return new Print_GSTReport_DALC().GetDataPrint_GSTReport_GetDataSet_ByUSPName(Fyear, Month, ProcName, StateCode, AssesseeId, PremiseID, ref holder);
        }
        public DataSet Print_GSTReport_DALC_GSTR1JsonGenerate(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Same holder arrangement as above. A replacement exception set by the callee does not
            // reach the remote caller.
            return new Print_GSTReport_DALC().GSTR1JsonGenerate(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref holder);
        }
        public DataSet Print_GSTReport_DALC_GSTR1FileJson(int Fyear, int Month, string ProcName, string StateCode, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Takes no assessee or premise ids, only the year, month, procedure name and state
            // code.
            return new Print_GSTReport_DALC().GSTR1FileJson(Fyear, Month, ProcName, StateCode, ref holder);
        }
        public DataSet Print_GSTR2Report_DALC_GetDataPrint_GSTReportR2_GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode,ref BrasatiaException.BrasatiaException webexception)
        {
            // This callee accepts the BrasatiaException by ref directly, so no holder is needed
            // and a replacement does reach the caller.
            return new Print_GSTR2Report_DALC().GetDataPrint_GSTR2Report_GetDataSet_ByUSPName(Fyear, Month, ProcName, StateCode, ref webexception);
        }


        public DataSet Print_GSTR2AReport_DALC_GetDataPrint_GSTReport_GetDataSet_ByUSPName(int Fyear, int Month, string ProcName, string StateCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Same argument set as the GSTR2 report call above, but sent to the GSTR2A report
            // class.
            return new Print_GSTR2AReport_DALC().GetDataPrint_GSTR2AReport_GetDataSet_ByUSPName(Fyear, Month, ProcName, StateCode, ref webexception);
        }
        public DataSet GST_2PurchaseRegister_Rep_DALC_GetInvoicelist(long AsseseeId, long Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2PurchaseRegister_Rep_DALC _GST_2PurchaseRegister_Rep_DALC = new GST_2PurchaseRegister_Rep_DALC();
            // Report listing with long ids, through GST_2PurchaseRegister_Rep_DALC.GetInvoiceList.
            return _GST_2PurchaseRegister_Rep_DALC.GetInvoiceList(AsseseeId, Premiseid, Fyear, Monthid, ref webexception);
        }

        //GSTR2 Return
        public DataSet GetDataGSTR2Return(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2Return_DALC _GetDataGSTR2Return = new GSTR2Return_DALC();
            // The GSTR2 return puts Fyear and MonthId first, the same order as the computation
            // methods.
            return _GetDataGSTR2Return.GetDataGSTR2Return(Fyear, MonthId, Assesseeid, PremiseId,ref webexception);
        }
        //GSTR1 Return
        public DataSet GSTR1Return_DALC_GetDataGSTR1Return(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1Return_DALC _GSTR1Return_DALC = new GSTR1Return_DALC();
            // The GSTR1 return uses the same argument order as the GSTR2 return above.
            return _GSTR1Return_DALC.GetDataGSTR1Return(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        
        //AdvanceTaxR2
        public bool GST_AdvanceTaxR2_DALC_InsertRegMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts GSTR2 advance-tax records from the payload.
            return new GST_AdvanceTaxR2_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_AdvanceTaxR2_DALC_DeleteAdvanceTaxRegister(ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxR2_DALC _AdvanceTaxR2_DALC_Delete = new GST_AdvanceTaxR2_DALC();
            // DeleteAllAdvancesR2 is called with no scope.
            return _AdvanceTaxR2_DALC_Delete.DeleteAllAdvancesR2(ref webexception);
        }
        public DataSet DALC_GetAdvanceTaxR2InvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AdvanceTaxR2_DALC _AdvanceTaxR2_DALC_GetData = new GST_AdvanceTaxR2_DALC();
            // Reads one R2 advance record by its long id.
            return _AdvanceTaxR2_DALC_GetData.GetInvoiceData(InvoiceId, ref webexception);
        }
        public DataSet DALC_GetAdvanceTaxR2List(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {            
            // Monthly R2 advance list.
            return new GST_AdvanceTaxR2_DALC().GetAdvancelist(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        
        public bool GST_AdvanceTaxR2_DALC_UpdateAdvanceTaxRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates R2 advance-tax records from the payload.
            return new GST_AdvanceTaxR2_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        //Advanceadjdtment



        public bool gst_advanceadjustmentR2_DALC_Insertgst_advanceadjustment(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Identical to gst_advanceadjustment_DALC_Insertgst_advanceadjustment: the same
            // BaseDALC.Insert_New call on the converted payload.
            return new BaseDALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_AdvanceAdjustmentR2_DALC_GetDataGST_AdvanceAdjustmentList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reaches the static AdvanceAdjustmentR2_DALC_GetData without a namespace prefix,
            // unlike the non-R2 adjustment calls.
            return AdvanceAdjustmentR2_DALC_GetData.GetDataGST_AdvanceAdjustmentList(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet gst_advanceadjustmentR2_DALC_GetDatagst_advanceadjustmentById(double prmgst_advanceadjustmentId, int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one R2 adjustment by id within the month scope.
            return AdvanceAdjustmentR2_DALC_GetData.GetDatagst_advanceadjustmentr2ById(prmgst_advanceadjustmentId, Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        public DataSet GST_AdvanceAdjustmentR2_DALC_GetDataSaleRegister(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Despite the SaleRegister in its name, this calls GetDataPurchaseRegister.
            return AdvanceAdjustmentR2_DALC_GetData.GetDataPurchaseRegister(Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId, ref webexception);
        }
        public DataSet GST_AdvanceAdjustmentR2_DALC_GetDataAdvanceTaxAdjustment(int Fyear, int MonthId, double Assesseeid, double PremiseId, double PartyMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads R2 advance adjustments for one party. Unlike the non-R2 version, no FormType
            // argument is passed.
            return AdvanceAdjustmentR2_DALC_GetData.GetDataAdvanceTaxAdjustment(Fyear, MonthId, Assesseeid, PremiseId, PartyMasterId, ref webexception);
        }
        public bool GST_AdvanceAdjustmentR2_DALC_UpdateAdjustment(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Same BaseDALC.UpdateNew call as gst_advanceadjustment_DALC_Update above.
            return new BaseDALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_AdvanceAdjustmentR2_DALC_GetDataPurchaseRegisterByPartyList(int Fyear, int MonthId, double Assesseeid, double PremiseId, string PartyIdList, int FormType, ref BrasatiaException.BrasatiaException webexception)
        {
            // PartyIdList and FormType are forwarded as given, matching the non-R2 by-list
            // variant.
            return AdvanceAdjustmentR2_DALC_GetData.GetDataPurchaseRegisterByPartyList(Fyear, MonthId, Assesseeid, PremiseId, PartyIdList, FormType, ref webexception);
        }

        //TDs Details
        public DataSet GST_GetTdsDetailsForDeposit(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TdsDetails_DALC objGetData = new GST_TdsDetails_DALC();
            // Reads TDS details for deposit for the month scope, with Fyear and MonthId placed
            // first.
            return objGetData.GetDataGST_TDSDetailsForDeposit(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }

        //GSR Tds Details
        public bool GST_TDSDetails_DALC_InsertRegMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_TdsDetails_DALC objInsert = new GST_TdsDetails_DALC();
            // Inserts TDS detail records from the payload.
            return objInsert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_TdsDetails_DALC_UpdateTDSDetails(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_TdsDetails_DALC objUpdate = new GST_TdsDetails_DALC();
            // Updates TDS detail records from the payload.
            return objUpdate.UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetPurchaseList(double AssesseeId,double PremiseId, double PartyId,int Fyear, int MonthId, string InvList, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TdsDetails_DALC _GST_TDSDetails_DALC_GetData = new GST_TdsDetails_DALC();
            // InvList is a string list of invoices passed through as is, alongside the party, year
            // and month filters.
            return _GST_TDSDetails_DALC_GetData.GetDataPurchaselist(AssesseeId,PremiseId, PartyId,Fyear, MonthId, InvList, ref webexception);
        }
        public DataSet GetDataGST_TDSDetailsByContractNo(double AssesseeId, double PremiseId, double PartyId, int Fyear, int MonthId, string Contract_No , string InvList , ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TdsDetails_DALC _GST_TDSDetails_DALC_GetData = new GST_TdsDetails_DALC();
            // Filters by contract number as well as the invoice list string, both forwarded
            // unchanged.
            return _GST_TDSDetails_DALC_GetData.GetDataGST_TDSDetailsByContractNo(AssesseeId, PremiseId, PartyId, Fyear, MonthId, Contract_No, InvList, ref webexception);
        }
        public DataSet GetDataGST_TDSDetailsById(double AssesseeId, double PremiseId, int Fyear, int MonthId, double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TdsDetails_DALC _GST_TDSDetails_DALC_GetData = new GST_TdsDetails_DALC();
            // Reads one TDS detail record by Id within the month scope.
            return _GST_TDSDetails_DALC_GetData.GetDataGST_TDSDetailsById(AssesseeId, PremiseId, Fyear, MonthId, Id, ref webexception);
        }
        public DataSet GetDataGST_TDSDetailsList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TdsDetails_DALC _GST_TDSDetails_DALC_GetData = new GST_TdsDetails_DALC();
            // Lists TDS details for the month scope.
            return _GST_TDSDetails_DALC_GetData.GetDataGST_TDSDetailsList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }

        //GST TDs Deposite
        public bool gst_TDSDeposit_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GST_TDSDeposit_DALC objInsert = new GST_TDSDeposit_DALC();
            // Inserts TDS deposit records from the payload.
            return objInsert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_GetTdsDepositDataById(int Fyear, int MonthId, double Assesseeid, double PremiseId, double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TDSDeposit_DALC objGetData = new GST_TDSDeposit_DALC();
            // Reads one TDS deposit by Id within the month scope.
            return objGetData.GetDataGST_TDSDepositById(Fyear, MonthId, Assesseeid, PremiseId, Id, ref webexception);
        }
        public DataSet GST_GetTdsDepositList(int Fyear, int MonthId, double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_TDSDeposit_DALC objGetData = new GST_TDSDeposit_DALC();
            // Lists TDS deposits for the month scope.
            return objGetData.GetDataGST_TDSDepositList(Fyear, MonthId, Assesseeid, PremiseId, ref webexception);
        }
        
        //GSTR2A
        public DataSet GSTR2AGetInvoiceList_API(double AssesseeId, double PremiseId, int Fyear, int MonthId, string InvoiceNo, long PartyMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            // The GSTR2A methods in this group mostly use GST2PurchageRegisterMaster_DALC, whose
            // members take a WebtelException, hence the holder locals.
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // InvoiceNo and PartyMasterId narrow the list. An error object the callee assigns
            // stays in holder and is not copied back into webexception.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceList_API(AssesseeId, PremiseId, Fyear, MonthId, InvoiceNo, PartyMasterId, ref holder);
        }

        public DataSet GST2PurchageRegisterMaster_DALC_GetInvoiceListYearly(double AssesseeId, double PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Yearly GSTR2A list, with no month filter.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceListYearly(AssesseeId, PremiseId, Fyear, ref holder);
        }
        public DataSet GSTR2GetCurrentMonthData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Monthly data through a new instance created inline, with the same holder
            // arrangement.
            return new GST2PurchageRegisterMaster_DALC().GetCurrentMonthData(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }
        public bool GST2PurchageRegisterMaster_DALC_InsertPurchageRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_Insert = new GST2PurchageRegisterMaster_DALC();
            // This insert passes webexception directly, so the callee's Insert_New takes a
            // BrasatiaException, unlike the read methods of the same class here.
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            return _PurchageRegisterMaster_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool PurchaseRegisterMaster_DALC_DeletePurchageRegisterR2(ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_Delete = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Deletes through DeletePurchageRegisterR2 with no scope. Any replacement error stays
            // in holder.
            return _PurchageRegisterMaster_DALC_Delete.DeletePurchageRegisterR2(ref holder);
        }
        public DataSet DALC_GetPurchaseInvoiceDataR2(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Reads one R2 purchase invoice by its long id.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceDataR2(InvoiceId, ref holder);
        }
        public bool DALC_IfPurR2InvoiceExist(long InvoiceId, string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // This existence check takes only the id and number, with no assessee, premise or year
            // scope, unlike the sale-side check.
            return _PurchageRegisterMaster_DALC_GetData.IfInvoiceExist(InvoiceId, InvoiceNo, ref holder);
        }
        public DataSet GSTR2AGetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Monthly GSTR2A list.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceList(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }
        public bool PurchaseRegisterMaster_DALC_UpdatePurchaseRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates go through PurchageRegisterMaster_DALC, not GST2PurchageRegisterMaster_DALC.
            // This makes the same call as PurchageRegisterMaster_DALC_UpdatePurchaseRegister.
            return new PurchageRegisterMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR2AGetInvoiceListForComp(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Comparison list for the month, through GST2PurchageRegisterMaster_DALC.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceListForComp(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }
        public DataSet GSTR2AGetSettledInvoices(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_GetData = new PurchageRegisterMaster_DALC();
            // Despite its place in this group, this reads through
            // PurchageRegisterMaster_DALC.GetGSTR2ASettledInvoices and passes webexception
            // directly.
            return _PurchageRegisterMaster_DALC_GetData.GetGSTR2ASettledInvoices(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet GSTR2GetSettledInvoices(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Settled invoices through GST2PurchageRegisterMaster_DALC, using a holder.
            return new GST2PurchageRegisterMaster_DALC().GetSettledInvoices(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }
        public bool GST2PurchageRegisterMaster_DALC_DeletePurchageRegisterR2ById(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST2PurchageRegisterMaster_DALC _PurchageRegisterMaster_DALC_Delete = new GST2PurchageRegisterMaster_DALC();
            WebtelException.WebtelException holder = webexception;
            // Deletes one R2 purchase invoice by its long id.
            return _PurchageRegisterMaster_DALC_Delete.DeletePurchageRegisterR2ById(InvoiceId, ref holder);
        }

        //GSTR2 Credit
        public bool GSTR2_DebitCreditNoteRegister_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts inward debit and credit notes from the payload.
            return _GSTR2_DebitCreditNoteRegister_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR2_DebitCreditNoteRegister_DALC_GetData(ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // GetData takes no filter arguments.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetData(ref webexception);
        }
        public DataSet GSTR2_DbCr_DALC_GetDbCrList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Monthly inward-note list, the same call as GSTR2_DbCr_DALC_GetCurrentMonthData.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetDbCrList(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet DALC_GetDebitCreditData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Reads one inward note by the id given.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetDebitCreditData(InvoiceId, ref webexception);
        }
        public bool CreditDebit2_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> lstEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Updates inward notes from the payload.
            return _GSTR2_DebitCreditNoteRegister_DALC.UpdateNew(lstEntity, ref webexception);
        }
        public DataSet GSTR2_DbCr_DALC_GetDbCrListForCompare(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Comparison list of inward notes for the month.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetGSTR2DbCrListForCompare(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet GSTR2_CreditDebitMaster_DALC_GetDrCrData_dup(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Forwards the month scope to GetDbCrData_dup.
            return _GSTR2_DebitCreditNoteRegister_DALC.GetDbCrData_dup(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool GSTR2_DebitCreditNoteRegister_DALC_DeleteGSTR2DrCrNoteByNoteId(long Id, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2_DebitCreditNoteRegister_DALC _GSTR2_DebitCreditNoteRegister_DALC = new GSTR2_DebitCreditNoteRegister_DALC();
            // Deletes one inward note by its long id.
            return _GSTR2_DebitCreditNoteRegister_DALC.DeleteGSTR2DrCrNoteByNoteId(Id, ref webexception);
        } 

        //ISDCreditReceived
        public bool ISDCreditReceived_DALC_InsertISDCreditReceived(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ISDCreditReceived_DALC _ISDCreditReceived_DALC = new GST_2ISDCreditReceived_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts ISD credit records from the payload.
            return _ISDCreditReceived_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_2ISDCreditReceived_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ISDCreditReceived_DALC _ISDCreditReceived_DALC = new GST_2ISDCreditReceived_DALC();
            List<GSTEntity.EntityPChild> lstEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates ISD credit records from the payload.
            return _ISDCreditReceived_DALC.UpdateNew(lstEntity, ref webexception);
        }
        public DataSet GST_2ISDCreditReceived_DALC_GetISDList(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ISDCreditReceived_DALC _ISDCreditReceived_DALC = new GST_2ISDCreditReceived_DALC();
            // Monthly ISD credit list.
            return _ISDCreditReceived_DALC.GetGSTR_2ISDList(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet GST_2ISDCreditReceived_DALC_GetISDListForCompare(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ISDCreditReceived_DALC _ISDCreditReceived_DALC = new GST_2ISDCreditReceived_DALC();
            // ISD comparison list for the month.
            return _ISDCreditReceived_DALC.GetGSTR_2ISDListForCompare(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }

        //InvoicesIssued
        public bool GST_InvoicesIssued_DALC_InsertGST_InvoicesIssued(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts invoices-issued records from the payload.
            return new GST_InvoicesIssued_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_InvoicesIssued_DALC_GetDataGST_InvoicesIssuedList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered list of issued invoices.
            return new GST_InvoicesIssued_DALC().GetDataGST_InvoicesIssuedList(ref webexception);
        }
        public DataSet GST_InvoicesIssued_DALC_GetDataGST_InvoicesIssuedById(double prmGST_InvoicesIssuedId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one issued-invoice record by its double id.
            return new GST_InvoicesIssued_DALC().GetDataGST_InvoicesIssuedById(prmGST_InvoicesIssuedId, ref webexception);
        }
        public DataSet GST_InvoicesIssued_DALC_GetDataGST_InvoicesIssuedListByAssesseeIDPremiseIDFYear(double AssesseeID,double PremiseID, double FYear,double MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // FYear and MonthId arrive as doubles here, unlike the int year and month elsewhere,
            // and are forwarded in that form.
            return new GST_InvoicesIssued_DALC().GetDataGST_InvoicesIssuedByAssesseeIDPremiseIDFYear(AssesseeID,PremiseID, FYear,MonthId, ref webexception);
        }
        public bool InvoicesIssued_DALC_DeleteInvoicesIssued(double Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes one issued-invoice record by its double id.
            return new GST_InvoicesIssued_DALC().DeleteInvoicesIssued(Id, ref webexception);
        }
        public bool InvoicesIssued_DALC_updateInvoicesIssued(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates issued-invoice records from the payload.
            return new GST_InvoicesIssued_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }

        //GST3BPaymentofTax
        public DataSet GST_HSNITCMaster_DALC_GetReturnDetails(long AssesseeId, long PremiseId,int Fyear ,int MonthId,ref BrasatiaException.BrasatiaException webexception)
        {
            GST_HSNITCMaster_DALC _GST_HSNITCMaster_DALC = new GST_HSNITCMaster_DALC();
            // Forwards the scope to Gethsnitclist on GST_HSNITCMaster_DALC.
            return _GST_HSNITCMaster_DALC.Gethsnitclist(AssesseeId, PremiseId,Fyear,MonthId ,ref webexception);
        }

        //ErpCompany
        public bool GST_ErpCompany_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts ERP company records from the payload.
            return new GST_ErpCompany_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_ErpCompany_DALC_GetAllErpCompanyList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered ERP company list.
            return new GST_ErpCompany_DALC().GetDataGST_ErpCompanyList(ref webexception);
        }
        public DataSet GST_ErpCompany_DALC_GetAllErpCompanyListByPremiseID(double PremiseID, ref BrasatiaException.BrasatiaException webexception)
        {
            // ERP companies for one premise.
            return new GST_ErpCompany_DALC().GetDataGST_ErpCompanyByPremiseId(PremiseID, ref webexception);
        }
       

        //GSTR2 TCS
        public bool GST_2TCSCreditReceived_DALC_InsertTCSCredit(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts GSTR2 TCS credit records from the payload.
            return new GST_2TCSCreditReceived_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_2TCSCreditReceived_DALC_UpdateTCSCredit(byte[] bData,ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates GSTR2 TCS credit records from the payload.
            return new GST_2TCSCreditReceived_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GSTR2GetTCSCreditData(double AssesseeId,double PremiseId,int Fyear,int MonthId,ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2TCSCreditReceived_DALC _GST_2TCSCreditDALC_GetData = new GST_2TCSCreditReceived_DALC();
            // TCS credit data for the month scope.
            return _GST_2TCSCreditDALC_GetData.GetTCSCreditData(AssesseeId,PremiseId,Fyear,MonthId, ref webexception);
        }
        public DataSet DALC_GSTR2GetTCSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2TCSCreditReceived_DALC _GST_2TCSCreditDALC_GetData = new GST_2TCSCreditReceived_DALC();
            // TCS comparison data for the month.
            return _GST_2TCSCreditDALC_GetData.GetTCSCreditDataForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }


        //Sale Register Master 1A
        public bool DALC_InsertSaleRegisterMaster1A(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // The 1A sale methods use GSTR1A_SaleRegisterMaster_DALC and mirror the main sale
            // register methods in shape.
            return new GSTR1A_SaleRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        public bool DALC_DeleteSaleRegister1A(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Deletes the records the payload describes. The parameterless overload below deletes
            // without scope.
            return new GSTR1A_SaleRegisterMaster_DALC().Delete(LOBJEntByteToEntity, ref webexception);
        }
        public bool DALC_DeleteSaleRegister1A(ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_SaleRegisterMaster_DALC _GST_SaleRegister_DALC_Delete = new GSTR1A_SaleRegisterMaster_DALC();
            // DeleteSaleRegister1A is called with no scope.
            return _GST_SaleRegister_DALC_Delete.DeleteSaleRegister1A(ref webexception);
        }
        public DataSet DALC_GetSaleInvoiceData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_SaleRegisterMaster_DALC _DALC_GstSale = new GSTR1A_SaleRegisterMaster_DALC();
            // Reads one 1A invoice by its long id.
            return _DALC_GstSale.GetInvoiceData1A(InvoiceId, ref webexception);
        }
        public bool DALC_IfInvoiceExist1A(long InvoiceId, string InvoiceNo, ref BrasatiaException.BrasatiaException webexception)
        {
            // The 1A existence check takes only the id and number.
            return new GSTR1A_SaleRegisterMaster_DALC().IfInvoiceExist1A(InvoiceId, InvoiceNo, ref webexception);
        }
        public bool GSTR1A_SaleRegisterMaster_DALC_UpdateSaleRegisterMaster1A(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates 1A sale records from the payload.
            return new GSTR1A_SaleRegisterMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR1A_SaleRegisterMaster_DALC_GST1A_GetInvoiceDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_SaleRegisterMaster_DALC _Sale_GetInvoicelistForCompare = new GSTR1A_SaleRegisterMaster_DALC();
            // Makes the same call as OutSupplies_DALC_GetDataOutwardSuppliesAmendment further
            // down, apart from the month parameter's type.
            return _Sale_GetInvoicelistForCompare.GST1A_GetInvoiceDataForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }

        //Cr Db note 1A
        public bool CreditDebitMaster_DALC_InsertCreditDebitNote1A(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts 1A notes from the payload.
            return new GSTR1A_DebitCreditRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool DALC_DeleteCreditDebitRegisterMaster1A(ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GSTR1A_DebitCreditRegisterMaster_DALC();
            // DeleteAllNotes1A is called with no scope.
            return _CreditDebitMaster_DALC.DeleteAllNotes1A(ref webexception);
        }
        public DataSet DALC_GetDrCrData1A(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC1A = new GSTR1A_DebitCreditRegisterMaster_DALC();
            // Reads one 1A note by the id given.
            return _CreditDebitMaster_DALC1A.GetDrCrData1A(InvoiceId, ref webexception);
        }
        public bool GST_CreditDebitRegisterMaster_DALC_IfNoteExist1A(long NoteId, string NoteNo, double PartyId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR1A_DebitCreditRegisterMaster_DALC _CreditDebitMaster_DALC = new GSTR1A_DebitCreditRegisterMaster_DALC();
            // Forwards the same five values as the other note existence checks.
            return _CreditDebitMaster_DALC.IfNoteExist1A(NoteId, NoteNo, PartyId, AssesseeId, PremiseId, ref webexception);
        }

        //GSTR4
        public bool GST_4PurchaseRegisterMaster_DALC_InsertPurchaseRegisterMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            PurchageRegisterMaster_DALC _GST_4Purchase_Insert = new PurchageRegisterMaster_DALC();
            // GSTR4 purchases are inserted through PurchageRegisterMaster_DALC.Insert_New, the
            // same call as PurchageRegisterMaster_DALC_InsertPurchageRegisterMaster.
            return _GST_4Purchase_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetGSTR4PurchaseInvoiceData(long InvoiceId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _GST_4Purchase_GetData = new PurchageRegisterMaster_DALC();
            // Same call as DALC_GetPurchageInvoiceData.
            return _GST_4Purchase_GetData.GetInvoiceData(InvoiceId, ref webexception);
        }
        
        public DataSet GSTR4GetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            PurchageRegisterMaster_DALC _GST_4Purchase_GetData = new PurchageRegisterMaster_DALC();
            // Same call as GSTR2GetInvoiceList, so GSTR4 and GSTR2 lists for one scope come from
            // the same query.
            return _GST_4Purchase_GetData.GetInvoicelist(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }


        //GSTR2A-TDS Credit
        public bool gstr2_tdscredit_DALC_Insertgstr2_tdscredit(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // This method and gstr2_tdscredit_DALC_GetDatagstr2_Insert below make the identical
            // Insert_New call.
            return new gstr2_tdscredit_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet gstr2_tdscredit_DALC_GetDatagstr2_tdscreditList(ref BrasatiaException.BrasatiaException webexception)
        {
            // The list read takes a WebtelException, so a holder is used. An error the callee
            // assigns does not reach webexception.
            WebtelException.WebtelException holder = webexception;
            return new gstr2_tdscredit_DALC().GetDatagstr2_tdscreditList(ref holder);
        }
        public DataSet gstr2_tdscredit_DALC_GetDatagstr2_tdscreditById(double prmgstr2_tdscreditId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Reads one record by its double id, through a holder.
            return new gstr2_tdscredit_DALC().GetDatagstr2_tdscreditById(prmgstr2_tdscreditId, ref holder);
        }
        public bool gstr2_tdscredit_DALC_GetDatagstr2_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Same insert as gstr2_tdscredit_DALC_Insertgstr2_tdscredit above.
            return new gstr2_tdscredit_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool gstr2_tdscredit_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates TDS credit records from the payload.
            return new gstr2_tdscredit_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }

        //GST_ITC_Reversal
        public bool GST_ITC_ReversalR2_DALC_InsertGST_ITC_ReversalR2(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Identical to GST_ITC_ReversalR2_DALC_Insert below.
            return new GST_ITC_ReversalR2_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_ITC_ReversalR2_DALC_GetDataGST_ITC_ReversalR2List(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered ITC reversal list.
            return new GST_ITC_ReversalR2_DALC().GetDataGST_ITC_ReversalR2List(ref webexception);
        }
        public DataSet GST_ITC_ReversalR2_DALC_GetDataGST_ITC_ReversalR2ById(double prmGST_ITC_ReversalR2Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one ITC reversal by its double id.
            return new GST_ITC_ReversalR2_DALC().GetDataGST_ITC_ReversalR2ById(prmGST_ITC_ReversalR2Id, ref webexception);
        }
        public bool GST_ITC_ReversalR2_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Same Insert_New call as the first ITC reversal insert above.
            return new GST_ITC_ReversalR2_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        //Gst_TallyMasterLedger
        public bool gst_TallyLedgerMaster_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts ledger master records from the payload.
            return new GST_TallyLedgerMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet gst_TallyLedgerMaster_DALC_GetDatagst_TallyLedgerMasterList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered ledger master list.
            return new GST_TallyLedgerMaster_DALC().GetDatagst_TallyLedgerMasterList(ref webexception);
        }
        public DataSet gst_TallyLedgerMaster_DALC_GetDatagst_TallyLedgerMasterById(double prmgst_TallyLedgerMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one ledger master record by its double id.
            return new GST_TallyLedgerMaster_DALC().GetDatagst_TallyLedgerMasterById(prmgst_TallyLedgerMasterId, ref webexception);
        }

        //PUll From Tally
        public DataSet ImportTallyData_DALC_GetMasterData(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            ImportTallyData_DALC _ImportTallyData_DALC = new ImportTallyData_DALC();
            // Reads master data for one assessee and premise through ImportTallyData_DALC.
            return _ImportTallyData_DALC.GetMasterData(Assesseeid, PremiseId, ref webexception);
        }

        
        //GSTR2 IntermediateData4ITCReceived
        public bool GST_2IntermediateData_DALC_IntermediateData4ITCReceivedRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts intermediate ITC-received data from the payload.
            return new GST_2IntermediateData4ITCReceived_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetIntermediateData4ITCReceived(int MonthId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // MonthId comes before Fyear here. A holder carries the exception, so a replacement
            // set by the callee stays local.
            return new GST_2IntermediateData4ITCReceived_DALC().GetData(MonthId,Fyear, ref holder);
        }

        //GST2ITCreceivedRegister
        public bool GST2ITCReceived_DALC_ITCReceivedRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts ITC-received records from the payload.
            return new GST_2ITCReceived_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetITCReceivedData(int MonthId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Same argument order and holder arrangement as the intermediate data read above.
            return new GST_2ITCReceived_DALC().GetData(MonthId, Fyear, ref holder);
        }

        //B2CSA
        public bool GST_1B2CSA_DALC_GST_B2CSARegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts B2CSA records from the payload.
            return new GST_1B2CSA_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        //GSTR2A TCS
        public bool GST_2ATCSCreditReceived_DALC_InsertTCSCredit(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts GSTR2A TCS credit records from the payload.
            return new GST_2ATCSCreditReceived_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_2ATCSCreditReceived_DALC_UpdateTCSCredit(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates GSTR2A TCS credit records from the payload.
            return new GST_2ATCSCreditReceived_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GSTR2AGetTCSCreditData(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ATCSCreditReceived_DALC _GST_2ATCSCreditDALC_GetData = new GST_2ATCSCreditReceived_DALC();
            WebtelException.WebtelException holder = webexception;
            // GSTR2A TCS reads use a holder, unlike the GSTR2 TCS reads above, which pass
            // webexception directly.
            return _GST_2ATCSCreditDALC_GetData.GetGSTR2ATCSCreditData(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }
        public DataSet DALC_GSTR2AGetTCSCreditDataForCompare(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2ATCSCreditReceived_DALC _GST_2ATCSCreditDALC_GetData = new GST_2ATCSCreditReceived_DALC();
            WebtelException.WebtelException holder = webexception;
            // Comparison read for the month, with the same holder arrangement.
            return _GST_2ATCSCreditDALC_GetData.GetGSTR2ATCSCreditDataForCompare(AssesseeId, PremiseId, Fyear, MonthId, ref holder);
        }

        //TallyImportSettingsMaster
        public bool GSTImportFromTally_DALC_ImportFromTallyRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts import-settings records from the payload.
            return new GST_TallyImportSettingMas_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        public DataSet DALC_GetImportFromTallyData(double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads the import settings for one assessee and premise.
            return new GST_TallyImportSettingMas_DALC().GetImprotFromTallyData(AssesseeId, PremiseId, ref webexception);
        }

        public bool TallyImportSettingMas_DALC_DeleteImportdata(long AssesseeId, long Premiseid, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes imported data for the given month scope, with long ids.
            return new GST_TallyImportSettingMas_DALC().DeleteImportdata(AssesseeId, Premiseid, Fyear, Monthid, ref webexception);
        }

        //GSTR2A-TDSCredit
        public DataSet GSTR2A_TDSCredit_DALC_GetDataGSTR2A_TDSCredit(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2A_TDSCredit_DALC _GSTR2A_TDSCredit_DALC_GetData = new GSTR2A_TDSCredit_DALC();
            WebtelException.WebtelException holder = webexception;
            // GSTR2A TDS credit list for the month, using a holder.
            return _GSTR2A_TDSCredit_DALC_GetData.GetDataGSTR2A_TDSCreditList(AssesseeId, PremiseId, Fyear, Monthid, ref holder);
        }
        public DataSet GSTR2A_TDSCredit_DALC_GetDataGSTR2A_TDSCreditForCompare(double AssesseeId, double PremiseId, int Fyear, int Monthid, ref BrasatiaException.BrasatiaException webexception)
        {
            GSTR2A_TDSCredit_DALC _GSTR2A_TDSCredit_DALC_GetData = new GSTR2A_TDSCredit_DALC();
            WebtelException.WebtelException holder = webexception;
            // Comparison list for the month, using a holder.
            return _GSTR2A_TDSCredit_DALC_GetData.GetDataGSTR2A_TDSCreditListForCompare(AssesseeId, PremiseId, Fyear, Monthid, ref holder);
        }
        public DataSet GSTR2A_TDSCredit_DALC_GetDataGSTR2A_TDSCreditById(double prmgstr2_tdscreditId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Reads one record by its double id, using a holder.
            return new GSTR2A_TDSCredit_DALC().GetDataGSTR2A_TDSCreditById(prmgstr2_tdscreditId, ref holder);
        }
        public bool GSTR2A_TDSCredit_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // This insert passes webexception directly, so Insert_New on this class takes a
            // BrasatiaException.
            return new GSTR2A_TDSCredit_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }        
        public bool GSTR2A_TDSCredit_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates GSTR2A TDS credit records from the payload.
            return new GSTR2A_TDSCredit_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }

        //GST4OutwardSupplies
        public bool GST4OutwardSupplies_DALC_OutwardSuppliesRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Outward supplies are inserted through SaleRegisterMaster_DALC.Insert_New, the same
            // call as SaleRegisterMaster_DALC_InsertSaleRegisterMaster.
            return new SaleRegisterMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        public DataSet OutSupplies_DALC_GetDataOutwardSupplies(double Assesseeid, double PremiseId, int Fyear, Int16 MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // MonthId is an Int16 here and widens implicitly to any larger integer type the callee
            // takes. Otherwise this matches SaleRegisterMaster_DALC_GSTR1GetInvoiceList.
            return new SaleRegisterMaster_DALC().GetInvoicelist(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet OutSupplies_DALC_GetDataOutwardSuppliesAmendment(double Assesseeid, double PremiseId, int Fyear, Int16 MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Same callee as GSTR1A_SaleRegisterMaster_DALC_GST1A_GetInvoiceDataForCompare, with
            // an Int16 month.
            return new GSTR1A_SaleRegisterMaster_DALC().GST1A_GetInvoiceDataForCompare(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }

        //GST2AISDCredit
        public bool GST_2AISDCreditReceived_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2AISDCreditReceived_DALC _GST_2AISDCredit3BReceived_DALC = new GST_2AISDCreditReceived_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts GSTR2A ISD credit records from the payload.
            return _GST_2AISDCredit3BReceived_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_2AISDCreditReceived_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2AISDCreditReceived_DALC _GST_2AISDCredit3BReceived_DALC = new GST_2AISDCreditReceived_DALC();
            List<GSTEntity.EntityPChild> lstEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates GSTR2A ISD credit records from the payload.
            return _GST_2AISDCredit3BReceived_DALC.UpdateNew(lstEntity, ref webexception);
        }
        public DataSet GST_2AISDCreditReceived_DALC_GetISDListForCompare(double Assesseeid, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2AISDCreditReceived_DALC _GST_2AISDCredit3BReceived_DALC = new GST_2AISDCreditReceived_DALC();
            // GSTR2A ISD comparison list for the month.
            return _GST_2AISDCredit3BReceived_DALC.GetGSTR2AISDListForComp(Assesseeid, PremiseId, Fyear, MonthId, ref webexception);
        }

        //GST Tally Company List
        public DataSet GST_TallyCompList_DALC_GetCompList(ref BrasatiaException.BrasatiaException webex)
        {
            // The ref parameter is named webex here, but it plays the same role as webexception
            // elsewhere.
            return new GST_TallyCompList_DALC().GetComplist(ref webex);
        }
        public bool GST_TallyCompList_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webex)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts company list records from the payload.
            return new GST_TallyCompList_DALC().Insert_New(LOBJEntByteToEntity, ref webex);
        }

        //BusinessPlace
        public bool GST_BusinessPlace_DALC_InsertGST_BusinessPlace(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts business place records from the payload.
            return new GST_BusinessPlace_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_BusinessPlace_DALC_GetDataGST_BusinessPlaceList(long BusinessVerticalId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Business places for one business vertical id.
            return new GST_BusinessPlace_DALC().GetDataGST_BusinessPlaceList(BusinessVerticalId,ref webexception);
        }
        public DataSet GST_BusinessPlace_DALC_GetDataGST_BusinessPlaceById(double prmGST_BusinessPlaceId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one business place by its double id.
            return new GST_BusinessPlace_DALC().GetDataGST_BusinessPlaceById(prmGST_BusinessPlaceId, ref webexception);
        }

        public bool GST_BusinessPlace_DALC_UpdateDelFlag(long BusinessPlaceId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // Passes the business place id and the DelFlag value through to UpdateDelFlag.
            return new GST_BusinessPlace_DALC().UpdateDelFlag(BusinessPlaceId, DelFlag, ref webexception);
        }
        public DataSet GST_PremiseMaster_DALC_GetPremiseDataByBusVirticalCode(string BusVirticalCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // The business vertical code is a string, passed through as is.
            return new GST_PremiseMaster_DALC().GetPremiseDataByBusVirticalCode(BusVirticalCode, ref webexception);
        }
        public DataSet GST_PremiseMaster_DALC_GetPremiseDataByUnitCode(string UnitCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Named for the premise master, but reads through
            // GST_BusinessPlace_DALC.GetPremiseDataByUnitCode.
            return new GST_BusinessPlace_DALC().GetPremiseDataByUnitCode(UnitCode, ref webexception);
        }
        public bool GST_PremiseMaster_DALC_IsBusinessVerticalUsed(long BusinessVerticalId, ref BrasatiaException.BrasatiaException webexception, ref string res)
        {
            // Two ref parameters: the exception and the string res. The callee can return a text
            // result in res alongside the bool.
            return new GST_PremiseMaster_DALC().IsBusinessVerticalUsed(BusinessVerticalId, ref webexception, ref res);
        }
        public DataSet GST_PremiseMaster_DALC_GetPremiseDataByGSTINForAPI(string GSTIN, ref BrasatiaException.BrasatiaException webexception)
        {
            // GSTIN lookup for API use, with the GSTIN passed as given.
            return new GST_PremiseMaster_DALC().GetPremiseDataByGSTINForAPI(GSTIN, ref webexception);
        }
        public bool GST_PremiseMaster_DALC_UpdateDelFlag(long BusinessVerticalId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // The id parameter is named BusinessVerticalId but goes to
            // GST_PremiseMaster_DALC.UpdateDelFlag with the DelFlag value.
            return new GST_PremiseMaster_DALC().UpdateDelFlag(BusinessVerticalId, DelFlag, ref webexception);
        }

        //GST_AssesseeLoginData
        public bool GST_AssesseeLoginData_DALC_InsertGST_AssesseeLoginData(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts login data records from the payload.
            return new GST_AssesseeLoginData_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_AssesseeLoginData_DALC_GetDataGST_AssesseeLoginDataList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered login data list.
            return new GST_AssesseeLoginData_DALC().GetDataGST_AssesseeLoginDataList(ref webexception);
        }
        public DataSet GST_AssesseeLoginData_DALC_GetDataGST_AssesseeLoginDataById(double prmGST_AssesseeLoginDataId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one login data record by its double id.
            return new GST_AssesseeLoginData_DALC().GetDataGST_AssesseeLoginDataById(prmGST_AssesseeLoginDataId, ref webexception);
        } 

        //GST_PrimaryAuthorisedSignatory
        public bool GST_PrimaryAuthorisedSignatory_DALC_InsertGST_PrimaryAuthorisedSignatory(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts authorised signatory records from the payload.
            return new GST_PrimaryAuthorisedSignatory_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_PrimaryAuthorisedSignatory_DALC_GetDataGST_PrimaryAuthorisedSignatoryList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered signatory list.
            return new GST_PrimaryAuthorisedSignatory_DALC().GetDataGST_PrimaryAuthorisedSignatoryList(ref webexception);
        }

        public DataSet GST_PrimaryAuthorisedSignatory_DALC_GetDataGST_PrimaryAuthorisedSignatoryById(double prmGST_PrimaryAuthorisedSignatoryId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one signatory by its double id.
            return new GST_PrimaryAuthorisedSignatory_DALC().GetDataGST_PrimaryAuthorisedSignatoryById(prmGST_PrimaryAuthorisedSignatoryId, ref webexception);
        }       

        //PremiseMaster
        public bool GST_PremiseMaster_DALC_CheckPremiseExist()
        {
            // Asks whether a premise exists. No exception channel is offered, so only the bool
            // comes back.
            return new GST_PremiseMaster_DALC().CheckPremiseExist();
        }
        public bool GST_PremiseMaster_DALC_CheckPremiseForAuditorVersion()
        {
            // Another bool-only check on GST_PremiseMaster_DALC, with no arguments.
            return new GST_PremiseMaster_DALC().CheckPremiseForAuditorVersion();
        }
        public bool GST_PremiseMaster_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts premise records from the payload.
            return new GST_PremiseMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_PremiseMaster_DALC_GetAllPremiseList(ref BrasatiaException.BrasatiaException webexception)
        {
            // The parameterless overload reads the list with assessee details. The overload below
            // filters by assessee.
            return new GST_PremiseMaster_DALC().GetAllPremiseListWithAssesseeDetails(ref webexception);
        }
        public DataSet GST_PremiseMaster_DALC_GetAllPremiseList(double AssesseeId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Premises for one assessee, the same callee method as Computation_DALC_BusinessUnits.
            return new GST_PremiseMaster_DALC().GetAllPremiseList(AssesseeId, ref webexception);
        }
        public DataSet GetDataGST_ByPremiseMasterId_DALC(double prmId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one premise by its double id.
            return new GST_PremiseMaster_DALC().GetDataGST_PremiseMasterById(prmId, ref webexception);
        }

        public DataSet GST_PremiseMaster_DALC_GetAssigedPremiseList(long UserId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Premises assigned to a user, with assessee details.
            return new GST_PremiseMaster_DALC().GetAssignedPremiseListWithAssesseeDetails(UserId, ref webexception);
        }
        public DataSet GST_PremiseMaster_DALC_GetPremiseDataByGSTIN(string GSTIN, ref BrasatiaException.BrasatiaException webexception)
        {
            // Premise lookup by GSTIN, the non-API variant.
            return new GST_PremiseMaster_DALC().GetPremiseDataByGSTIN(GSTIN, ref webexception);
        }
        public bool GST_PremiseMaster_DALC_Update(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates premise records from the payload.
            return new GST_PremiseMaster_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }        

        //CompanyMaster
        public bool GST_CompanyMaster_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Same call as GST_UserMaster_DALC_Insert further down:
            // GST_CompanyMaster_DALC.Insert_New on the converted payload.
            return new GST_CompanyMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        
        public bool GST_CompanyMaster_DALC_IsPanExist(string PanNo,ref BrasatiaException.BrasatiaException webexception)
        {
            // PAN existence check, answered as a bool.
            return new GST_CompanyMaster_DALC().IsPanExist(PanNo, ref webexception);
        }
        public DataTable GST_CompanyMaster_DALC_GetAssesseeList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Returns a DataTable rather than a DataSet. The overload below narrows the list to
            // one assessee.
            return new GST_CompanyMaster_DALC().GetAssesseeList(ref webexception);
        }
        public DataTable GST_CompanyMaster_DALC_GetAssesseeList(double AssesseeId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Single-assessee list, as a DataTable.
            return new GST_CompanyMaster_DALC().GetAssesseeList(AssesseeId, ref webexception);
        }
        public DataSet GST_CompanyMaster_DALC_GetPremiseData(double AsseesseID, double PremiseID, ref BrasatiaException.BrasatiaException webexception)
        {
            // Premise data for one assessee and premise, read through the company master class.
            return new GST_CompanyMaster_DALC().GetPremiseData(AsseesseID, PremiseID, ref webexception);
        }
        public bool GST_CompanyMaster_DALC_IsGstinExist(double AssesseeId, string GSTIN, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Named for the company master, but the GSTIN check runs on GST_PremiseMaster_DALC,
            // with the premise id included.
            return new GST_PremiseMaster_DALC().IsGstinExist(AssesseeId, GSTIN, PremiseId, ref webexception);
        }
        public bool GST_CompanyMaster_DALC_IsAssesseeUsed(long AssesseeId, ref BrasatiaException.BrasatiaException webexception, ref string res)
        {
            // Same two-ref pattern as IsBusinessVerticalUsed: the exception plus a string result
            // in res.
            return new GST_CompanyMaster_DALC().IsAssesseeUsed(AssesseeId, ref webexception, ref res);
        }
        public bool GST_CompanyMaster_DALC_UpdateDelFlag(long AssesseeId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // Passes the assessee id and DelFlag through to UpdateDelFlag.
            return new GST_CompanyMaster_DALC().UpdateDelFlag(AssesseeId, DelFlag, ref webexception);
        }
        
        public bool GST_CompanyMaster_DALC_IsGstinBlankMoreThenOneSameState(double AssesseeId, string StateCode, ref BrasatiaException.BrasatiaException webexception)
        {
            // Named for the company master, but runs on GST_PremiseMaster_DALC with the assessee
            // id and state code.
            return new GST_PremiseMaster_DALC().IsGstinBlankMoreThenOneSameState(AssesseeId, StateCode, ref webexception);
        }

        //ChallanTaxPaid
        public bool GST_ChallanTaxPaid_DALC_InsertGST_ChallanTaxPaid(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts challan tax-paid records from the payload.
            return new GST_ChallanTaxPaid_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_ChallanTaxPaid_DALC_DeleteGST_ChallanTaxPaid(string Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // The challan id is a string here and goes to DeleteChallan unparsed.
            return new GST_ChallanTaxPaid_DALC().DeleteChallan(Id, ref webexception);
        }
        public DataSet GST_ChallanTaxPaid_DALC_GetDataGST_ChallanTaxPaidList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered challan list.
            return new GST_ChallanTaxPaid_DALC().GetDataGST_ChallanTaxPaidList(ref webexception);
        }
        public DataSet GST_ChallanTaxPaid_DALC_GetDataGST_ChallanTaxPaidById(double prmGST_ChallanTaxPaidId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one challan by its double id.
            return new GST_ChallanTaxPaid_DALC().GetDataGST_ChallanTaxPaidById(prmGST_ChallanTaxPaidId, ref webexception);
        }

        //PendingMaster
        public bool GST_PendingMaster_DALC_InsertPending(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts pending-master records from the payload.
            return new GST_PendingMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetPendingMasterData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_PendingMaster_DALC _GetData_DALCForPending = new GST_PendingMaster_DALC();
            // Pending master data for the year, with no month filter.
            return _GetData_DALCForPending.GetPendingMasterData(AssesseeId, PremiseId, fyear, ref webexception);
        }
        public DataSet DALC_GetPendingDetailsData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_PendingMaster_DALC _GetData_DALCForPending = new GST_PendingMaster_DALC();
            // Pending detail data for the year, from a different callee method than the master
            // data above.
            return _GetData_DALCForPending.GetPendingData(AssesseeId, PremiseId, fyear, ref webexception);
        }
        public void DALC_DeleteDetailsData(double AssesseeId, double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_PendingMaster_DALC _DELETE_DALCForPending = new GST_PendingMaster_DALC();
            // Returns nothing, so the only failure signal the caller gets is through the ref
            // exception.
            _DELETE_DALCForPending.DeletePendingDetailsData(AssesseeId, PremiseId, fyear, ref webexception);
        }
        public void DALC_DeletePendingMasterData(double MasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_PendingMaster_DALC _DELETE_DALCForPending = new GST_PendingMaster_DALC();
            // Also void. It deletes by master id, and errors come back only through the ref
            // exception.
            _DELETE_DALCForPending.DeletePendingMasterData(MasterId, ref webexception);
        }

        //SettingMaster
        public bool GST_SettingMaster_DALC_InsertGST_SettingMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts setting records from the payload.
            return new GST_SettingMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_SettingMaster_DALC_GetDataGST_SettingMasterList(double pmo_AssessId, double pmo_PremiseId, int Fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            // Settings for the assessee, premise and financial year.
            return new GST_SettingMaster_DALC().GetDataGST_SettingMasterList(pmo_AssessId, pmo_PremiseId, Fyear, ref webexception);
        }
        public DataSet GST_SettingMaster_DALC_GetDataGST_SettingMasterById(double prmGST_SettingMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one setting by its double id.
            return new GST_SettingMaster_DALC().GetDataGST_SettingMasterById(prmGST_SettingMasterId, ref webexception);
        }

        //GSTR2 Dump
        public bool GST2PurchageRegisterMaster_DALC_InsertPurchageRegisterMasterDump(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2PurchaseRegisterDump_DALC _PurchageRegisterMaster_DALC_Insert = new GST_2PurchaseRegisterDump_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts dump records from the payload.
            return _PurchageRegisterMaster_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR2DumpGetInvoiceList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2PurchaseRegisterDump_DALC _PurchageRegisterMaster_DALC_GetData = new GST_2PurchaseRegisterDump_DALC();
            // Dump invoice list for the month.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public DataSet GSTR2DumpGetInvoiceListR2(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_2PurchaseRegisterDump_DALC _PurchageRegisterMaster_DALC_GetData = new GST_2PurchaseRegisterDump_DALC();
            // The R2 dump list comes from a separate callee method with the same arguments.
            return _PurchageRegisterMaster_DALC_GetData.GetInvoiceListR2(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }

        //Drcrdistribution
        public bool GST_CreditDistributionMaster_DALC_InsertCreditDistributionMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts credit distribution records from the payload.
            return new GST_CreditDistribution_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetCreditDistributionData(double CrDistributionMasterId, double AssesseeId, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_CreditDistribution_DALC _GST_CreditDistributionMaster_DALC = new GST_CreditDistribution_DALC();
            // Forwards the distribution master id and scope to GetGetCreditDistributionData.
            return _GST_CreditDistributionMaster_DALC.GetGetCreditDistributionData(CrDistributionMasterId, AssesseeId, PremiseId, ref webexception);
        }
        public DataSet GST_CreditDistributionMaster_DALC_DeleteCreditDistributionChildData(double CrDistributionMasterId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_CreditDistribution_DALC _GST_CreditDistributionMaster_DALC = new GST_CreditDistribution_DALC();
            // The delete returns a DataSet rather than a bool, passed straight back from the
            // callee.
            return _GST_CreditDistributionMaster_DALC.DeleteCreditDistributionChildData(CrDistributionMasterId, ref webexception);
        }

        //Gst KMP
        public bool GST_KMP_DALC_InsertGST_KMP(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts KMP records from the payload.
            return new GST_KMP_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_KMP_DALC_GetDataGST_KMPList(ref BrasatiaException.BrasatiaException webexception)
        {
            // Unfiltered KMP list. The next method narrows it by assessee.
            return new GST_KMP_DALC().GetDataGST_KMPList(ref webexception);
        }
        public DataSet GST_KMP_DALC_GetDataGST_KMPListByAssesseeId(double AssesseeId, ref BrasatiaException.BrasatiaException webexception)
        {
            // KMP list for one assessee.
            return new GST_KMP_DALC().GetDataGST_KMPListByAssesseeId(AssesseeId, ref webexception);
        }
        public DataSet GST_KMP_DALC_GetDataGST_KMPById(double prmGST_KMPId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Reads one KMP record by its double id.
            return new GST_KMP_DALC().GetDataGST_KMPById(prmGST_KMPId, ref webexception);
        }
        public bool GST_KMP_DALC_UpdateDelFlag(long KMPId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // Passes the KMP id and DelFlag through to UpdateDelFlag.
            return new GST_KMP_DALC().UpdateDelFlag(KMPId, DelFlag, ref webexception);
        }

        //GST_BankMaster
        public bool GST_BankMaster_DALC_BankMasterRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts bank master records from the payload.
            return new GST_BankMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_BankMaster_DALC_GetDataBankMaster(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Bank data for one assessee and premise.
            return new GST_BankMaster_DALC().GetData(Assesseeid, PremiseId, ref webexception);
        }
        public bool GST_BankMaster_DALC_UpdateDelFlag(long BankId, int DelFlag, ref BrasatiaException.BrasatiaException webexception)
        {
            // Passes the bank id and DelFlag through to UpdateDelFlag.
            return new GST_BankMaster_DALC().UpdateDelFlag(BankId, DelFlag, ref webexception);
        }

        //GST_UserMaster
        public bool GST_UserMaster_DALC_InsertUserMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // User records go through GST_UserMaster_DALC.Insert_New. GST_UserMaster_DALC_Insert
            // below uses a different class.
            return new GST_UserMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_UserMaster_DALC_Insert(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Despite its name, this calls GST_CompanyMaster_DALC.Insert_New, the same call as
            // GST_CompanyMaster_DALC_Insert.
            return new GST_CompanyMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        public bool GST_UserMaster_DALC_IsExistUserName(string UserName, ref BrasatiaException.BrasatiaException webexception)
        {
            // User-name existence check, answered as a bool.
            return new GST_UserMaster_DALC().IsExistUserName(UserName, ref webexception);
        }
        public DataSet DALC_GetLoginMasterData(ref BrasatiaException.BrasatiaException webexception)
        {
            // Login master data, with no filter arguments.
            return new GST_UserMaster_DALC().GetUserMasterData(ref webexception);
        }
        public DataSet GST_UserMaster_DALC_GetAssignedData(ref BrasatiaException.BrasatiaException webexception)
        {
            // The parameterless overload reads all assigned data. The overload below narrows it to
            // one user.
            return new GST_UserMaster_DALC().GetDataGST_AssignedData(ref webexception);
        }
        public DataSet GST_UserMaster_DALC_GetAssignedData(long UserId,ref BrasatiaException.BrasatiaException webexception)
        {
            // Assigned data for one user id.
            return new GST_UserMaster_DALC().GetDataGST_AssignedData(UserId, ref webexception);
        }

        public decimal LocalUpdate_DALC_Get_ServerVersion(ref BrasatiaException.BrasatiaException webexception)
        {
            // The server version comes back as a decimal, so version comparisons on the client are
            // numeric.
            return new LocalUpdate_DALC().Get_ServerVersion(ref webexception);
        }
        public decimal LocalUpdate_DALC_Get_Get_ServerLocalUpdateVersion(ref BrasatiaException.BrasatiaException webexception)
        {
            // A second decimal version value, from Get_ServerLocalUpdateVersion.
            return new LocalUpdate_DALC().Get_ServerLocalUpdateVersion(ref webexception);
        }
        public byte[] LocalUpdate_DALC_Get_Get_ConfigXML(ref BrasatiaException.BrasatiaException webexception)
        {
            // The configuration XML is returned as raw bytes. Decoding it is left to the caller.
            return new LocalUpdate_DALC().Get_ConfigXML(ref webexception);
        }
        public byte[] LocalUpdate_DALC_Get_Get_ZipFile(string FileName, ref BrasatiaException.BrasatiaException webexception)
        {
            // Returns the named zip file's content as bytes.
            return new LocalUpdate_DALC().Get_ZipFile(FileName, ref webexception);
        }
        public bool LocalUpdate_DALC_CreateTempFolder(ref BrasatiaException.BrasatiaException webexception)
        {
            // Reports through the bool whether CreateTempFolder succeeded.
            return new LocalUpdate_DALC().CreateTempFolder(ref webexception);
        }
        public bool LocalUpdate_DALC_Set_Get_ZipFile(byte[] binFile, string FileName, ref BrasatiaException.BrasatiaException webexception)
        {
            // Sends the file bytes and name to Set_ZipFile and returns its bool.
            return new LocalUpdate_DALC().Set_ZipFile(binFile, FileName, ref webexception);
        }
        public bool LocalUpdate_DALC_CloseServerandUpdate(ref BrasatiaException.BrasatiaException webexception)
        {
            // Forwards to CloseServerandUpdate and returns its bool.
            return new LocalUpdate_DALC().CloseServerandUpdate(ref webexception);
        }

        //GSTR1 HSNSummary 
        public bool GST_1RHSNSummary_OutSup_DALC_UpdateHSNSummary(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates HSN summary records from the payload.
            return new GST_1RHSNSummary_OutSup_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public bool GST_1RHSNSummary_OutSup_DALC_InsertGST_1RHSNSummary_OutSup(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts HSN summary records from the payload.
            return new GST_1RHSNSummary_OutSup_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_1RHSNSummary_OutSup_DALC_GetDataGST_1RHSNSummary_OutSupList(int pm_ReturnType, int pm_Month,int pm_Fyear, double pm_AssesseeId, double pm_PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // pm_ReturnType is a plain int here, not the ReturnType enum used elsewhere. A holder
            // carries the exception.
            return new GST_1RHSNSummary_OutSup_DALC().GetDataGST_1RHSNSummary_OutSupList(pm_ReturnType,pm_Month,pm_Fyear,pm_AssesseeId,pm_PremiseId, ref holder);
        }
        public DataSet GST_1RHSNSummary_OutSup_DALC_GetDataGST_1RHSNSummary_OutSupById(int prmGST_1RHSNSummary_OutSupId, ref BrasatiaException.BrasatiaException webexception)
        {
            WebtelException.WebtelException holder = webexception;
            // Reads one HSN summary by its int id, using a holder.
            return new GST_1RHSNSummary_OutSup_DALC().GetDataGST_1RHSNSummary_OutSupById(prmGST_1RHSNSummary_OutSupId, ref holder);
        }        

        //AdvanceTaxR2
        public bool GST_AdvanceTaxR2_DALC_DeleteAdvanceTaxR2ById(long Id, ref BrasatiaException.BrasatiaException webexception)
        {
            // Deletes one R2 advance by its long id.
            return new GST_AdvanceTaxR2_DALC().DeleteAdvanceTaxR2ById(Id, ref webexception);
        }            
        public DataSet GST_AdvanceTaxR2_DALC_GetCurrentMonthData(double AssesseeId,double PremiseId,int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            // Monthly R2 advance data.
            return new GST_AdvanceTaxR2_DALC().GetCurrentMonthData(AssesseeId, PremiseId, Fyear,MonthId, ref webexception);
        }
        public DataSet GST_AdvanceTaxR2_DALC_GetCurrentYearData(double AssesseeId, double PremiseId, int Fyear,ref BrasatiaException.BrasatiaException webexception)
        {
            // Yearly R2 advance data, with no month filter.
            return new GST_AdvanceTaxR2_DALC().GetCurrentYearData(AssesseeId, PremiseId,Fyear,  ref webexception);
        }

        //InputDistribution
        public DataSet GST_InputDistribution_DALC_GetInvoiceList(double AssesseeId, double PremiseId,int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_InputDistribution_DALC _Inputdistribution_DALC_GetData = new GST_InputDistribution_DALC();
            // Input distribution invoice list for the month.
            return _Inputdistribution_DALC_GetData.GetInvoiceList(AssesseeId, PremiseId,Fyear, MonthId, ref webexception);
        }
        public bool GST_InputDistribution_DALC_InsertDistribution(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_InputDistribution_DALC _Inputdistribution_DALC_Insert = new GST_InputDistribution_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts distribution records from the payload.
            return _Inputdistribution_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_InputDistribution_DALC_GetDistributionList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_InputDistribution_DALC _Inputdistribution_DALC_GetData = new GST_InputDistribution_DALC();
            // Distribution list for the month, from a different callee method than the invoice
            // list above.
            return _Inputdistribution_DALC_GetData.GetDistributionList(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }

        //GST_ITCShareMaster
        public DataSet GST_ITCShareMaster_DALC_GetITCPartyList(double AssesseeId, double PremiseId, int fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_ITCShareMaster_DALC _GST_ITCShareMaster_DALC_GetData = new GST_ITCShareMaster_DALC();
            // ITC party list for the month scope.
            return _GST_ITCShareMaster_DALC_GetData.GetITCPartyList(AssesseeId, PremiseId, fyear, MonthId, ref webexception);
        }

        public bool GST_ITCShareMaster_DALC_InsertITCShareMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts ITC share records from the payload.
            return new GST_ITCShareMaster_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        

        //BusinessVerticalDetail
        public bool GST_BusinessVerticalDetail_DALC_InserBusinessVertical(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_BusinessVerticalDetail_DALC _GST_BusinessVerticalDetail_DALC = new GST_BusinessVerticalDetail_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts business vertical detail records from the payload.
            return _GST_BusinessVerticalDetail_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }

        public DataSet DALC_GetBusinessVerticalDetailsData(double AssesseeId,double PremiseId, int fyear, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_BusinessVerticalDetail_DALC _GST_BusinessVerticalDetail_DALC = new GST_BusinessVerticalDetail_DALC();
            // Business vertical details for the year, with no month filter.
            return _GST_BusinessVerticalDetail_DALC.GetBusinessVerticalDetailsData(AssesseeId,PremiseId, fyear, ref webexception);
        }

        //Returns
        public bool GST_Returns_DALC_CheckIfReturnFiled(long AssesseeId, long PremiseId, int Fyear, int MonthId, GSTUtility.ReturnType objReturnType,GSTUtility.ReturnAction objReturnAction, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Returns_DALC _GST_Returns_DALC_GetData = new GST_Returns_DALC();
            // The ReturnType and ReturnAction enums pick which filing is checked. Both are
            // forwarded with the month scope.
            return _GST_Returns_DALC_GetData.CheckIfReturnFiled(AssesseeId, PremiseId, Fyear, MonthId,objReturnType,objReturnAction, ref webexception);
        }
        public DataSet GST_Returns_DALC_GetReturnDetails(long AssesseeId, long PremiseId, int Fyear, int MonthId, GSTUtility.ReturnType objReturnType,GSTUtility.ReturnAction objReturnAction, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Returns_DALC _GST_Returns_DALC_GetData = new GST_Returns_DALC();
            // Same six values as the filing check above, but returns the DataSet of return
            // details.
            return _GST_Returns_DALC_GetData.GetReturnDetails(AssesseeId, PremiseId, Fyear, MonthId,objReturnType,objReturnAction, ref webexception);
        }

        //GSTR1 Summary
        public DataSet GST_Returns_DALC_GetGSTR1Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Returns_DALC _GST_Returns_DALC_GetData = new GST_Returns_DALC();
            // The GSTR1, GSTR2 and GSTR3 summaries all come from GST_Returns_DALC, each through
            // its own method, and share the same long-id scope.
            return _GST_Returns_DALC_GetData.GetGSTR1Summary(AssesseeId,PremiseId,Fyear,MonthId, ref webexception);
        }
        //GSTR2 Summary
        public DataSet GST_Returns_DALC_GetGSTR2Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Returns_DALC _GST_Returns_DALC_GetData = new GST_Returns_DALC();
            // GSTR2 summary with the same scope as the GSTR1 summary above.
            return _GST_Returns_DALC_GetData.GetGSTR2Summary(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        //GSTR3 Summary
        public DataSet GST_Returns_DALC_GetGSTR3Summary(long AssesseeId, long PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Returns_DALC _GST_Returns_DALC_GetData = new GST_Returns_DALC();
            // GSTR3 summary with the same scope.
            return _GST_Returns_DALC_GetData.GetGSTR3Summary(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        } 

        //ComputationListData
        public bool GST_ComputationListData_DALC_ComputationListDataRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_ComputationListData_DALC _GST_ComputationListData_DALC = new GST_ComputationListData_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts computation list records from the payload.
            return _GST_ComputationListData_DALC.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetComputationListData(long AssesseeId, long PremiseId, int Fyear,int MonthId,GSTUtility.DealerType _DealerType,ref BrasatiaException.BrasatiaException webexception)
        {
            GST_ComputationListData_DALC _GST_ComputationListData_DALC_GetData = new GST_ComputationListData_DALC();
            // The DealerType argument is forwarded with the month scope to choose the computation
            // data.
            return _GST_ComputationListData_DALC_GetData.GetData(AssesseeId, PremiseId, Fyear,MonthId,_DealerType ,ref webexception);
        }

        //ApiAuthentication
        public bool GST_API_Authentication_DALC_API_AuthenticationRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts API authentication records from the payload.
            return new GST_API_Authentication_DALC().Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_GetData_API_Authentication(long AssesseeID, long PremiseID,string GSTIN,string UserID ,ref BrasatiaException.BrasatiaException webexception)
        {
            GST_API_Authentication_DALC _Getdata = new GST_API_Authentication_DALC();
            // Looks up authentication data by assessee, premise, GSTIN and user id, all forwarded
            // as given.
            return _Getdata.GetData(AssesseeID, PremiseID,GSTIN ,UserID , ref webexception);
        }

        //InwsupfromISD
        public bool InwsupfromISD_DALC_InsertInwsupfromISD(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            InwsupfromISD_DALC _InwsupfromISD_DALC_Insert = new InwsupfromISD_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts inward ISD supply records from the payload.
            return _InwsupfromISD_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet InwsupfromISD_DALC_GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            InwsupfromISD_DALC _InwsupfromISD_DALC_GetData = new InwsupfromISD_DALC();
            // Party list for one assessee and premise.
            return _InwsupfromISD_DALC_GetData.GetDataPartylist(Assesseeid, PremiseId, ref webexception);
        }
        public DataSet InwsupfromISD_DALC_GetDataParty_ById(int prmPartyId, ref BrasatiaException.BrasatiaException webexception)
        {
            InwsupfromISD_DALC _InwsupfromISD_DALC_GetData = new InwsupfromISD_DALC();
            // Reads one party by its int id.
            return _InwsupfromISD_DALC_GetData.GetDataParty_ById(prmPartyId, ref webexception);
        }
        public bool InwsupfromISD_DALC_DeleteInwsupfromISD(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            InwsupfromISD_DALC _InwsupfromISD_DALC_Delete = new InwsupfromISD_DALC();
            // Deletes by assessee and premise, not by a single record id.
            return _InwsupfromISD_DALC_Delete.DeleteInwsupfromISD(Assesseeid, PremiseId, ref webexception);
        }
        
        //Auth Representaative
        public bool GST_AuthRepresentative_DALC_InsertGST_AuthRepresentative(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AuthRepresentative_DALC _GST_AuthRepresentative_DALC_Insert = new GST_AuthRepresentative_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts authorised representative records from the payload.
            return _GST_AuthRepresentative_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_AuthRepresentative_DALC_GetDataGST_AuthRepresentativeList(double Assesseeid,double PremiseId,ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AuthRepresentative_DALC _GST_AuthRepresentative_DALC_GetData = new GST_AuthRepresentative_DALC();
            // Representatives for one assessee and premise.
            return _GST_AuthRepresentative_DALC_GetData.GetDataGST_AuthRepresentativeList(Assesseeid, PremiseId, ref webexception);
        }
        public DataSet GST_AuthRepresentative_DALC_GetDataGST_AuthRepresentativeById(double prmGST_AuthRepresentativeId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_AuthRepresentative_DALC _GST_AuthRepresentative_DALC_GetData = new GST_AuthRepresentative_DALC();
            // Reads one representative by its double id.
            return _GST_AuthRepresentative_DALC_GetData.GetDataGST_AuthRepresentativeById(prmGST_AuthRepresentativeId, ref webexception);
        }
        

        //HSN Data
        public bool GST_bussinessdetail_DALC_InsertHSNdatalist(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_bussinessdetail_DALC _GST_bussinessdetail_DALC_Insert = new GST_bussinessdetail_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts business detail records from the payload.
            return _GST_bussinessdetail_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet Gst_bussinessdetail_GetDatabussinessdetaillist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_bussinessdetail_DALC _bussinessdetail_DALC_GetData = new GST_bussinessdetail_DALC();
            // Despite its name, this reads through GetDataGST_GstRegistrationList on
            // GST_bussinessdetail_DALC.
            return _bussinessdetail_DALC_GetData.GetDataGST_GstRegistrationList(Assesseeid, PremiseId, ref webexception);
        }
        public bool BusinessDetails_DALC_DeleteBusinessDetails(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_bussinessdetail_DALC _bussinessdetail_DALC_Delete = new GST_bussinessdetail_DALC();
            // Deletes business details for one assessee and premise.
            return _bussinessdetail_DALC_Delete.DeleteBusinessDetails(Assesseeid, PremiseId, ref webexception);
        }        

        //ChallanMaster
        public bool Challan_DALC_InsertChallanMaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Challan_DALC _Challan_DALC_Insert = new GST_Challan_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts challan records from the payload.
            return _Challan_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public bool Challan_DALC_UpdateChallan(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Updates challan records from the payload.
            return new GST_Challan_DALC().UpdateNew(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GSTR2GetChallanList(double AssesseeId, double PremiseId, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Challan_DALC _Challan_DALC_GetData = new GST_Challan_DALC();
            // Challan list for the month.
            return _Challan_DALC_GetData.GetChallanlist(AssesseeId, PremiseId, Fyear, MonthId, ref webexception);
        }
        public bool Challan_DALC_DeletChallan(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Deletes the challans described by the payload.
            return new GST_Challan_DALC().Delete(LOBJEntByteToEntity, ref webexception);
        }

        public DataSet DALC_GetChallanData(long ChallanId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Challan_DALC _BData = new GST_Challan_DALC();
            // Reads one challan by its long id.
            return _BData.GetChallanData(ChallanId, ref webexception);
        }
        
        

        //GST Registration
        public bool GstRegistration_InsertGST_GstRegistration(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_GstRegistration_DALC _GST_GstRegistration_DALC_Insert = new GST_GstRegistration_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts GST registration records from the payload.
            return _GST_GstRegistration_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GstRegistration_GetDataRegistrationlist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_GstRegistration_DALC _Registration_DALC_GetData = new GST_GstRegistration_DALC();
            // Registration list for one assessee and premise, the same callee method as
            // DALC_loadandcheck_registration_GetData.
            return _Registration_DALC_GetData.GetDataGST_GstRegistrationList(Assesseeid, PremiseId, ref webexception);
        }

        //Document
        public bool Document_DALC_InsertDocument(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Document_DALC _Document_DALC_Insert = new GST_Document_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts document records from the payload.
            return _Document_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet Dodument_GetDataDocumentlist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_Document_DALC _Document_DALC_GetData = new GST_Document_DALC();
            // Document list for one assessee and premise.
            return _Document_DALC_GetData.GetDataGST_GstDocumentList(Assesseeid, PremiseId, ref webexception);
        }

        //Smaster

        public bool GST_smaster_DALC_Insertsmaster(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_smaster_DALC _GST_smaster_DALC_Insert = new GST_smaster_DALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // Inserts records from the payload through GST_smaster_DALC.
            return _GST_smaster_DALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet GST_smaster_DALC_GetDatasmaster(string CDKey_val,string RegID_val, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_smaster_DALC _GST_smaster_DALC_GetData = new GST_smaster_DALC();
            // Both string keys are forwarded as given to GetData.
            return _GST_smaster_DALC_GetData.GetData(CDKey_val, RegID_val, ref webexception);
        }

        //AdjustmentOfITCDALC
        public DataSet DALC_GetAdjustmentOfITCData(long AssesseeId, long PremiseID, int Fyear, int MonthId, ref BrasatiaException.BrasatiaException webexception)
        {
            AdjustmentOfITCDALC_GetData _AdjustmentOfITCDALC_GetData = new AdjustmentOfITCDALC_GetData();
            // Creates an AdjustmentOfITCDALC_GetData instance and calls its DALC_GetData with the
            // long-id month scope.
            return _AdjustmentOfITCDALC_GetData.DALC_GetData(AssesseeId, PremiseID,Fyear, MonthId, ref webexception);
        }
        
        public bool GST_AdjustmentOfITC_DALC_AdjustmentOfITCRegister(byte[] bData, ref BrasatiaException.BrasatiaException webexception)
        {
            BaseDALC _AdjustmentOfITCDALC_Insert = new BaseDALC();
            List<GSTEntity.EntityPChild> LOBJEntByteToEntity = PSDatasetEntity.Instance.ByteToEntity(bData);
            // The write goes through BaseDALC, like the advance adjustment writes, so the payload
            // content decides what is stored.
            return _AdjustmentOfITCDALC_Insert.Insert_New(LOBJEntByteToEntity, ref webexception);
        }
        public DataSet DALC_loadandcheck_registration_GetDataSet(string ProcName, long AssesseeId,long PremiseID, ref BrasatiaException.BrasatiaException webexception)
        { 
            // ProcName is forwarded to the static GstProcedureDALC_GetData, which runs the
            // procedure it names for the assessee and premise.
            return GstProcedureDALC_GetData.DALC_loadandcheck_registration_GetDataSet(ProcName, AssesseeId,PremiseID, ref webexception);
        }
        public DataSet DALC_loadandcheck_registration_GetData(long AssesseeId,long PremiseID, ref BrasatiaException.BrasatiaException webexception)
        {
            // Long ids go to GetDataGST_GstRegistrationList, the same method
            // GstRegistration_GetDataRegistrationlist calls with doubles.
            return new GST_GstRegistration_DALC().GetDataGST_GstRegistrationList(AssesseeId,PremiseID, ref webexception);
        }

        public DataSet GST_3BAllData(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_3B_DALC _PrintBusinessDLC_GetData = new GST_3B_DALC();
            // ProcName and StateCode pick and scope the 3B data, as in the report methods.
            return _PrintBusinessDLC_GetData.GST_3BAllData(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception);
        }

        //GSTR3B
        public bool Insertgst_3boutsuptoreverse(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal a_totaltaxval, decimal a_inttax, decimal a_centax, decimal a_statetax, decimal a_cess, decimal b_totaltaxval, decimal b_inttax, decimal b_centax, decimal b_statetax, decimal b_cess, decimal c_totaltaxval, decimal c_inttax, decimal c_centax, decimal c_statetax, decimal c_cess, decimal d_totaltaxval, decimal d_inttax, decimal d_centax, decimal d_statetax, decimal d_cess, decimal e_totaltaxval, decimal e_inttax, decimal e_centax, decimal e_statetax, decimal e_cess, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3boutsuptoreverse(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, a_totaltaxval, a_inttax, a_centax, a_statetax, a_cess, b_totaltaxval, b_inttax, b_centax, b_statetax, b_cess, c_totaltaxval, c_inttax, c_centax, c_statetax, c_cess, d_totaltaxval, d_inttax, d_centax, d_statetax, d_cess, e_totaltaxval, e_inttax, e_centax, e_statetax, e_cess, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// This method and the two below share one signature: pos, total taxable value, integrated
        /// tax and the ten flags. They differ only in which GST_3B_DALC method receives them.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofunper(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3bdetailsofinterstatesupofunper(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, pos, totaltaxval, inttax, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// Same argument set as the unregistered-person insert above, sent to the
        /// composition-dealer callee.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofcompo(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3bdetailsofinterstatesupofcompo(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, pos, totaltaxval, inttax, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// Same argument set again, sent to the UIN-holder callee.
        /// </summary>
        public bool Insertgst_3bdetailsofinterstatesupofuinholder(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal pos, decimal totaltaxval, decimal inttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3bdetailsofinterstatesupofuinholder(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, pos, totaltaxval, inttax, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }

        /// <summary>
        /// The three delete methods share one callee, deletedata, and differ only in the
        /// PSConstants procedure name passed last.
        /// </summary>
        public bool deletegst_3bdetailsofinterstatesupofunper(int Fyear, int Month, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_3B_DALC _DeleteGST3B = new GST_3B_DALC();
            return _DeleteGST3B.deletedata(Fyear, Month, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, PSConstants.DeleteProc_gst_3bdetailsofinterstatesupofunper);
        }
        /// <summary>
        /// Passes the composition-dealer delete procedure constant to deletedata.
        /// </summary>
        public bool deletegst_3bdetailsofinterstatesupofcompo(int Fyear, int Month, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_3B_DALC _DeleteGST3B = new GST_3B_DALC();
            return _DeleteGST3B.deletedata(Fyear, Month, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, PSConstants.DeleteProc_gst_3bdetailsofinterstatesupofcompo);
        }
        /// <summary>
        /// Passes the UIN-holder delete procedure constant to deletedata.
        /// </summary>
        public bool deletegst_3bdetailsofinterstatesupofuinholder(int Fyear, int Month, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            GST_3B_DALC _DeleteGST3B = new GST_3B_DALC();
            return _DeleteGST3B.deletedata(Fyear, Month, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, PSConstants.DeleteProc_gst_3bdetailsofinterstatesupofuinholder);
        }

        /// <summary>
        /// Carries ten groups (a1 to a5, b1 and b2, c, d1 and d2), each with integrated, central,
        /// state and cess amounts, making 40 decimals plus the ten flags. All are forwarded in
        /// declaration order.
        /// </summary>
        public bool Insertgst_3beligibleitc(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal a1_itax, decimal a1_ctax, decimal a1_stax, decimal a1_cess, decimal a2_itax, decimal a2_ctax, decimal a2_stax, decimal a2_cess, decimal a3_itax, decimal a3_ctax, decimal a3_stax, decimal a3_cess, decimal a4_itax, decimal a4_ctax, decimal a4_stax, decimal a4_cess, decimal a5_itax, decimal a5_ctax, decimal a5_stax, decimal a5_cess, decimal b1_itax, decimal b1_ctax, decimal b1_stax, decimal b1_cess, decimal b2_itax, decimal b2_ctax, decimal b2_stax, decimal b2_cess, decimal c_itax, decimal c_ctax, decimal c_stax, decimal c_cess, decimal d1_itax, decimal d1_ctax, decimal d1_stax, decimal d1_cess, decimal d2_itax, decimal d2_ctax, decimal d2_stax, decimal d2_cess, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3beligibleitc(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, a1_itax, a1_ctax, a1_stax, a1_cess, a2_itax, a2_ctax, a2_stax, a2_cess, a3_itax, a3_ctax, a3_stax, a3_cess, a4_itax, a4_ctax, a4_stax, a4_cess, a5_itax, a5_ctax, a5_stax, a5_cess, b1_itax, b1_ctax, b1_stax, b1_cess, b2_itax, b2_ctax, b2_stax, b2_cess, c_itax, c_ctax, c_stax, c_cess, d1_itax, d1_ctax, d1_stax, d1_cess, d2_itax, d2_ctax, d2_stax, d2_cess, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// Four amounts: exempt and non-GST supplies, each split into inter-state and intra-state,
        /// followed by the ten flags.
        /// </summary>
        public bool Insertgst_3bexmnilnongst(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal exempt_interstate, decimal exempt_intrastate, decimal non_interstate, decimal non_intrastate, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3bexmnilnongst(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, exempt_interstate, exempt_intrastate, non_interstate, non_intrastate, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// Four tax heads (int, cen, st, cess), each with nine values from tax payable through late
        /// fee, making 36 decimals plus the ten flags. They are forwarded in the same order.
        /// </summary>
        public bool Insertgst_3bpaymentoftax(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal int_taxpayable, decimal int_inttax, decimal int_centax, decimal int_sttax, decimal int_cess, decimal int_taxpaidtds, decimal int_taxpaidcash, decimal int_interest, decimal int_latefee, decimal cen_taxpayable, decimal cen_inttax, decimal cen_centax, decimal cen_sttax, decimal cen_cess, decimal cen_taxpaidtds, decimal cen_taxpaidcash, decimal cen_interest, decimal cen_latefee, decimal st_taxpayable, decimal st_inttax, decimal st_centax, decimal st_sttax, decimal st_cess, decimal st_taxpaidtds, decimal st_taxpaidcash, decimal st_interest, decimal st_latefee, decimal cess_taxpayable, decimal cess_inttax, decimal cess_centax, decimal cess_sttax, decimal cess_cess, decimal cess_taxpaidtds, decimal cess_taxpaidcash, decimal cess_interest, decimal cess_latefee, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3bpaymentoftax(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, int_taxpayable, int_inttax, int_centax, int_sttax, int_cess, int_taxpaidtds, int_taxpaidcash, int_interest, int_latefee, cen_taxpayable, cen_inttax, cen_centax, cen_sttax, cen_cess, cen_taxpaidtds, cen_taxpaidcash, cen_interest, cen_latefee, st_taxpayable, st_inttax, st_centax, st_sttax, st_cess, st_taxpaidtds, st_taxpaidcash, st_interest, st_latefee, cess_taxpayable, cess_inttax, cess_centax, cess_sttax, cess_cess, cess_taxpaidtds, cess_taxpaidcash, cess_interest, cess_latefee, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
        /// <summary>
        /// The TDS amounts come in the order itax, ctax, sttax, but the TCS amounts come as ctax,
        /// itax, sttax. Callers must keep that difference, because every value is decimal and is
        /// passed positionally.
        /// </summary>
        public bool Insertgst_3btdstcscredit(int Fyear, int Month, string ProcName, string StateCode, double GSTAsseessId, double GSTPremiseId, ref BrasatiaException.BrasatiaException webexception, decimal tds_itax, decimal tds_ctax, decimal tds_sttax, decimal tcs_ctax, decimal tcs_itax, decimal tcs_sttax, string FlagC1, string FlagC2, string FlagC3, string FlagC4, string FlagC5, decimal FlagN1, decimal FlagN2, decimal FlagN3, decimal FlagN4, decimal FlagN5)
        {
            GST_3B_DALC _InsertGST_3B = new GST_3B_DALC();
            return _InsertGST_3B.Insertgst_3btdstcscredit(Fyear, Month, ProcName, StateCode, GSTAsseessId, GSTPremiseId, ref webexception, tds_itax, tds_ctax, tds_sttax, tcs_ctax, tcs_itax, tcs_sttax, FlagC1, FlagC2, FlagC3, FlagC4, FlagC5, FlagN1, FlagN2, FlagN3, FlagN4, FlagN5);
        }
    }
}
