/*
 * Gives typed query and change-tracking access to each entity set of one Entity Framework object
 * model, through ObjectContext. A static constructor first hooks the AppDomain's resource lookup
 * so that model and provider resources can be found in this assembly or in EntityFramework.dll. It
 * runs once, before the first instance's base constructor loads the model. Each instance opens
 * from an EntityClient connection string naming the IcamNet_Entities container, with lazy loading
 * switched on. Each entity set is exposed by a property that creates its ObjectSet on first read
 * and caches it in a backing field, so repeated reads through one context return the same set.
 */
namespace brideRia {
    using System;
    using System.Data.Objects;
    using System.Linq;
    using System.Reflection;


    /// <summary>
    /// Context of the IcamNet model (container IcamNet_Entities): one ObjectSet per entity set.
    /// </summary>
    public partial class IcamNet_Entities : ObjectContext {
        /// <summary>
        /// Mono's System.Data.Entity is built without its embedded schema files (CSDL, SSDL and MSL
        /// schemas, SqlClient provider manifest), so no model loads. This assembly carries the SqlClient
        /// provider manifest (Model\SqlProviderManifest.xml); EntityFramework 6 (EntityFramework.dll
        /// beside the program) ships the schemas under the same names and answers for the others.
        /// </summary>
        static IcamNet_Entities() {
            // ResourceResolve is raised when a requested manifest resource cannot be found in the
            // assembly asked for it. The handler then returns the first of two candidates that has
            // a resource with that name, checking this assembly before EntityFramework, so a name
            // carried by both is served from here. When neither has it, FirstOrDefault gives null
            // and the lookup fails as it would without the handler. The array is built before the
            // search, so EntityFramework must be loadable whenever this handler runs, even for a
            // resource this assembly answers. The static constructor runs once, so the handler is
            // added once per AppDomain and is never removed.
            AppDomain.CurrentDomain.ResourceResolve += (sender, e) =>
                new[] { typeof(IcamNet_Entities).Assembly, Assembly.Load("EntityFramework") }.FirstOrDefault(a => a.GetManifestResourceInfo(e.Name) != null);
        }

        /// <summary>
        /// Initialise un nouvel objet IcamNet_Entities avec la chaîne de connexion EntityClient donnée.
        /// </summary>
        public IcamNet_Entities(string connectionString) : base(connectionString, "IcamNet_Entities") {
            // The base constructor binds to the container name given as its second argument, which
            // must match the container declared in the model metadata named by the connection
            // string. With lazy loading on, reading a navigation property that has not been loaded
            // yet issues a query through this context on that first access. Entities reached this
            // way therefore need their context still open.
            this.ContextOptions.LazyLoadingEnabled = true;
        }

        /// <summary>
        /// All set properties follow this pattern. The first read calls CreateObjectSet with the
        /// entity set name and stores the result, and later reads return the stored set. The string
        /// must name an entity set of type Address in the container, or CreateObjectSet throws on
        /// that first read rather than at construction.
        /// </summary>
        public ObjectSet<Address> Address {
            get { return _Address ?? (_Address = base.CreateObjectSet<Address>("Address")); }
        }
        /// <summary>
        /// Null until Address is first read. Nothing here clears it, so the set lives as long as
        /// the context.
        /// </summary>
        private ObjectSet<Address> _Address;

        public ObjectSet<Consumable> Consumable {
            get { return _Consumable ?? (_Consumable = base.CreateObjectSet<Consumable>("Consumable")); }
        }
        private ObjectSet<Consumable> _Consumable;

        public ObjectSet<Consumable_MaintenanceOperation> Consumable_MaintenanceOperation {
            get { return _Consumable_MaintenanceOperation ?? (_Consumable_MaintenanceOperation = base.CreateObjectSet<Consumable_MaintenanceOperation>("Consumable_MaintenanceOperation")); }
        }
        private ObjectSet<Consumable_MaintenanceOperation> _Consumable_MaintenanceOperation;

        public ObjectSet<Consumable_WorkTask> Consumable_WorkTask {
            get { return _Consumable_WorkTask ?? (_Consumable_WorkTask = base.CreateObjectSet<Consumable_WorkTask>("Consumable_WorkTask")); }
        }
        private ObjectSet<Consumable_WorkTask> _Consumable_WorkTask;

        public ObjectSet<ConsumableCategory> ConsumableCategory {
            get { return _ConsumableCategory ?? (_ConsumableCategory = base.CreateObjectSet<ConsumableCategory>("ConsumableCategory")); }
        }
        private ObjectSet<ConsumableCategory> _ConsumableCategory;

        public ObjectSet<Contact> Contact {
            get { return _Contact ?? (_Contact = base.CreateObjectSet<Contact>("Contact")); }
        }
        private ObjectSet<Contact> _Contact;

        public ObjectSet<Counter> Counter {
            get { return _Counter ?? (_Counter = base.CreateObjectSet<Counter>("Counter")); }
        }
        private ObjectSet<Counter> _Counter;

        public ObjectSet<CounterType> CounterType {
            get { return _CounterType ?? (_CounterType = base.CreateObjectSet<CounterType>("CounterType")); }
        }
        private ObjectSet<CounterType> _CounterType;

        public ObjectSet<DayCounter> DayCounter {
            get { return _DayCounter ?? (_DayCounter = base.CreateObjectSet<DayCounter>("DayCounter")); }
        }
        private ObjectSet<DayCounter> _DayCounter;

        public ObjectSet<Department> Department {
            get { return _Department ?? (_Department = base.CreateObjectSet<Department>("Department")); }
        }
        private ObjectSet<Department> _Department;

        public ObjectSet<Document> Document {
            get { return _Document ?? (_Document = base.CreateObjectSet<Document>("Document")); }
        }
        private ObjectSet<Document> _Document;

        public ObjectSet<Document_TableLink> Document_TableLink {
            get { return _Document_TableLink ?? (_Document_TableLink = base.CreateObjectSet<Document_TableLink>("Document_TableLink")); }
        }
        private ObjectSet<Document_TableLink> _Document_TableLink;

        public ObjectSet<DocumentType> DocumentType {
            get { return _DocumentType ?? (_DocumentType = base.CreateObjectSet<DocumentType>("DocumentType")); }
        }
        private ObjectSet<DocumentType> _DocumentType;

        public ObjectSet<Equipment> Equipment {
            get { return _Equipment ?? (_Equipment = base.CreateObjectSet<Equipment>("Equipment")); }
        }
        private ObjectSet<Equipment> _Equipment;

        public ObjectSet<Equipment_MaintenanceProcedure> Equipment_MaintenanceProcedure {
            get { return _Equipment_MaintenanceProcedure ?? (_Equipment_MaintenanceProcedure = base.CreateObjectSet<Equipment_MaintenanceProcedure>("Equipment_MaintenanceProcedure")); }
        }
        private ObjectSet<Equipment_MaintenanceProcedure> _Equipment_MaintenanceProcedure;

        public ObjectSet<EquipmentGroup> EquipmentGroup {
            get { return _EquipmentGroup ?? (_EquipmentGroup = base.CreateObjectSet<EquipmentGroup>("EquipmentGroup")); }
        }
        private ObjectSet<EquipmentGroup> _EquipmentGroup;

        public ObjectSet<EquipmentType> EquipmentType {
            get { return _EquipmentType ?? (_EquipmentType = base.CreateObjectSet<EquipmentType>("EquipmentType")); }
        }
        private ObjectSet<EquipmentType> _EquipmentType;

        public ObjectSet<InterventionRequest> InterventionRequest {
            get { return _InterventionRequest ?? (_InterventionRequest = base.CreateObjectSet<InterventionRequest>("InterventionRequest")); }
        }
        private ObjectSet<InterventionRequest> _InterventionRequest;

        public ObjectSet<MaintenanceCategory> MaintenanceCategory {
            get { return _MaintenanceCategory ?? (_MaintenanceCategory = base.CreateObjectSet<MaintenanceCategory>("MaintenanceCategory")); }
        }
        private ObjectSet<MaintenanceCategory> _MaintenanceCategory;

        public ObjectSet<MaintenanceMap> MaintenanceMap {
            get { return _MaintenanceMap ?? (_MaintenanceMap = base.CreateObjectSet<MaintenanceMap>("MaintenanceMap")); }
        }
        private ObjectSet<MaintenanceMap> _MaintenanceMap;

        public ObjectSet<MaintenanceMapGeneration> MaintenanceMapGeneration {
            get { return _MaintenanceMapGeneration ?? (_MaintenanceMapGeneration = base.CreateObjectSet<MaintenanceMapGeneration>("MaintenanceMapGeneration")); }
        }
        private ObjectSet<MaintenanceMapGeneration> _MaintenanceMapGeneration;

        public ObjectSet<MaintenanceOperation> MaintenanceOperation {
            get { return _MaintenanceOperation ?? (_MaintenanceOperation = base.CreateObjectSet<MaintenanceOperation>("MaintenanceOperation")); }
        }
        private ObjectSet<MaintenanceOperation> _MaintenanceOperation;

        public ObjectSet<MaintenanceOperation_MaintenanceProcedure> MaintenanceOperation_MaintenanceProcedure {
            get { return _MaintenanceOperation_MaintenanceProcedure ?? (_MaintenanceOperation_MaintenanceProcedure = base.CreateObjectSet<MaintenanceOperation_MaintenanceProcedure>("MaintenanceOperation_MaintenanceProcedure")); }
        }
        private ObjectSet<MaintenanceOperation_MaintenanceProcedure> _MaintenanceOperation_MaintenanceProcedure;

        public ObjectSet<MaintenanceProcedure> MaintenanceProcedure {
            get { return _MaintenanceProcedure ?? (_MaintenanceProcedure = base.CreateObjectSet<MaintenanceProcedure>("MaintenanceProcedure")); }
        }
        private ObjectSet<MaintenanceProcedure> _MaintenanceProcedure;

        public ObjectSet<Note_Destinataire> Note_Destinataire {
            get { return _Note_Destinataire ?? (_Note_Destinataire = base.CreateObjectSet<Note_Destinataire>("Note_Destinataire")); }
        }
        private ObjectSet<Note_Destinataire> _Note_Destinataire;

        public ObjectSet<Phone> Phone {
            get { return _Phone ?? (_Phone = base.CreateObjectSet<Phone>("Phone")); }
        }
        private ObjectSet<Phone> _Phone;

        public ObjectSet<Supplier> Supplier {
            get { return _Supplier ?? (_Supplier = base.CreateObjectSet<Supplier>("Supplier")); }
        }
        private ObjectSet<Supplier> _Supplier;

        public ObjectSet<Supplier_Address> Supplier_Address {
            get { return _Supplier_Address ?? (_Supplier_Address = base.CreateObjectSet<Supplier_Address>("Supplier_Address")); }
        }
        private ObjectSet<Supplier_Address> _Supplier_Address;

        public ObjectSet<Supplier_Consumable> Supplier_Consumable {
            get { return _Supplier_Consumable ?? (_Supplier_Consumable = base.CreateObjectSet<Supplier_Consumable>("Supplier_Consumable")); }
        }
        private ObjectSet<Supplier_Consumable> _Supplier_Consumable;

        public ObjectSet<Supplier_Contact> Supplier_Contact {
            get { return _Supplier_Contact ?? (_Supplier_Contact = base.CreateObjectSet<Supplier_Contact>("Supplier_Contact")); }
        }
        private ObjectSet<Supplier_Contact> _Supplier_Contact;

        /// <summary>
        /// Set names are passed exactly as written, including prefixes and underscores, because
        /// CreateObjectSet matches them against the entity set names in the container.
        /// </summary>
        public ObjectSet<T_Atelier> T_Atelier {
            get { return _T_Atelier ?? (_T_Atelier = base.CreateObjectSet<T_Atelier>("T_Atelier")); }
        }
        private ObjectSet<T_Atelier> _T_Atelier;

        public ObjectSet<T_Entreprise> T_Entreprise {
            get { return _T_Entreprise ?? (_T_Entreprise = base.CreateObjectSet<T_Entreprise>("T_Entreprise")); }
        }
        private ObjectSet<T_Entreprise> _T_Entreprise;

        public ObjectSet<T_GroupePerso> T_GroupePerso {
            get { return _T_GroupePerso ?? (_T_GroupePerso = base.CreateObjectSet<T_GroupePerso>("T_GroupePerso")); }
        }
        private ObjectSet<T_GroupePerso> _T_GroupePerso;

        public ObjectSet<T_Machine> T_Machine {
            get { return _T_Machine ?? (_T_Machine = base.CreateObjectSet<T_Machine>("T_Machine")); }
        }
        private ObjectSet<T_Machine> _T_Machine;

        public ObjectSet<T_Note> T_Note {
            get { return _T_Note ?? (_T_Note = base.CreateObjectSet<T_Note>("T_Note")); }
        }
        private ObjectSet<T_Note> _T_Note;

        public ObjectSet<T_Serveur> T_Serveur {
            get { return _T_Serveur ?? (_T_Serveur = base.CreateObjectSet<T_Serveur>("T_Serveur")); }
        }
        private ObjectSet<T_Serveur> _T_Serveur;

        public ObjectSet<T_Type> T_Type {
            get { return _T_Type ?? (_T_Type = base.CreateObjectSet<T_Type>("T_Type")); }
        }
        private ObjectSet<T_Type> _T_Type;

        public ObjectSet<T_User> T_User {
            get { return _T_User ?? (_T_User = base.CreateObjectSet<T_User>("T_User")); }
        }
        private ObjectSet<T_User> _T_User;

        public ObjectSet<T_User_T_UserGroup> T_User_T_UserGroup {
            get { return _T_User_T_UserGroup ?? (_T_User_T_UserGroup = base.CreateObjectSet<T_User_T_UserGroup>("T_User_T_UserGroup")); }
        }
        private ObjectSet<T_User_T_UserGroup> _T_User_T_UserGroup;

        public ObjectSet<T_UserGroup> T_UserGroup {
            get { return _T_UserGroup ?? (_T_UserGroup = base.CreateObjectSet<T_UserGroup>("T_UserGroup")); }
        }
        private ObjectSet<T_UserGroup> _T_UserGroup;

        public ObjectSet<T_UserGroupFeature> T_UserGroupFeature {
            get { return _T_UserGroupFeature ?? (_T_UserGroupFeature = base.CreateObjectSet<T_UserGroupFeature>("T_UserGroupFeature")); }
        }
        private ObjectSet<T_UserGroupFeature> _T_UserGroupFeature;

        public ObjectSet<T_UserGroupFeatureRight> T_UserGroupFeatureRight {
            get { return _T_UserGroupFeatureRight ?? (_T_UserGroupFeatureRight = base.CreateObjectSet<T_UserGroupFeatureRight>("T_UserGroupFeatureRight")); }
        }
        private ObjectSet<T_UserGroupFeatureRight> _T_UserGroupFeatureRight;

        public ObjectSet<TMSSettings> TMSSettings {
            get { return _TMSSettings ?? (_TMSSettings = base.CreateObjectSet<TMSSettings>("TMSSettings")); }
        }
        private ObjectSet<TMSSettings> _TMSSettings;

        public ObjectSet<TMSSettings_History> TMSSettings_History {
            get { return _TMSSettings_History ?? (_TMSSettings_History = base.CreateObjectSet<TMSSettings_History>("TMSSettings_History")); }
        }
        private ObjectSet<TMSSettings_History> _TMSSettings_History;

        public ObjectSet<Tool> Tool {
            get { return _Tool ?? (_Tool = base.CreateObjectSet<Tool>("Tool")); }
        }
        private ObjectSet<Tool> _Tool;

        public ObjectSet<Tool_MaintenanceOperation> Tool_MaintenanceOperation {
            get { return _Tool_MaintenanceOperation ?? (_Tool_MaintenanceOperation = base.CreateObjectSet<Tool_MaintenanceOperation>("Tool_MaintenanceOperation")); }
        }
        private ObjectSet<Tool_MaintenanceOperation> _Tool_MaintenanceOperation;

        public ObjectSet<TreeNodeItem> TreeNodeItem {
            get { return _TreeNodeItem ?? (_TreeNodeItem = base.CreateObjectSet<TreeNodeItem>("TreeNodeItem")); }
        }
        private ObjectSet<TreeNodeItem> _TreeNodeItem;

        public ObjectSet<TreeNodeType> TreeNodeType {
            get { return _TreeNodeType ?? (_TreeNodeType = base.CreateObjectSet<TreeNodeType>("TreeNodeType")); }
        }
        private ObjectSet<TreeNodeType> _TreeNodeType;

        public ObjectSet<User> User {
            get { return _User ?? (_User = base.CreateObjectSet<User>("User")); }
        }
        private ObjectSet<User> _User;

        public ObjectSet<User_UserRole> User_UserRole {
            get { return _User_UserRole ?? (_User_UserRole = base.CreateObjectSet<User_UserRole>("User_UserRole")); }
        }
        private ObjectSet<User_UserRole> _User_UserRole;

        public ObjectSet<UserRole> UserRole {
            get { return _UserRole ?? (_UserRole = base.CreateObjectSet<UserRole>("UserRole")); }
        }
        private ObjectSet<UserRole> _UserRole;

        public ObjectSet<WO_Summary> WO_Summary {
            get { return _WO_Summary ?? (_WO_Summary = base.CreateObjectSet<WO_Summary>("WO_Summary")); }
        }
        private ObjectSet<WO_Summary> _WO_Summary;

        public ObjectSet<WorkOrder> WorkOrder {
            get { return _WorkOrder ?? (_WorkOrder = base.CreateObjectSet<WorkOrder>("WorkOrder")); }
        }
        private ObjectSet<WorkOrder> _WorkOrder;

        public ObjectSet<WorkTask> WorkTask {
            get { return _WorkTask ?? (_WorkTask = base.CreateObjectSet<WorkTask>("WorkTask")); }
        }
        /// <summary>
        /// Like the other backing fields, this one belongs to the instance, so two contexts never
        /// share an ObjectSet or the entities it tracks.
        /// </summary>
        private ObjectSet<WorkTask> _WorkTask;
    }
}
