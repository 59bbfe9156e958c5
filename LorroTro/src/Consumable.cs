/*
 * Describes a stock item with its name, mark, type, stock count and warning and alarm levels. It
 * belongs to one category through ConsumableCategoryID and connects to maintenance operations,
 * work tasks, lockers and suppliers through link collections.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    
    public class Consumable
    {
        /// <summary>
        /// Each link collection starts as an empty HashSet, so a new item can be enumerated or
        /// given links without a null check; the category reference stays null.
        /// </summary>
        public Consumable()
        {
            this.Consumable_MaintenanceOperation = new HashSet<Consumable_MaintenanceOperation>();
            this.Consumable_WorkTask = new HashSet<Consumable_WorkTask>();
            this.Locker_Consumable = new HashSet<Locker_Consumable>();
            this.Supplier_Consumable = new HashSet<Supplier_Consumable>();
        }
    
        public int ConsumableID { get; set; }
        public string ConsumableName { get; set; }
        public string Mark { get; set; }
        public string ConsumableType { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        /// <summary>
        /// The stock count and both thresholds are nullable, so "not set" stays distinct from zero.
        /// </summary>
        public Nullable<int> UnitInStock { get; set; }
        public Nullable<int> UnitWarningLevel { get; set; }
        public Nullable<int> UnitAlarmLevel { get; set; }
        public int ConsumableCategoryID { get; set; }
    
        public virtual ConsumableCategory ConsumableCategory { get; set; }
        public virtual ICollection<Consumable_MaintenanceOperation> Consumable_MaintenanceOperation { get; set; }
        public virtual ICollection<Consumable_WorkTask> Consumable_WorkTask { get; set; }
        public virtual ICollection<Locker_Consumable> Locker_Consumable { get; set; }
        public virtual ICollection<Supplier_Consumable> Supplier_Consumable { get; set; }

        /// <summary>
        /// Lists and text displays show the item's name, which may be null.
        /// </summary>
        public override string ToString()
        {
            return ConsumableName;
        }
    }
}
