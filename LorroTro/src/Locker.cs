/*
 * Holds one locker's name, optional layer, depth and width, the StoreID tying it to its Store, and
 * its Locker_Consumable entries.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    
    public class Locker
    {
        public Locker()
        {
            // The set starts empty, so entries can be added without checking for null first.
            this.Locker_Consumable = new HashSet<Locker_Consumable>();
        }
    
        public int LockerID { get; set; }
        public string LockerName { get; set; }
        public Nullable<int> Layer { get; set; }
        public int Deep { get; set; }
        public int Width { get; set; }
        public int StoreID { get; set; }
    
        public virtual ICollection<Locker_Consumable> Locker_Consumable { get; set; }
        public virtual Store Store { get; set; }

        public override string ToString()
        {
            // Gives null when LockerName is unset.
            return this.LockerName;
        }
    }
}
