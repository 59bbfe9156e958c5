/*
 * Joins a supplier to a consumable it sells, carrying the supplier's own reference and the pricing
 * terms for that pairing.
 */
namespace LorroTro
{
    public class Supplier_Consumable
    {
        public int Sup_Con_ID { get; set; }
        public int SupplierID { get; set; }
        public int ConsumableID { get; set; }
        public string ReferenceConsumable { get; set; }
        /// <summary>
        /// Price and the two quantities are nullable, so a pairing can exist without any of them
        /// set.
        /// </summary>
        public decimal? UnitPrice { get; set; }
        public int? UnitInOrders { get; set; }
        public int? QuantityPerUnit { get; set; }

        public virtual Consumable Consumable { get; set; }
        public virtual Supplier Supplier { get; set; }
    }
}
