/*
 * Links one consumable to one maintenance operation with a quantity; only the consumable side has
 * a reference.
 */
namespace LorroTro
{
    public class Consumable_MaintenanceOperation
    {
        public int Con_MaiOpe_ID { get; set; }
        public int ConsumableID { get; set; }
        public int MaintenanceOperationID { get; set; }
        public int Quantity { get; set; }
    
        public virtual Consumable Consumable { get; set; }
    }
}
