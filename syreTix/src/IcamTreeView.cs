/*
 * A tree view that carries a DisplayType, which starts as None.
 */
using System.Windows.Forms;

namespace syreTix
{
    public class IcamTreeView : TreeView
    {
        
        public DisplayType ViewType { get; set; }

        public IcamTreeView()
        {
            this.ViewType = DisplayType.None;
        }
    }
}
