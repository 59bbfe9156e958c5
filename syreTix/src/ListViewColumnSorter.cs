using System;
using System.Collections;
using System.Windows.Forms;

namespace syreTix
{
	/// <summary>
	/// This class is an implementation of the 'IComparer' interface.
	/// </summary>
	public class ListViewColumnSorter : IComparer
	{
		//Specifies the column to be sorted
		private int fColumnToSort;
		//Specifies the order in which to sort (i.e. 'Ascending').
		private SortOrder fOrderOfSort;
		//Case insensitive comparer object
		private CaseInsensitiveComparer ObjectCompare;
		//public objects
		public int ColumnToSort { get { return fColumnToSort; } set { fColumnToSort = value; } }
		public SortOrder OrderOfSort { get { return fOrderOfSort; } set { fOrderOfSort = value; } }
		//Specifies the type on sorting
		private SortType fTypeOfSort;
		public SortType TypeOfSort { get { return fTypeOfSort; } set { fTypeOfSort = value; } }

		/// <summary>
		/// Class constructor.  Initializes various elements
		/// </summary>
		public ListViewColumnSorter()
		{
			// Initialize the column to '0'
			fColumnToSort = 0;
			// Initialize the sort order to 'none'
			fOrderOfSort = SortOrder.None;
			// Initialize the CaseInsensitiveComparer object
			ObjectCompare = new CaseInsensitiveComparer();
		}

		/// <summary>
		/// This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
		/// </summary>
		/// <param name="x">First object to be compared</param>
		/// <param name="y">Second object to be compared</param>
		/// <returns>The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'</returns>
		public int Compare(object x, object y)
		{
			int compareResult = 0;

			// Make sure column to sort is not superior to columns number
			if (fColumnToSort < ((ListViewItem)x).SubItems.Count && fColumnToSort < ((ListViewItem)y).SubItems.Count)
			{
				// Get the text in the columns to be sorted
				string txt1 = ((ListViewItem)x).SubItems[fColumnToSort].Text;
				string txt2 = ((ListViewItem)y).SubItems[fColumnToSort].Text;
				float n1, n2;
				switch (fTypeOfSort)
				{
					case SortType.Text:
						// Compare the two items
						compareResult = ObjectCompare.Compare(txt1, txt2);
						break;
					case SortType.Size:
						// Size texts lose trailing k/o letters before parsing; unreadable numbers
						// count as 0. Example: "1.5 ko" vs "2 ko" gives (1500 - 2000) = -500.
						txt1 = txt1.TrimEnd('k', 'o','K','O').Trim();
						txt2 = txt2.TrimEnd('k', 'o','K','O').Trim();
						float.TryParse(txt1, out n1);
						float.TryParse(txt2, out n2);
						// Differences under 0.001 truncate to 0 and count as equal.
						compareResult = (int)((n1*1000) - (n2*1000));
						break;
					case SortType.Date:
						DateTime d1, d2;
						DateTime.TryParse(txt1, out d1);
						DateTime.TryParse(txt2, out d2);
						// Unparsable dates become DateTime.MinValue.
						compareResult = DateTime.Compare(d1, d2);
						break;
				}
			}
			// Calculate correct return value based on object comparison
			if (fOrderOfSort == SortOrder.Ascending)
			{
				// Ascending sort is selected, return normal result of compare operation
				return compareResult;
			}
			else if (fOrderOfSort == SortOrder.Descending)
			{
				// Descending sort is selected, return negative result of compare operation
				return (-compareResult);
			}
			else
			{
				// Return '0' to indicate they are equal
				return 0;
			}
		}
	}
}
