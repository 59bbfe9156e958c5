// Stand-in for BrightIdeasSoftware.ObjectListView (ObjectListView library, not served here):
// members 007 (LorroTro) calls: grouping the rows by a given column once (FormShowConsumableOrder), and
// VirtualMode, which its tree lists set (the stand-in always holds real items, so the flag is only kept).
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public partial class ObjectListView
    {
        /// <summary>Kept only: the rows are always built as real items, whatever the list asks.</summary>
        public new bool VirtualMode { get; set; }

        /// <summary>Groups the current rows by the given column, in the given order.</summary>
        public virtual void BuildGroups(OLVColumn column, SortOrder order)
        {
            OLVColumn keptColumn = this.AlwaysGroupByColumn;
            SortOrder keptOrder = this.AlwaysGroupBySortOrder;
            this.AlwaysGroupByColumn = column;
            this.AlwaysGroupBySortOrder = order;
            this.BuildList(true);
            this.AlwaysGroupByColumn = keptColumn;
            this.AlwaysGroupBySortOrder = keptOrder;
        }
    }
}
