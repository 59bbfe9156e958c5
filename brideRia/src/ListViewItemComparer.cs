/*
 * Comparers that order ListViewItems, usable both generically and through the non-generic
 * IComparer that a ListView sorter takes. The checkbox comparer puts checked items first, then
 * orders by Tag text with the third column's text spliced in at every slash. The text comparer
 * orders by one chosen column. A missing tag or subitem is read as an empty string.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace brideRia {
    public class ListViewItemCheckboxComparer : IComparer<ListViewItem>, IComparer {
        public int Compare(ListViewItem x, ListViewItem y) {
            // Negation puts checked items first: checked x against unchecked y gives
            // -(1.CompareTo(0)) = -1.
            var result = -(x.Checked ? 1 : 0).CompareTo(y.Checked ? 1 : 0);
            if (result == 0) {
                var strX = "";
                try {
                    strX = x.Tag.ToString();
                } catch {
                }
                var strY = "";
                try {
                    strY = y.Tag.ToString();
                } catch {
                }

                var findX = "";
                try {
                    findX = x.SubItems[2].Text;
                } catch {
                }
                var findY = "";
                try {
                    findY = y.SubItems[2].Text;
                } catch {
                }
                //replaces / with separators that makes sort more logical
                strX = strX.Replace("/", "/" + findX + "/");
                strY = strY.Replace("/", "/" + findY + "/");


                // string.CompareTo is culture-sensitive, using the current culture.
                result = strX.CompareTo(strY);
            }
            return result;

        }


        public int Compare(object x, object y) {

            return Compare(x as ListViewItem, y as ListViewItem);

        }

    }

    public class ListViewItemTextComparer : IComparer<ListViewItem>, IComparer
    {
        /// <summary>
        /// Column to compare; an item with no subitem at this index compares as an empty string.
        /// </summary>
        public int SubItemIndex = 0;

        public int Compare(ListViewItem x, ListViewItem y)
        {
            var strX = "";
            try
            {
                strX = x.SubItems[SubItemIndex].Text;
            }
            catch
            {
            }
            var strY = "";
            try
            {
                strY = y.SubItems[SubItemIndex].Text;
            }
            catch
            {
            }
            return strX.CompareTo(strY);

        }


        public int Compare(object x, object y)
        {

            return Compare(x as ListViewItem, y as ListViewItem);

        }

    }
}
