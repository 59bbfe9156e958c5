/*
 * Describes a store by name, description, optional tree location and comment, and holds its
 * lockers and its TreeNodeItem.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    
    public class Store
    {
        public Store()
        {
            // The set starts empty, so lockers can be added straight away.
            this.Locker = new HashSet<Locker>();
        }
    
        public int StoreID { get; set; }
        public string StoreName { get; set; }
        public string Description { get; set; }
        public Nullable<int> TreeLocationID { get; set; }
        public string Comment { get; set; }

        public override string ToString()
        {
            // Gives null when StoreName is unset.
            return this.StoreName;
        }
    
        public virtual ICollection<Locker> Locker { get; set; }
        public virtual TreeNodeItem TreeNodeItem { get; set; }
    }
}
