/*
 * Records one consumable's state and movement: its descriptive fields as plain values with no
 * object reference, the user and date, units moved, resulting stock, locations before and after,
 * and optional inventory point details.
 */
namespace LorroTro
{
    using System;
    
    public class Consumable_History
    {
        public int Consumable_HistoryID { get; set; }
        public int ConsumableID { get; set; }
        public string ConsumableName { get; set; }
        public string Mark { get; set; }
        public string Type { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        public System.DateTime Date { get; set; }
        public string UserName { get; set; }
        /// <summary>
        /// Movement unit and type may be null, but FinalUnitInStock is a plain int and always holds
        /// a value.
        /// </summary>
        public Nullable<int> MovementUnit { get; set; }
        public Nullable<int> MovementType { get; set; }
        public int FinalUnitInStock { get; set; }
        public string InitialLocation { get; set; }
        public string FinalLocation { get; set; }
        public string InventoryPointDescription { get; set; }
        public Nullable<System.DateTime> InventoryPointDate { get; set; }
        public string InventoryPointComment { get; set; }
    }
}
