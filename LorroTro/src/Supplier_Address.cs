/*
 * Links one supplier to one address by ID; only the supplier side has a navigation property.
 */
namespace LorroTro
{
    public class Supplier_Address
    {
        public int Sup_Add_ID { get; set; }
        public int SupplierID { get; set; }
        public int AddressID { get; set; }

        public virtual Supplier Supplier { get; set; }
    }
}
