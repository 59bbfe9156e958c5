/*
 * Entity Framework context for a database-first model. The constructor reads the connection string
 * named DRADENOR_Entities from the application configuration, and each DbSet exposes one entity
 * set of that model for queries and changes, such as the TreeNodeItem set used to build node
 * trees.
 */
namespace LorroTro
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;

    public class DRADENOR_Entities : DbContext
    {
        /// <summary>
        /// A connection string named DRADENOR_Entities must exist in the application configuration.
        /// </summary>
        public DRADENOR_Entities()
            : base("name=DRADENOR_Entities")
        {
        }
    
        /// <summary>
        /// Throwing UnintentionalCodeFirstException stops Entity Framework from building the model
        /// by Code First conventions. The context therefore works only with a connection string
        /// that supplies an existing model mapping.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
        }
    
        public virtual DbSet<Consumable> Consumable { get; set; }
        public virtual DbSet<Consumable_MaintenanceOperation> Consumable_MaintenanceOperation { get; set; }
        public virtual DbSet<Consumable_WorkTask> Consumable_WorkTask { get; set; }
        public virtual DbSet<ConsumableCategory> ConsumableCategory { get; set; }
        public virtual DbSet<Locker> Locker { get; set; }
        public virtual DbSet<Locker_Consumable> Locker_Consumable { get; set; }
        public virtual DbSet<Store> Store { get; set; }
        public virtual DbSet<Supplier> Supplier { get; set; }
        public virtual DbSet<Supplier_Address> Supplier_Address { get; set; }
        public virtual DbSet<Supplier_Consumable> Supplier_Consumable { get; set; }
        public virtual DbSet<TreeNodeItem> TreeNodeItem { get; set; }
        public virtual DbSet<TreeNodeType> TreeNodeType { get; set; }
        public virtual DbSet<Consumable_History> Consumable_History { get; set; }
        public virtual DbSet<VConsumableQuantityReferencePrice> VConsumableQuantityReferencePrice { get; set; }
        public virtual DbSet<VConsumableOrder> VConsumableOrder { get; set; }
    }
}
