/*
 * Gives access to a database through the Entity Framework ObjectContext API. Each constructor
 * chooses where the connection comes from and turns on lazy loading. The ObjectSet properties give
 * queryable, tracked access to each entity set; each set is created on first read and cached in a
 * private field for the life of the context. The AddTo methods queue new entities under the same
 * entity set names the properties use, and nothing reaches the database until SaveChanges runs on
 * this context. The function-import methods turn their nullable arguments into ObjectParameter
 * values and call stored procedures at once through ExecuteFunction.
 */
namespace GstRegistration
{
    using System;
    using System.Data.Objects;
    using System.Data.EntityClient;
    using System.Xml.Serialization;
    
    /// <summary>
    /// Holds one unit of work: entities read through its sets or added through its AddTo methods
    /// are tracked by this instance, so a read-change-save sequence has to use one instance. The
    /// second base argument, "gstrcomp2Entities1", is the default container name that the
    /// unqualified entity set names below are resolved against.
    /// </summary>
    public class gstrcomp2Entities1 : ObjectContext
    {
        #region Constructors
    
        /// <summary>
        /// Initializes a new gstrcomp2Entities1 object using the connection string found in the 'gstrcomp2Entities1' section of the application configuration file.
        /// </summary>
        public gstrcomp2Entities1()
            : base("name=gstrcomp2Entities1", "gstrcomp2Entities1")
        {
            // The "name=gstrcomp2Entities1" form makes the base class look up a connection string
            // of that name in the application configuration, and construction fails if there is no
            // such entry. Lazy loading lets navigation properties of tracked entities fetch
            // related rows the first time they are read, which only works while this context is
            // still open.
            this.ContextOptions.LazyLoadingEnabled = true;
        }
    
        /// <summary>
        /// Initialize a new gstrcomp2Entities1 object.
        /// </summary>
        public gstrcomp2Entities1(string connectionString)
            : base(connectionString, "gstrcomp2Entities1")
        {
            // The connectionString goes straight to the base class, so it may be a full entity
            // connection string with metadata, provider and provider connection string parts, or
            // another "name=" reference. The same lazy-loading setting as in the parameterless
            // constructor is applied, so all constructors behave alike once built.
            this.ContextOptions.LazyLoadingEnabled = true;
        }
    
        /// <summary>
        /// Initialize a new gstrcomp2Entities1 object.
        /// </summary>
        public gstrcomp2Entities1(EntityConnection connection)
            : base(connection, "gstrcomp2Entities1")
        {
            // Uses an EntityConnection built by the caller, so the caller decides the metadata and
            // the store connection. Lazy loading is enabled here too, which keeps
            // navigation-property behaviour the same whichever constructor is chosen.
            this.ContextOptions.LazyLoadingEnabled = true;
        }
        
        #endregion
        #region ObjectSet Properties
        
        /// <summary>
        /// Each ObjectSet property returns a set that can be queried with LINQ and used to add,
        /// attach or delete entities of one type. Entities read through it are tracked by this
        /// context, so changes made to them are written on SaveChanges.
        /// </summary>
        public ObjectSet<AuditorMaster> AuditorMasters
        {
            get
            {
                // The null check means creation happens on the first read only. Later reads return
                // the cached instance, so callers get the same ObjectSet object for the whole life
                // of one context.
                if ((_AuditorMasters == null))
                {
                    // The string must equal the entity set name in the model's default container.
                    // A wrong name makes CreateObjectSet throw when the property is first read,
                    // not when the context is constructed.
                    _AuditorMasters = base.CreateObjectSet<AuditorMaster>("AuditorMasters");
                }
                return _AuditorMasters;
            }
        }
        /// <summary>
        /// Backing field for the cached set; it stays null until AuditorMasters is first read and
        /// is never reset afterwards.
        /// </summary>
        private ObjectSet<AuditorMaster> _AuditorMasters;
    
        /// <summary>
        /// Follows the same create-on-first-read pattern as AuditorMasters, keyed on the
        /// "BankMasters" entity set; the returned set is the same object for the life of this
        /// context.
        /// </summary>
        public ObjectSet<BankMaster> BankMasters
        {
            get
            {
                if ((_BankMasters == null))
                {
                    _BankMasters = base.CreateObjectSet<BankMaster>("BankMasters");
                }
                return _BankMasters;
            }
        }
        private ObjectSet<BankMaster> _BankMasters;
    
        /// <summary>
        /// BusinessActivityMaster rows are reached through this set, which is built once on demand
        /// and shared by every later caller of this property on the same context.
        /// </summary>
        public ObjectSet<BusinessActivityMaster> BusinessActivityMasters
        {
            get
            {
                if ((_BusinessActivityMasters == null))
                {
                    _BusinessActivityMasters = base.CreateObjectSet<BusinessActivityMaster>("BusinessActivityMasters");
                }
                return _BusinessActivityMasters;
            }
        }
        private ObjectSet<BusinessActivityMaster> _BusinessActivityMasters;
    
        /// <summary>
        /// Constitution and ConstitutionMaster are separate entity types with separate sets (this
        /// one and ConstitutionMasters below), so a query here never returns ConstitutionMaster
        /// rows.
        /// </summary>
        public ObjectSet<Constitution> Constitutions
        {
            get
            {
                if ((_Constitutions == null))
                {
                    _Constitutions = base.CreateObjectSet<Constitution>("Constitutions");
                }
                return _Constitutions;
            }
        }
        private ObjectSet<Constitution> _Constitutions;
    
        /// <summary>
        /// Cached set for ConstitutionMaster entities. AddToConstitutionMasters uses the identical
        /// "ConstitutionMasters" name, so entities added either way end up in this same set.
        /// </summary>
        public ObjectSet<ConstitutionMaster> ConstitutionMasters
        {
            get
            {
                if ((_ConstitutionMasters == null))
                {
                    _ConstitutionMasters = base.CreateObjectSet<ConstitutionMaster>("ConstitutionMasters");
                }
                return _ConstitutionMasters;
            }
        }
        private ObjectSet<ConstitutionMaster> _ConstitutionMasters;
    
        /// <summary>
        /// ExistingRegistration entities are queried and added through this set, which is created
        /// lazily like the others. Queries built on it run against the database only when they are
        /// enumerated.
        /// </summary>
        public ObjectSet<ExistingRegistration> ExistingRegistrations
        {
            get
            {
                if ((_ExistingRegistrations == null))
                {
                    _ExistingRegistrations = base.CreateObjectSet<ExistingRegistration>("ExistingRegistrations");
                }
                return _ExistingRegistrations;
            }
        }
        private ObjectSet<ExistingRegistration> _ExistingRegistrations;
    
        /// <summary>
        /// The entity set name here is "GoodServiceSupplies" (the GoodServiceSupply type), distinct
        /// from the "GoodsServiceMasters" set just below despite the similar wording. Each string
        /// must match its own model entry.
        /// </summary>
        public ObjectSet<GoodServiceSupply> GoodServiceSupplies
        {
            get
            {
                if ((_GoodServiceSupplies == null))
                {
                    _GoodServiceSupplies = base.CreateObjectSet<GoodServiceSupply>("GoodServiceSupplies");
                }
                return _GoodServiceSupplies;
            }
        }
        private ObjectSet<GoodServiceSupply> _GoodServiceSupplies;
    
        /// <summary>
        /// Set for GoodsServiceMaster entities, created on first access and reused on later ones.
        /// </summary>
        public ObjectSet<GoodsServiceMaster> GoodsServiceMasters
        {
            get
            {
                if ((_GoodsServiceMasters == null))
                {
                    _GoodsServiceMasters = base.CreateObjectSet<GoodsServiceMaster>("GoodsServiceMasters");
                }
                return _GoodsServiceMasters;
            }
        }
        private ObjectSet<GoodsServiceMaster> _GoodsServiceMasters;
    
        /// <summary>
        /// Set for GoodsServiceRateMaster entities. As with every set here, changes to entities
        /// read through it are only persisted when SaveChanges is called on this context.
        /// </summary>
        public ObjectSet<GoodsServiceRateMaster> GoodsServiceRateMasters
        {
            get
            {
                if ((_GoodsServiceRateMasters == null))
                {
                    _GoodsServiceRateMasters = base.CreateObjectSet<GoodsServiceRateMaster>("GoodsServiceRateMasters");
                }
                return _GoodsServiceRateMasters;
            }
        }
        private ObjectSet<GoodsServiceRateMaster> _GoodsServiceRateMasters;
    
        /// <summary>
        /// NatureofPossession entities are accessed through this lazily created set.
        /// </summary>
        public ObjectSet<NatureofPossession> NatureofPossessions
        {
            get
            {
                if ((_NatureofPossessions == null))
                {
                    _NatureofPossessions = base.CreateObjectSet<NatureofPossession>("NatureofPossessions");
                }
                return _NatureofPossessions;
            }
        }
        private ObjectSet<NatureofPossession> _NatureofPossessions;
    
        /// <summary>
        /// The lower-case name follows the model's own entity set name "partymasterlogs". Renaming
        /// the property does not affect the model, but the string passed to CreateObjectSet has to
        /// keep matching it.
        /// </summary>
        public ObjectSet<partymasterlog> partymasterlogs
        {
            get
            {
                if ((_partymasterlogs == null))
                {
                    _partymasterlogs = base.CreateObjectSet<partymasterlog>("partymasterlogs");
                }
                return _partymasterlogs;
            }
        }
        private ObjectSet<partymasterlog> _partymasterlogs;
    
        /// <summary>
        /// Set for the StateMa entity type under the set name "StateMas"; both names are used
        /// exactly as the model defines them.
        /// </summary>
        public ObjectSet<StateMa> StateMas
        {
            get
            {
                if ((_StateMas == null))
                {
                    _StateMas = base.CreateObjectSet<StateMa>("StateMas");
                }
                return _StateMas;
            }
        }
        private ObjectSet<StateMa> _StateMas;
    
        /// <summary>
        /// Set for partymasterlogin entities, separate from the partymasterlogs set above, and
        /// created on first read.
        /// </summary>
        public ObjectSet<partymasterlogin> partymasterlogins
        {
            get
            {
                if ((_partymasterlogins == null))
                {
                    _partymasterlogins = base.CreateObjectSet<partymasterlogin>("partymasterlogins");
                }
                return _partymasterlogins;
            }
        }
        private ObjectSet<partymasterlogin> _partymasterlogins;
    
        /// <summary>
        /// AdditionalPlaceBusiness entities, cached after the first read;
        /// AddToAdditionalPlaceBusinesses adds into this same set.
        /// </summary>
        public ObjectSet<AdditionalPlaceBusiness> AdditionalPlaceBusinesses
        {
            get
            {
                if ((_AdditionalPlaceBusinesses == null))
                {
                    _AdditionalPlaceBusinesses = base.CreateObjectSet<AdditionalPlaceBusiness>("AdditionalPlaceBusinesses");
                }
                return _AdditionalPlaceBusinesses;
            }
        }
        private ObjectSet<AdditionalPlaceBusiness> _AdditionalPlaceBusinesses;
    
        /// <summary>
        /// BankAccountDetail set. Because lazy loading is on, reading navigation properties on
        /// entities returned here can trigger further queries.
        /// </summary>
        public ObjectSet<BankAccountDetail> BankAccountDetails
        {
            get
            {
                if ((_BankAccountDetails == null))
                {
                    _BankAccountDetails = base.CreateObjectSet<BankAccountDetail>("BankAccountDetails");
                }
                return _BankAccountDetails;
            }
        }
        private ObjectSet<BankAccountDetail> _BankAccountDetails;
    
        /// <summary>
        /// VerificationGST entities under the set name "VerificationGSTs".
        /// </summary>
        public ObjectSet<VerificationGST> VerificationGSTs
        {
            get
            {
                if ((_VerificationGSTs == null))
                {
                    _VerificationGSTs = base.CreateObjectSet<VerificationGST>("VerificationGSTs");
                }
                return _VerificationGSTs;
            }
        }
        private ObjectSet<VerificationGST> _VerificationGSTs;
    
        /// <summary>
        /// DocumentType entities, kept apart from the DocumentMasters set further down.
        /// </summary>
        public ObjectSet<DocumentType> DocumentTypes
        {
            get
            {
                if ((_DocumentTypes == null))
                {
                    _DocumentTypes = base.CreateObjectSet<DocumentType>("DocumentTypes");
                }
                return _DocumentTypes;
            }
        }
        private ObjectSet<DocumentType> _DocumentTypes;
    
        /// <summary>
        /// PartyPremiseHistory entities under the irregular plural "PartyPremiseHistories". The
        /// string must stay identical to the one used in AddToPartyPremiseHistories.
        /// </summary>
        public ObjectSet<PartyPremiseHistory> PartyPremiseHistories
        {
            get
            {
                if ((_PartyPremiseHistories == null))
                {
                    _PartyPremiseHistories = base.CreateObjectSet<PartyPremiseHistory>("PartyPremiseHistories");
                }
                return _PartyPremiseHistories;
            }
        }
        private ObjectSet<PartyPremiseHistory> _PartyPremiseHistories;
    
        /// <summary>
        /// NatureofBusinessMaster set, built once per context.
        /// </summary>
        public ObjectSet<NatureofBusinessMaster> NatureofBusinessMasters
        {
            get
            {
                if ((_NatureofBusinessMasters == null))
                {
                    _NatureofBusinessMasters = base.CreateObjectSet<NatureofBusinessMaster>("NatureofBusinessMasters");
                }
                return _NatureofBusinessMasters;
            }
        }
        private ObjectSet<NatureofBusinessMaster> _NatureofBusinessMasters;
    
        /// <summary>
        /// PartyMaster entities. Stored procedures run through the function-import methods below do
        /// not go through this set, so entities already tracked here are not refreshed by those
        /// calls.
        /// </summary>
        public ObjectSet<PartyMaster> PartyMasters
        {
            get
            {
                if ((_PartyMasters == null))
                {
                    _PartyMasters = base.CreateObjectSet<PartyMaster>("PartyMasters");
                }
                return _PartyMasters;
            }
        }
        private ObjectSet<PartyMaster> _PartyMasters;
    
        /// <summary>
        /// PartyPremiseNatureBusiness set, created on demand.
        /// </summary>
        public ObjectSet<PartyPremiseNatureBusiness> PartyPremiseNatureBusinesses
        {
            get
            {
                if ((_PartyPremiseNatureBusinesses == null))
                {
                    _PartyPremiseNatureBusinesses = base.CreateObjectSet<PartyPremiseNatureBusiness>("PartyPremiseNatureBusinesses");
                }
                return _PartyPremiseNatureBusinesses;
            }
        }
        private ObjectSet<PartyPremiseNatureBusiness> _PartyPremiseNatureBusinesses;
    
        /// <summary>
        /// PartyPostInfo entities under the set name "PartyPostInfoes"; that plural form is the
        /// model's and must be kept.
        /// </summary>
        public ObjectSet<PartyPostInfo> PartyPostInfoes
        {
            get
            {
                if ((_PartyPostInfoes == null))
                {
                    _PartyPostInfoes = base.CreateObjectSet<PartyPostInfo>("PartyPostInfoes");
                }
                return _PartyPostInfoes;
            }
        }
        private ObjectSet<PartyPostInfo> _PartyPostInfoes;
    
        /// <summary>
        /// PostData entities under the set name "PostDatas".
        /// </summary>
        public ObjectSet<PostData> PostDatas
        {
            get
            {
                if ((_PostDatas == null))
                {
                    _PostDatas = base.CreateObjectSet<PostData>("PostDatas");
                }
                return _PostDatas;
            }
        }
        private ObjectSet<PostData> _PostDatas;
    
        /// <summary>
        /// PartyAdditionalPlace entities, a set separate from AdditionalPlaceBusinesses.
        /// </summary>
        public ObjectSet<PartyAdditionalPlace> PartyAdditionalPlaces
        {
            get
            {
                if ((_PartyAdditionalPlaces == null))
                {
                    _PartyAdditionalPlaces = base.CreateObjectSet<PartyAdditionalPlace>("PartyAdditionalPlaces");
                }
                return _PartyAdditionalPlaces;
            }
        }
        private ObjectSet<PartyAdditionalPlace> _PartyAdditionalPlaces;
    
        /// <summary>
        /// AccountType set, lazily created.
        /// </summary>
        public ObjectSet<AccountType> AccountTypes
        {
            get
            {
                if ((_AccountTypes == null))
                {
                    _AccountTypes = base.CreateObjectSet<AccountType>("AccountTypes");
                }
                return _AccountTypes;
            }
        }
        private ObjectSet<AccountType> _AccountTypes;
    
        /// <summary>
        /// GSTPartyRegistred entities. The spelling of the type and of the "GSTPartyRegistreds" set
        /// name must be kept as is to match the model.
        /// </summary>
        public ObjectSet<GSTPartyRegistred> GSTPartyRegistreds
        {
            get
            {
                if ((_GSTPartyRegistreds == null))
                {
                    _GSTPartyRegistreds = base.CreateObjectSet<GSTPartyRegistred>("GSTPartyRegistreds");
                }
                return _GSTPartyRegistreds;
            }
        }
        private ObjectSet<GSTPartyRegistred> _GSTPartyRegistreds;
    
        /// <summary>
        /// GstRegAuto entities under the set name "GstRegAutoes".
        /// </summary>
        public ObjectSet<GstRegAuto> GstRegAutoes
        {
            get
            {
                if ((_GstRegAutoes == null))
                {
                    _GstRegAutoes = base.CreateObjectSet<GstRegAuto>("GstRegAutoes");
                }
                return _GstRegAutoes;
            }
        }
        private ObjectSet<GstRegAuto> _GstRegAutoes;
    
        /// <summary>
        /// DocumentMaster set, created on first read.
        /// </summary>
        public ObjectSet<DocumentMaster> DocumentMasters
        {
            get
            {
                if ((_DocumentMasters == null))
                {
                    _DocumentMasters = base.CreateObjectSet<DocumentMaster>("DocumentMasters");
                }
                return _DocumentMasters;
            }
        }
        private ObjectSet<DocumentMaster> _DocumentMasters;
    
        /// <summary>
        /// Set for the KMP entity type under the set name "KMPs".
        /// </summary>
        public ObjectSet<KMP> KMPs
        {
            get
            {
                if ((_KMPs == null))
                {
                    _KMPs = base.CreateObjectSet<KMP>("KMPs");
                }
                return _KMPs;
            }
        }
        private ObjectSet<KMP> _KMPs;
    
        /// <summary>
        /// GSTPartyRegistredLog entities, a separate set from GSTPartyRegistreds.
        /// </summary>
        public ObjectSet<GSTPartyRegistredLog> GSTPartyRegistredLogs
        {
            get
            {
                if ((_GSTPartyRegistredLogs == null))
                {
                    _GSTPartyRegistredLogs = base.CreateObjectSet<GSTPartyRegistredLog>("GSTPartyRegistredLogs");
                }
                return _GSTPartyRegistredLogs;
            }
        }
        private ObjectSet<GSTPartyRegistredLog> _GSTPartyRegistredLogs;
    
        /// <summary>
        /// tempemail entities. The inserttempemail method below calls a stored procedure rather
        /// than using this set, so anything it writes is not tracked by this context until it is
        /// read back through a query.
        /// </summary>
        public ObjectSet<tempemail> tempemails
        {
            get
            {
                if ((_tempemails == null))
                {
                    _tempemails = base.CreateObjectSet<tempemail>("tempemails");
                }
                return _tempemails;
            }
        }
        private ObjectSet<tempemail> _tempemails;
    
        /// <summary>
        /// PartyPremise set, the last of the cached sets; its field follows the same
        /// null-until-first-read rule.
        /// </summary>
        public ObjectSet<PartyPremise> PartyPremises
        {
            get
            {
                if ((_PartyPremises == null))
                {
                    _PartyPremises = base.CreateObjectSet<PartyPremise>("PartyPremises");
                }
                return _PartyPremises;
            }
        }
        private ObjectSet<PartyPremise> _PartyPremises;

        #endregion
        #region AddTo Methods
    
        /// <summary>
        /// Deprecated Method for adding a new object to the AuditorMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToAuditorMasters(AuditorMaster auditorMaster)
        {
            // AddObject marks auditorMaster as Added in this context's state manager, and no row
            // is written until SaveChanges. The string must match the set name used by
            // AuditorMasters.
            base.AddObject("AuditorMasters", auditorMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the BankMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToBankMasters(BankMaster bankMaster)
        {
            // Queues bankMaster for insertion into "BankMasters" at the next SaveChanges.
            base.AddObject("BankMasters", bankMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the BusinessActivityMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToBusinessActivityMasters(BusinessActivityMaster businessActivityMaster)
        {
            // Has the same effect as adding businessActivityMaster through the
            // BusinessActivityMasters set: the entity becomes tracked in the Added state.
            base.AddObject("BusinessActivityMasters", businessActivityMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the Constitutions EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToConstitutions(Constitution constitution)
        {
            // Adds constitution to the Constitutions set. Related objects reachable from it
            // through navigation properties that are not yet tracked are added to the context as
            // well.
            base.AddObject("Constitutions", constitution);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the ConstitutionMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToConstitutionMasters(ConstitutionMaster constitutionMaster)
        {
            // The entity is added to the ConstitutionMasters set. If SaveChanges then fails, the
            // entity stays in the Added state in this context.
            base.AddObject("ConstitutionMasters", constitutionMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the ExistingRegistrations EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToExistingRegistrations(ExistingRegistration existingRegistration)
        {
            // existingRegistration is inserted into ExistingRegistrations on the next SaveChanges.
            base.AddObject("ExistingRegistrations", existingRegistration);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GoodServiceSupplies EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGoodServiceSupplies(GoodServiceSupply goodServiceSupply)
        {
            // Queues a GoodServiceSupply for insertion; the set name string matches the
            // GoodServiceSupplies property above.
            base.AddObject("GoodServiceSupplies", goodServiceSupply);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GoodsServiceMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGoodsServiceMasters(GoodsServiceMaster goodsServiceMaster)
        {
            // Tracks goodsServiceMaster as Added in GoodsServiceMasters.
            base.AddObject("GoodsServiceMasters", goodsServiceMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GoodsServiceRateMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGoodsServiceRateMasters(GoodsServiceRateMaster goodsServiceRateMaster)
        {
            // Tracks goodsServiceRateMaster as Added; it is written together with any other
            // pending changes in a single SaveChanges call.
            base.AddObject("GoodsServiceRateMasters", goodsServiceRateMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the NatureofPossessions EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToNatureofPossessions(NatureofPossession natureofPossession)
        {
            // Adds natureofPossession to NatureofPossessions.
            base.AddObject("NatureofPossessions", natureofPossession);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the partymasterlogs EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddTopartymasterlogs(partymasterlog partymasterlog)
        {
            // Adds into the lower-case "partymasterlogs" set, matching the property of the same
            // name.
            base.AddObject("partymasterlogs", partymasterlog);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the StateMas EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToStateMas(StateMa stateMa)
        {
            // Adds stateMa to the StateMas set.
            base.AddObject("StateMas", stateMa);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the partymasterlogins EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddTopartymasterlogins(partymasterlogin partymasterlogin)
        {
            // Adds into partymasterlogins; the entity is inserted at the next SaveChanges.
            base.AddObject("partymasterlogins", partymasterlogin);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the AdditionalPlaceBusinesses EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToAdditionalPlaceBusinesses(AdditionalPlaceBusiness additionalPlaceBusiness)
        {
            // Tracks additionalPlaceBusiness as Added in AdditionalPlaceBusinesses.
            base.AddObject("AdditionalPlaceBusinesses", additionalPlaceBusiness);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the BankAccountDetails EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToBankAccountDetails(BankAccountDetail bankAccountDetail)
        {
            // Queues bankAccountDetail for the BankAccountDetails set.
            base.AddObject("BankAccountDetails", bankAccountDetail);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the VerificationGSTs EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToVerificationGSTs(VerificationGST verificationGST)
        {
            // Adds verificationGST to VerificationGSTs.
            base.AddObject("VerificationGSTs", verificationGST);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the DocumentTypes EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToDocumentTypes(DocumentType documentType)
        {
            // Adds documentType to DocumentTypes.
            base.AddObject("DocumentTypes", documentType);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyPremiseHistories EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyPremiseHistories(PartyPremiseHistory partyPremiseHistory)
        {
            // Adds partyPremiseHistory using the "PartyPremiseHistories" name it shares with the
            // property above.
            base.AddObject("PartyPremiseHistories", partyPremiseHistory);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the NatureofBusinessMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToNatureofBusinessMasters(NatureofBusinessMaster natureofBusinessMaster)
        {
            // Adds natureofBusinessMaster to NatureofBusinessMasters.
            base.AddObject("NatureofBusinessMasters", natureofBusinessMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyMasters(PartyMaster partyMaster)
        {
            // Adds partyMaster to PartyMasters. This is deferred until SaveChanges, unlike
            // usp_PartyMasterInsert, which runs its stored procedure at once.
            base.AddObject("PartyMasters", partyMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyPremiseNatureBusinesses EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyPremiseNatureBusinesses(PartyPremiseNatureBusiness partyPremiseNatureBusiness)
        {
            // Adds partyPremiseNatureBusiness to PartyPremiseNatureBusinesses.
            base.AddObject("PartyPremiseNatureBusinesses", partyPremiseNatureBusiness);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyPostInfoes EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyPostInfoes(PartyPostInfo partyPostInfo)
        {
            // Adds partyPostInfo to PartyPostInfoes.
            base.AddObject("PartyPostInfoes", partyPostInfo);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PostDatas EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPostDatas(PostData postData)
        {
            // Adds postData to PostDatas.
            base.AddObject("PostDatas", postData);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyAdditionalPlaces EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyAdditionalPlaces(PartyAdditionalPlace partyAdditionalPlace)
        {
            // Adds partyAdditionalPlace to PartyAdditionalPlaces.
            base.AddObject("PartyAdditionalPlaces", partyAdditionalPlace);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the AccountTypes EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToAccountTypes(AccountType accountType)
        {
            // Adds accountType to AccountTypes.
            base.AddObject("AccountTypes", accountType);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GSTPartyRegistreds EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGSTPartyRegistreds(GSTPartyRegistred gSTPartyRegistred)
        {
            // Adds to GSTPartyRegistreds; the parameter name gSTPartyRegistred simply follows the
            // type name.
            base.AddObject("GSTPartyRegistreds", gSTPartyRegistred);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GstRegAutoes EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGstRegAutoes(GstRegAuto gstRegAuto)
        {
            // Adds gstRegAuto to GstRegAutoes.
            base.AddObject("GstRegAutoes", gstRegAuto);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the DocumentMasters EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToDocumentMasters(DocumentMaster documentMaster)
        {
            // Adds documentMaster to DocumentMasters.
            base.AddObject("DocumentMasters", documentMaster);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the KMPs EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToKMPs(KMP kMP)
        {
            // Adds kMP to the KMPs set.
            base.AddObject("KMPs", kMP);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the GSTPartyRegistredLogs EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToGSTPartyRegistredLogs(GSTPartyRegistredLog gSTPartyRegistredLog)
        {
            // Adds to GSTPartyRegistredLogs, which is separate from GSTPartyRegistreds.
            base.AddObject("GSTPartyRegistredLogs", gSTPartyRegistredLog);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the tempemails EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddTotempemails(tempemail tempemail)
        {
            // Adds tempemail to the tempemails set. This is tracked and deferred, unlike
            // inserttempemail, which runs its procedure at once.
            base.AddObject("tempemails", tempemail);
        }
    
        /// <summary>
        /// Deprecated Method for adding a new object to the PartyPremises EntitySet. Consider using the .Add method of the associated ObjectSet&lt;T&gt; property instead.
        /// </summary>
        public void AddToPartyPremises(PartyPremise partyPremise)
        {
            // Adds partyPremise to PartyPremises, deferred until SaveChanges, unlike
            // usp_PartyPremiseInsert, which runs a stored procedure immediately.
            base.AddObject("PartyPremises", partyPremise);
        }

        #endregion
        #region Function Imports
        /// <summary>
        /// Runs the "checkavailabilityofusernew" function import and returns its rows as
        /// checkavailabilityofusernew_Result objects. An ObjectResult can be enumerated only once,
        /// so callers that need the rows twice should copy them first, for example with ToList().
        /// </summary>
        public ObjectResult<checkavailabilityofusernew_Result> checkavailabilityofusernew(string args_Loginname)
        {
            ObjectParameter args_LoginnameParameter;
            // The value constructor infers the parameter's type from the value, which a null
            // cannot supply. The else branch instead declares a string-typed parameter with no
            // value, which reaches the procedure as a database null.
            if (args_Loginname != null)
            {
                // For "abc" this builds a parameter named "args_Loginname" holding "abc". The name
                // must match the function import's parameter name in the model.
                args_LoginnameParameter = new ObjectParameter("args_Loginname", args_Loginname);
            }
            else
            {
                args_LoginnameParameter = new ObjectParameter("args_Loginname", typeof(string));
            }
            // ExecuteFunction runs the stored procedure when it is called; the rows are then read
            // from the database reader as the result is enumerated.
            return base.ExecuteFunction<checkavailabilityofusernew_Result>("checkavailabilityofusernew", args_LoginnameParameter);
        }

        /// <summary>
        /// Calls "IsValidUser" with a user name, a company id and a password, each of which may be
        /// null, and maps the returned rows to IsValidUser_Result objects.
        /// </summary>
        public ObjectResult<IsValidUser_Result> IsValidUser(string args_UserName, Nullable<decimal> args_CompanyID, string args_Password)
        {
            ObjectParameter args_UserNameParameter;
            if (args_UserName != null)
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", args_UserName);
            }
            else
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", typeof(string));
            }
    
            ObjectParameter args_CompanyIDParameter;
            // Nullable<decimal> is tested with HasValue rather than a null check. With a value
            // such as 5, boxing yields a plain decimal 5, so the parameter's type is decimal, the
            // same type the else branch declares when the value is missing.
            if (args_CompanyID.HasValue)
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", args_CompanyID);
            }
            else
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", typeof(decimal));
            }
    
            ObjectParameter args_PasswordParameter;
            // A null password produces a string-typed parameter with no value, so the procedure
            // receives a database null rather than an empty string.
            if (args_Password != null)
            {
                args_PasswordParameter = new ObjectParameter("args_Password", args_Password);
            }
            else
            {
                args_PasswordParameter = new ObjectParameter("args_Password", typeof(string));
            }
            // The three parameters are passed in the order user name, company id, password, and
            // the procedure's result is returned without being enumerated.
            return base.ExecuteFunction<IsValidUser_Result>("IsValidUser", args_UserNameParameter, args_CompanyIDParameter, args_PasswordParameter);
        }

        /// <summary>
        /// Works like IsValidUser but without a company id. The result type is
        /// IsValidparty_Result1, a separate complex type from the other results here.
        /// </summary>
        public ObjectResult<IsValidparty_Result1> IsValidparty(string args_UserName, string args_Password)
        {
            ObjectParameter args_UserNameParameter;
            if (args_UserName != null)
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", args_UserName);
            }
            else
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", typeof(string));
            }
    
            ObjectParameter args_PasswordParameter;
            if (args_Password != null)
            {
                args_PasswordParameter = new ObjectParameter("args_Password", args_Password);
            }
            else
            {
                args_PasswordParameter = new ObjectParameter("args_Password", typeof(string));
            }
            // Either argument may be null, in which case it reaches the "IsValidparty" procedure
            // as a database null.
            return base.ExecuteFunction<IsValidparty_Result1>("IsValidparty", args_UserNameParameter, args_PasswordParameter);
        }

        /// <summary>
        /// Takes the same three arguments as IsValidUser but calls the "IsValidAdmin" function
        /// import and maps rows to IsValidAdmin_Result.
        /// </summary>
        public ObjectResult<IsValidAdmin_Result> IsValidAdmin(string args_UserName, Nullable<decimal> args_CompanyID, string args_Password)
        {
            ObjectParameter args_UserNameParameter;
            if (args_UserName != null)
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", args_UserName);
            }
            else
            {
                args_UserNameParameter = new ObjectParameter("args_UserName", typeof(string));
            }
    
            ObjectParameter args_CompanyIDParameter;
            // When args_CompanyID is null, the decimal-typed parameter with no value is used, so
            // the procedure sees a null company id rather than zero.
            if (args_CompanyID.HasValue)
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", args_CompanyID);
            }
            else
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", typeof(decimal));
            }
    
            ObjectParameter args_PasswordParameter;
            if (args_Password != null)
            {
                args_PasswordParameter = new ObjectParameter("args_Password", args_Password);
            }
            else
            {
                args_PasswordParameter = new ObjectParameter("args_Password", typeof(string));
            }
            // The parameters are passed in the same order as the method's arguments.
            return base.ExecuteFunction<IsValidAdmin_Result>("IsValidAdmin", args_UserNameParameter, args_CompanyIDParameter, args_PasswordParameter);
        }

        /// <summary>
        /// Calls "usp_GetIsValidated" with a party id and a party premise id. These parameter
        /// names, "PartyID" and "PartyPremiseID", drop the args_ prefix used by the login-related
        /// imports.
        /// </summary>
        public ObjectResult<usp_GetIsValidated_Result> usp_GetIsValidated(Nullable<decimal> partyID, Nullable<decimal> partyPremiseID)
        {
            ObjectParameter partyIDParameter;
            if (partyID.HasValue)
            {
                partyIDParameter = new ObjectParameter("PartyID", partyID);
            }
            else
            {
                partyIDParameter = new ObjectParameter("PartyID", typeof(decimal));
            }
    
            ObjectParameter partyPremiseIDParameter;
            // Either id may be null independently. For partyID 10 and partyPremiseID null, the
            // procedure gets PartyID = 10 and a null PartyPremiseID.
            if (partyPremiseID.HasValue)
            {
                partyPremiseIDParameter = new ObjectParameter("PartyPremiseID", partyPremiseID);
            }
            else
            {
                partyPremiseIDParameter = new ObjectParameter("PartyPremiseID", typeof(decimal));
            }
            return base.ExecuteFunction<usp_GetIsValidated_Result>("usp_GetIsValidated", partyIDParameter, partyPremiseIDParameter);
        }

        /// <summary>
        /// Calls "checkavailabilityofuseridgst" with a company id and a login name; unlike
        /// checkavailabilityofusernew, it also sends the company id.
        /// </summary>
        public ObjectResult<checkavailabilityofuseridgst_Result1> checkavailabilityofuseridgst(Nullable<decimal> args_CompanyID, string args_Loginname)
        {
            ObjectParameter args_CompanyIDParameter;
            if (args_CompanyID.HasValue)
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", args_CompanyID);
            }
            else
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", typeof(decimal));
            }
    
            ObjectParameter args_LoginnameParameter;
            if (args_Loginname != null)
            {
                args_LoginnameParameter = new ObjectParameter("args_Loginname", args_Loginname);
            }
            else
            {
                args_LoginnameParameter = new ObjectParameter("args_Loginname", typeof(string));
            }
            // Returns rows typed as checkavailabilityofuseridgst_Result1.
            return base.ExecuteFunction<checkavailabilityofuseridgst_Result1>("checkavailabilityofuseridgst", args_CompanyIDParameter, args_LoginnameParameter);
        }

        /// <summary>
        /// Calls "sp_ChangePasswordGST" with a company id, a user name, an integer type code and a
        /// password, and maps the returned rows to sp_ChangePasswordGST_Result.
        /// </summary>
        public ObjectResult<sp_ChangePasswordGST_Result> sp_ChangePasswordGST(Nullable<decimal> args_CompanyID, string args_Uname, Nullable<int> args_Type, string args_Password)
        {
            ObjectParameter args_CompanyIDParameter;
            if (args_CompanyID.HasValue)
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", args_CompanyID);
            }
            else
            {
                args_CompanyIDParameter = new ObjectParameter("args_CompanyID", typeof(decimal));
            }
    
            ObjectParameter args_UnameParameter;
            if (args_Uname != null)
            {
                args_UnameParameter = new ObjectParameter("args_Uname", args_Uname);
            }
            else
            {
                args_UnameParameter = new ObjectParameter("args_Uname", typeof(string));
            }
    
            ObjectParameter args_TypeParameter;
            // args_Type is Nullable<int>, so the case with no value declares an int parameter,
            // unlike the decimal company id above.
            if (args_Type.HasValue)
            {
                args_TypeParameter = new ObjectParameter("args_Type", args_Type);
            }
            else
            {
                args_TypeParameter = new ObjectParameter("args_Type", typeof(int));
            }
    
            ObjectParameter args_PasswordParameter;
            if (args_Password != null)
            {
                args_PasswordParameter = new ObjectParameter("args_Password", args_Password);
            }
            else
            {
                args_PasswordParameter = new ObjectParameter("args_Password", typeof(string));
            }
            // The procedure runs immediately, and any change it makes bypasses this context's
            // change tracking and SaveChanges. The ObjectResult should be enumerated or disposed
            // so its reader is released.
            return base.ExecuteFunction<sp_ChangePasswordGST_Result>("sp_ChangePasswordGST", args_CompanyIDParameter, args_UnameParameter, args_TypeParameter, args_PasswordParameter);
        }

        /// <summary>
        /// Calls "usp_PartyMasterInsert" with twenty-four arguments. It returns the int from the
        /// non-generic ExecuteFunction, which is the affected-row count reported by the store, not
        /// a result set.
        /// </summary>
        public int usp_PartyMasterInsert(Nullable<decimal> iD, string partyName, string pANNo, string proprietorName, string tradeName, Nullable<int> delflag, Nullable<int> constitutionMasterID, string constitutionOther, string statecode, string provisinalNumber, string legalNameasperState, string wardCircle, string centerJurisdiction, string reason, Nullable<decimal> userid, Nullable<decimal> usertype, string emailid, string mobileno, string gstLogin, string gstPassword, Nullable<int> isCenterJuri, string commissionerate, string division, string range)
        {
            ObjectParameter iDParameter;
            // Every argument below follows the same pattern: a value becomes a parameter carrying
            // it, and a missing value becomes a typed parameter with no value, so the procedure
            // can receive a null for any field.
            if (iD.HasValue)
            {
                iDParameter = new ObjectParameter("ID", iD);
            }
            else
            {
                iDParameter = new ObjectParameter("ID", typeof(decimal));
            }
    
            ObjectParameter partyNameParameter;
            if (partyName != null)
            {
                partyNameParameter = new ObjectParameter("PartyName", partyName);
            }
            else
            {
                partyNameParameter = new ObjectParameter("PartyName", typeof(string));
            }
    
            ObjectParameter pANNoParameter;
            if (pANNo != null)
            {
                pANNoParameter = new ObjectParameter("PANNo", pANNo);
            }
            else
            {
                pANNoParameter = new ObjectParameter("PANNo", typeof(string));
            }
    
            ObjectParameter proprietorNameParameter;
            if (proprietorName != null)
            {
                proprietorNameParameter = new ObjectParameter("ProprietorName", proprietorName);
            }
            else
            {
                proprietorNameParameter = new ObjectParameter("ProprietorName", typeof(string));
            }
    
            ObjectParameter tradeNameParameter;
            if (tradeName != null)
            {
                tradeNameParameter = new ObjectParameter("TradeName", tradeName);
            }
            else
            {
                tradeNameParameter = new ObjectParameter("TradeName", typeof(string));
            }
    
            ObjectParameter delflagParameter;
            if (delflag.HasValue)
            {
                delflagParameter = new ObjectParameter("Delflag", delflag);
            }
            else
            {
                delflagParameter = new ObjectParameter("Delflag", typeof(int));
            }
    
            ObjectParameter constitutionMasterIDParameter;
            if (constitutionMasterID.HasValue)
            {
                constitutionMasterIDParameter = new ObjectParameter("ConstitutionMasterID", constitutionMasterID);
            }
            else
            {
                constitutionMasterIDParameter = new ObjectParameter("ConstitutionMasterID", typeof(int));
            }
    
            ObjectParameter constitutionOtherParameter;
            if (constitutionOther != null)
            {
                constitutionOtherParameter = new ObjectParameter("ConstitutionOther", constitutionOther);
            }
            else
            {
                constitutionOtherParameter = new ObjectParameter("ConstitutionOther", typeof(string));
            }
    
            ObjectParameter statecodeParameter;
            // The parameter name "statecode" is lower case, unlike most names here; these strings
            // must stay exactly as the model defines them.
            if (statecode != null)
            {
                statecodeParameter = new ObjectParameter("statecode", statecode);
            }
            else
            {
                statecodeParameter = new ObjectParameter("statecode", typeof(string));
            }
    
            ObjectParameter provisinalNumberParameter;
            if (provisinalNumber != null)
            {
                provisinalNumberParameter = new ObjectParameter("ProvisinalNumber", provisinalNumber);
            }
            else
            {
                provisinalNumberParameter = new ObjectParameter("ProvisinalNumber", typeof(string));
            }
    
            ObjectParameter legalNameasperStateParameter;
            if (legalNameasperState != null)
            {
                legalNameasperStateParameter = new ObjectParameter("LegalNameasperState", legalNameasperState);
            }
            else
            {
                legalNameasperStateParameter = new ObjectParameter("LegalNameasperState", typeof(string));
            }
    
            ObjectParameter wardCircleParameter;
            if (wardCircle != null)
            {
                wardCircleParameter = new ObjectParameter("WardCircle", wardCircle);
            }
            else
            {
                wardCircleParameter = new ObjectParameter("WardCircle", typeof(string));
            }
    
            ObjectParameter centerJurisdictionParameter;
            if (centerJurisdiction != null)
            {
                centerJurisdictionParameter = new ObjectParameter("CenterJurisdiction", centerJurisdiction);
            }
            else
            {
                centerJurisdictionParameter = new ObjectParameter("CenterJurisdiction", typeof(string));
            }
    
            ObjectParameter reasonParameter;
            if (reason != null)
            {
                reasonParameter = new ObjectParameter("Reason", reason);
            }
            else
            {
                reasonParameter = new ObjectParameter("Reason", typeof(string));
            }
    
            ObjectParameter useridParameter;
            // userid and usertype are decimals, while delflag, constitutionMasterID and
            // isCenterJuri are ints. Each else branch declares the matching type, so a null still
            // arrives with the right parameter type.
            if (userid.HasValue)
            {
                useridParameter = new ObjectParameter("userid", userid);
            }
            else
            {
                useridParameter = new ObjectParameter("userid", typeof(decimal));
            }
    
            ObjectParameter usertypeParameter;
            if (usertype.HasValue)
            {
                usertypeParameter = new ObjectParameter("usertype", usertype);
            }
            else
            {
                usertypeParameter = new ObjectParameter("usertype", typeof(decimal));
            }
    
            ObjectParameter emailidParameter;
            if (emailid != null)
            {
                emailidParameter = new ObjectParameter("emailid", emailid);
            }
            else
            {
                emailidParameter = new ObjectParameter("emailid", typeof(string));
            }
    
            ObjectParameter mobilenoParameter;
            if (mobileno != null)
            {
                mobilenoParameter = new ObjectParameter("mobileno", mobileno);
            }
            else
            {
                mobilenoParameter = new ObjectParameter("mobileno", typeof(string));
            }
    
            ObjectParameter gstLoginParameter;
            if (gstLogin != null)
            {
                gstLoginParameter = new ObjectParameter("GstLogin", gstLogin);
            }
            else
            {
                gstLoginParameter = new ObjectParameter("GstLogin", typeof(string));
            }
    
            ObjectParameter gstPasswordParameter;
            if (gstPassword != null)
            {
                gstPasswordParameter = new ObjectParameter("GstPassword", gstPassword);
            }
            else
            {
                gstPasswordParameter = new ObjectParameter("GstPassword", typeof(string));
            }
    
            ObjectParameter isCenterJuriParameter;
            if (isCenterJuri.HasValue)
            {
                isCenterJuriParameter = new ObjectParameter("IsCenterJuri", isCenterJuri);
            }
            else
            {
                isCenterJuriParameter = new ObjectParameter("IsCenterJuri", typeof(int));
            }
    
            ObjectParameter commissionerateParameter;
            if (commissionerate != null)
            {
                commissionerateParameter = new ObjectParameter("Commissionerate", commissionerate);
            }
            else
            {
                commissionerateParameter = new ObjectParameter("Commissionerate", typeof(string));
            }
    
            ObjectParameter divisionParameter;
            if (division != null)
            {
                divisionParameter = new ObjectParameter("Division", division);
            }
            else
            {
                divisionParameter = new ObjectParameter("Division", typeof(string));
            }
    
            ObjectParameter rangeParameter;
            if (range != null)
            {
                rangeParameter = new ObjectParameter("Range", range);
            }
            else
            {
                rangeParameter = new ObjectParameter("Range", typeof(string));
            }
            // The parameters are listed in the same order as the method's arguments. The int
            // returned is the store's row count, and the procedure has already run by the time it
            // returns.
            return base.ExecuteFunction("usp_PartyMasterInsert", iDParameter, partyNameParameter, pANNoParameter, proprietorNameParameter, tradeNameParameter, delflagParameter, constitutionMasterIDParameter, constitutionOtherParameter, statecodeParameter, provisinalNumberParameter, legalNameasperStateParameter, wardCircleParameter, centerJurisdictionParameter, reasonParameter, useridParameter, usertypeParameter, emailidParameter, mobilenoParameter, gstLoginParameter, gstPasswordParameter, isCenterJuriParameter, commissionerateParameter, divisionParameter, rangeParameter);
        }

        /// <summary>
        /// Calls "usp_PartyPremiseInsert" with an id and a party master id. Unlike
        /// usp_PartyMasterInsert, it returns rows typed as usp_PartyPremiseInsert_Result, so the
        /// procedure's output is read by enumerating the result.
        /// </summary>
        public ObjectResult<usp_PartyPremiseInsert_Result> usp_PartyPremiseInsert(Nullable<decimal> iD, Nullable<decimal> partyMasterID)
        {
            ObjectParameter iDParameter;
            if (iD.HasValue)
            {
                iDParameter = new ObjectParameter("ID", iD);
            }
            else
            {
                iDParameter = new ObjectParameter("ID", typeof(decimal));
            }
    
            ObjectParameter partyMasterIDParameter;
            if (partyMasterID.HasValue)
            {
                partyMasterIDParameter = new ObjectParameter("PartyMasterID", partyMasterID);
            }
            else
            {
                partyMasterIDParameter = new ObjectParameter("PartyMasterID", typeof(decimal));
            }
            // The procedure runs when this line executes; enumerating the returned ObjectResult
            // only reads its rows.
            return base.ExecuteFunction<usp_PartyPremiseInsert_Result>("usp_PartyPremiseInsert", iDParameter, partyMasterIDParameter);
        }

        /// <summary>
        /// Calls "inserttempemail" with an email and an integer id and returns the affected-row
        /// count from the store. The id here is Nullable&lt;int&gt;, not decimal like the other ids
        /// in this context.
        /// </summary>
        public int inserttempemail(string args_email, Nullable<int> args_partyidloginid)
        {
            ObjectParameter args_emailParameter;
            if (args_email != null)
            {
                args_emailParameter = new ObjectParameter("args_email", args_email);
            }
            else
            {
                args_emailParameter = new ObjectParameter("args_email", typeof(string));
            }
    
            ObjectParameter args_partyidloginidParameter;
            // When args_partyidloginid is null, the int-typed parameter with no value is sent, so
            // the procedure receives a null id.
            if (args_partyidloginid.HasValue)
            {
                args_partyidloginidParameter = new ObjectParameter("args_partyidloginid", args_partyidloginid);
            }
            else
            {
                args_partyidloginidParameter = new ObjectParameter("args_partyidloginid", typeof(int));
            }
            // Runs immediately; rows it writes do not become tracked entities in the tempemails
            // set.
            return base.ExecuteFunction("inserttempemail", args_emailParameter, args_partyidloginidParameter);
        }

        #endregion
    }
}
