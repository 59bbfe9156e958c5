/*
 * Flat read model of a consumable with its stock levels, a quantity, a reference and a price, with
 * no supplier name or alert fields.
 */
namespace LorroTro
{
    public class VConsumableQuantityReferencePrice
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
        public string Reference { get; set; }
        /// <summary>
        /// Price is a string here, as in VConsumableOrder, so arithmetic on it needs parsing first.
        /// </summary>
        public string Price { get; set; }
    }
}
