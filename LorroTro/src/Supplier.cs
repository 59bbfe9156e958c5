/*
 * Records a supplier's full and short names, email, home page and whether it is a machine
 * supplier, with its Supplier_Address and Supplier_Consumable entries.
 */
namespace LorroTro
{
    using System.Collections.Generic;
    
    public class Supplier
    {
        public Supplier()
        {
            // Both sets start empty, so callers can add entries to either without a null check.
            this.Supplier_Address = new HashSet<Supplier_Address>();
            this.Supplier_Consumable = new HashSet<Supplier_Consumable>();
        }
    
        public int SupplierID { get; set; }
        public string SupplierName { get; set; }
        public string SupplierShortName { get; set; }
        public bool IsMachineSupplier { get; set; }
        public string Email { get; set; }
        public string HomePage { get; set; }
    
        public virtual ICollection<Supplier_Address> Supplier_Address { get; set; }
        public virtual ICollection<Supplier_Consumable> Supplier_Consumable { get; set; }

        public override string ToString()
        {
            // Gives null when SupplierName is unset.
            return this.SupplierName;
        }
    }
}
