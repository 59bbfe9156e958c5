/*
 * Links one consumable to one work task with a quantity; only the consumable side has a reference.
 */
namespace LorroTro
{
    public class Consumable_WorkTask
    {
        public int Con_WTa_ID { get; set; }
        public int ConsumableID { get; set; }
        public int WorkTaskID { get; set; }
        public int Quantity { get; set; }
    
        public virtual Consumable Consumable { get; set; }
    }
}
