/*
 * Groups consumables under an ID and name; its collection starts empty and holds the items whose
 * ConsumableCategoryID matches.
 */
namespace LorroTro
{
    using System.Collections.Generic;
    
    public class ConsumableCategory
    {
        public ConsumableCategory()
        {
            this.Consumable = new HashSet<Consumable>();
        }
    
        public int ConsumableCategoryID { get; set; }
        public string ConsumableCategoryName { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<Consumable> Consumable { get; set; }

        /// <summary>
        /// Displays as the category name.
        /// </summary>
        public override string ToString()
        {
            return ConsumableCategoryName;
        }
    }
}
