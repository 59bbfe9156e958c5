using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace AlraLio
{
    /// <summary>
    /// Liste liable (DataGridView) construite à partir d'une énumération.
    /// </summary>
    internal class AdvancedList<T> : BindingList<T>
    {
        public AdvancedList(IEnumerable<T> items) : base(items.ToList())
        {
        }
    }
}
