/*
 * Flat read model joining a consumable's stock levels with one supplier's reference, price and
 * ordering figures, plus two integer alert values.
 */
namespace LorroTro
{
    public class VConsumableOrder
    {
        public int ConsumableID { get; set; }
        public string ConsumableName { get; set; }
        public string Mark { get; set; }
        public string ConsumableType { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        public int? UnitInStock { get; set; }
        public int? UnitWarningLevel { get; set; }
        public int? UnitAlarmLevel { get; set; }
        public int ConsumableCategoryID { get; set; }
        public int? Quantity { get; set; }
        public string SupplierName { get; set; }
        public string Reference { get; set; }
        /// <summary>
        /// Price is text here, unlike the decimal UnitPrice on Supplier_Consumable, so numeric use
        /// needs parsing.
        /// </summary>
        public string Price { get; set; }
        public int? UnitInOrders { get; set; }
        /// <summary>
        /// The alert fields are non-null ints, while the stock and level fields beside them are
        /// nullable.
        /// </summary>
        public int AlertWarning { get; set; }
        public int AlertAlarm { get; set; }
    }
}
