/*
 * Entity linking a Locker and a Consumable by their IDs. It holds DeepPos, Width and Quantity
 * values, plus virtual navigation properties to both ends.
 */
namespace LorroTro
{
    public class Locker_Consumable
    {
        public int LockerConsumableID { get; set; }
        public int LockerID { get; set; }
        public int ConsumableID { get; set; }
        public int DeepPos { get; set; }
        public int Width { get; set; }
        public int Quantity { get; set; }
    
        public virtual Consumable Consumable { get; set; }
        public virtual Locker Locker { get; set; }
    }
}
