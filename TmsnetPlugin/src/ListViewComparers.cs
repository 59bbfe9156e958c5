/*
 * Sorts and groups ObjectListView rows holding TMSSettings_History or TMSSettings models. The row
 * comparers implement both IComparer forms, so they can serve as ListViewItemSorter or as a
 * grouping ItemComparer, and each returns 0 for SortOrder.None. DefaultColumnComparer and
 * MachineNameComparer compare column values with nulls first, reverse for descending, then break
 * ties on ascending ToolNr. ToolFailureComparer and ToolNrComparer compare model fields through
 * ObjectListViewComparer, which reverses after any tie-break. The two group comparers order
 * OLVGroup keys for machine names and tool numbers.
 */
using System;
using System.Windows.Forms;
using BrightIdeasSoftware;
using brideRia;

namespace TmsnetPlugin
{
	/*
	 * Cette classe n'est pas généré, c'est une plasse abstrait qui fonctionne pour
	 * les deux types : TMSSettings_History et TMSSettings
	 * 
	 */
	abstract class ObjectListViewComparer : System.Collections.IComparer, System.Collections.Generic.IComparer<OLVListItem>
	{
		protected readonly OLVColumn column;
		protected readonly SortOrder sortOrder;

		public ObjectListViewComparer(OLVColumn column, SortOrder sortOrder)
		{
			this.column = column;
			this.sortOrder = sortOrder;
		}

		public int Compare(object x, object y)
		{
			return Compare((OLVListItem)x, (OLVListItem)y);
		}

		/// <summary>
		/// Chooses the overload from x's runtime type and casts y to the same type, so both rows
		/// must hold the same model type. Negation for descending is applied to the whole result,
		/// including any tie-break made inside ToCompare.
		/// </summary>
		public int Compare(OLVListItem x, OLVListItem y)
		{
			int compareResult = 0;

			if (this.sortOrder == SortOrder.None)
			{
				compareResult = 0;
			}
			else
			{
				object xRowObj = x.RowObject;
				object yRowObj = y.RowObject;
				if (xRowObj is TMSSettings_History)
				{
					compareResult = ToCompare((TMSSettings_History)xRowObj, (TMSSettings_History)yRowObj);
				}
				else
				{
					// c'est une TMSSettings
					compareResult = ToCompare((TMSSettings)xRowObj, (TMSSettings)yRowObj);
				}

				/*
				 * Inverser le sens du tri
				 */
				if (this.sortOrder == SortOrder.Descending)
				{
					compareResult = -compareResult;
				}
			}

			return compareResult;
		}

		protected abstract int ToCompare(TMSSettings_History x, TMSSettings_History y);

		protected abstract int ToCompare(TMSSettings x, TMSSettings y);
	}

	sealed class ToolNrComparer : ObjectListViewComparer
	{
		public ToolNrComparer(OLVColumn column, SortOrder sortOrder) : base(column, sortOrder) { }

		protected override int ToCompare(TMSSettings_History x, TMSSettings_History y)
		{
			string toolNrX = x.ToolNr;
			string toolNrY = y.ToolNr;
			return this.ToCompare(toolNrX, toolNrY);
		}

		protected override int ToCompare(TMSSettings x, TMSSettings y)
		{
			string toolNrX = x.ToolNr;
			string toolNrY = y.ToolNr;
			return this.ToCompare(toolNrX, toolNrY);
		}

		/// <summary>
		/// Ordinal comparison of the raw strings, so "010" sorts before "9"; numeric order holds
		/// only for zero-padded values of equal width.
		/// </summary>
		public int ToCompare(string toolNr1, string toolNr2)
		{
			return string.CompareOrdinal(toolNr1, toolNr2);
		}
	}

	sealed class ToolFailureComparer : ObjectListViewComparer
	{
		/*
		 * Si cet attribut est à null, cela veut dire que le tri se fait uniquement sur la colonne ToolFailure
		 * s'il est non null, alors un tri secondaire sur le ToolNr se fait systématiquement
		 */
		private readonly ToolNrComparer toolNrComparer = null;

		public ToolFailureComparer(OLVColumn column, SortOrder sortOrder) : base(column, sortOrder) { }

		/// <summary>
		/// With a ToolNr column, ties on failure code fall back to ascending ToolNr. Because this
		/// runs inside ToCompare, that tie order is also reversed when the sort is descending.
		/// </summary>
		public ToolFailureComparer(OLVColumn column, SortOrder sortOrder, OLVColumn toolNrColumn) : base(column, sortOrder)
		{
			if (toolNrColumn == null)
			{
				toolNrComparer = null;
			}
			else
			{
				toolNrComparer = new ToolNrComparer(toolNrColumn, SortOrder.Ascending);
			}
		}

		protected override int ToCompare(TMSSettings_History x, TMSSettings_History y)
		{
			int toolFailureX = x.ToolFailure;
			int toolFailureY = y.ToolFailure;

			int result = ToCompare(toolFailureX, toolFailureY);
			if (result == 0)
			{
				/*
				 * Si result == 0, est-ce que le tri est susceptible d'être différent sur la colonne ToolNr ?
				 * Si oui, je fais le tri sur cette colonne
				 * Si non, je reste sur l'évaluation neutre de tri
				 */
				if (toolNrComparer != null)
				{
					result = toolNrComparer.ToCompare(x.ToolNr, y.ToolNr);
				}
			}

			return result;
		}

		protected override int ToCompare(TMSSettings x, TMSSettings y)
		{
			//TMSSettings n'a pas de colonne ToolFailure, on retourne neutre de jointure
			return 0;
		}

		/// <summary>
		/// Code 0 becomes 1000, and codes of 1000 or more come before smaller ones. For example,
		/// (1002, 5) gives -1, (0, 1001) gives 1000 - 1001 = -1, and (3, 7) gives -4.
		/// </summary>
		private int ToCompare(int toolFailure1, int toolFailure2)
		{
			int result;

			/*
			 * Un code 0 est traité comme 1000 ; les codes à partir de 1000 (erreurs TmsNet)
			 * sont placés avant les autres
			 */
			if (toolFailure1 == 0)
			{
				toolFailure1 = 1000;
			}
			bool tf1TmsNetError = toolFailure1 >= 1000;
			if(toolFailure2 == 0)
			{
				toolFailure2 = 1000;
			}
			bool tf2TmsNetError = toolFailure2 >= 1000;

			/*
			 * Les deux sont de type ERREUR TMS NET
			 * Comparaison de codes d'erreur TMSNET
			 */
			if (tf1TmsNetError && tf2TmsNetError)
			{
				result = toolFailure1 - toolFailure2;
			}
			else if (!tf1TmsNetError && !tf2TmsNetError)
			{
				result = toolFailure1 - toolFailure2;
			}
			else if (tf1TmsNetError)
			{
				result = -1;
			}
			else // !tf1TmsNetError && tf2TmsNetError
			{
				result = 1;
			}

			return result;
		}
	}

	sealed class DefaultColumnComparer : System.Collections.IComparer, System.Collections.Generic.IComparer<OLVListItem>
	{
		private readonly OLVColumn column;
		private readonly SortOrder sortOrder;
		private readonly ToolNrComparer toolNrComparer;

		public DefaultColumnComparer(OLVColumn column, SortOrder sortOrder, OLVColumn toolNrColumn)
		{
			this.column = column;
			this.sortOrder = sortOrder;
			if (toolNrColumn == null)
			{
				toolNrComparer = null;
			}
			else
			{
				toolNrComparer = new ToolNrComparer(toolNrColumn, SortOrder.Ascending);
			}
		}

		public int Compare(object x, object y)
		{
			return this.Compare((OLVListItem)x, (OLVListItem)y);
		}

		public int Compare(OLVListItem x, OLVListItem y)
		{
			if (this.sortOrder == SortOrder.None)
			{
				return 0;
			}

			int result;
			// GetValue goes through the column's aspect getter, so computed columns such as
			// DataTool01 compare the text that is displayed.
			object vx = this.column.GetValue(x.RowObject);
			object vy = this.column.GetValue(y.RowObject);

			// Handle nulls. Null values come first
			bool xIsNull = vx == null || vx == System.DBNull.Value;
			bool yIsNull = vy == null || vy == System.DBNull.Value;
			if (xIsNull || yIsNull)
			{
				if (xIsNull && yIsNull)
				{
					result = 0;
				}
				else
				{
					// Nulls come first only when ascending; the reversal below moves them last
					// when descending.
					result = (xIsNull ? -1 : 1);
				}
			}
			else
			{
				result = this.CompareValues(vx, vy);
			}

			// Handle reverse sorting
			result = (sortOrder == SortOrder.Ascending ? result : -result);

			// Handle secondary sorting
			if (result == 0 && toolNrComparer != null)
			{
				result = toolNrComparer.Compare(x, y);
			}

			return result;
		}

		/// <summary>
		/// Two DateTime values are compared by date and then by hour, minute and second, so rows
		/// differing only in milliseconds fall through to the ToolNr tie-break. Other values use
		/// x's IComparable, and a value that is not comparable gives 0.
		/// </summary>
		public int CompareValues(Object x, Object y)
		{
			int result = 0;
			var xAsNullableDateTime = x as DateTime?;
			var yAsNullableDateTime = y as DateTime?;
			if (xAsNullableDateTime != null && yAsNullableDateTime != null)
			{
				result = this.CompareDateTime(xAsNullableDateTime.Value, yAsNullableDateTime.Value);
			}
			else
			{
				var comparable = x as IComparable;
				if (comparable != null)
				{
					result = comparable.CompareTo(y);
				}
			}
			return result;
		}

		private int CompareDateTime(DateTime x, DateTime y)
		{
			int result = x.Date.CompareTo(y.Date);
			if (result == 0)
			{
				TimeSpan xTime = new TimeSpan(x.Hour, x.Minute, x.Second);
				TimeSpan yTime = new TimeSpan(y.Hour, y.Minute, y.Second);
				result = xTime.CompareTo(yTime);
			}
			return result;
		}
	}

	sealed class MachineNameComparer : System.Collections.IComparer, System.Collections.Generic.IComparer<OLVListItem>
	{
		private readonly OLVColumn column;
		private readonly SortOrder sortOrder;
		private readonly bool numericSort;
		private readonly ToolNrComparer toolNrComparer;

		public MachineNameComparer(OLVColumn column, SortOrder sortOrder, bool numericSort, OLVColumn toolNrColumn)
		{
			this.column = column;
			this.sortOrder = sortOrder;
			this.numericSort = numericSort;
			if (toolNrColumn == null)
			{
				toolNrComparer = null;
			}
			else
			{
				toolNrComparer = new ToolNrComparer(toolNrColumn, SortOrder.Ascending);
			}
		}

		public int Compare(object x, object y)
		{
			return this.Compare((OLVListItem)x, (OLVListItem)y);
		}

		public int Compare(OLVListItem x, OLVListItem y)
		{
			if (this.sortOrder == SortOrder.None)
			{
				return 0;
			}

			int result;
			object vx = this.column.GetValue(x.RowObject);
			object vy = this.column.GetValue(y.RowObject);

			// Handle nulls. Null values come first
			bool xIsNull = vx == null || vx == System.DBNull.Value;
			bool yIsNull = vy == null || vy == System.DBNull.Value;
			if (xIsNull || yIsNull)
			{
				if (xIsNull && yIsNull)
				{
					result = 0;
				}
				else
				{
					result = (xIsNull ? -1 : 1);
				}
			}
			else
			{
				result = this.CompareValues(vx, vy);
			}

			// Handle reverse sorting
			result = (sortOrder == SortOrder.Ascending ? result : -result);

			// Handle secondary sorting
			if (result == 0 && toolNrComparer != null)
			{
				result = toolNrComparer.Compare(x, y);
			}

			return result;
		}

		/// <summary>
		/// With numericSort, "2" against "10" gives 2 - 10 = -8, so "2" comes first. When either
		/// side does not parse, both are compared as case-insensitive text, where "10" precedes
		/// "2".
		/// </summary>
		private int CompareValues(object x, object y)
		{
			string strX = x as string;
			string strY = y as string;
			int result;
			if (this.numericSort)
			{
				int nx;
				int ny;
				if (Int32.TryParse(strX, out nx) &&
					Int32.TryParse(strY, out ny))
				{
					result = nx - ny;
				}
				else
				{
					result = string.Compare(strX, strY, StringComparison.OrdinalIgnoreCase);
				}
			}
			else
			{
				result = string.Compare(strX, strY, StringComparison.OrdinalIgnoreCase);
			}

			return result;
		}
	}

	/// <summary>
	/// Applies the same numeric-or-text rule as MachineNameComparer to group keys, with nulls first
	/// before any reversal and no ToolNr tie-break.
	/// </summary>
	internal sealed class SortByGroupMachineName : System.Collections.Generic.IComparer<OLVGroup>
	{
		private readonly SortOrder sortOrder;
		private readonly bool numericMachineName;

		public SortByGroupMachineName(SortOrder sortOrder, bool numericMachineName)
		{
			this.sortOrder = sortOrder;
			this.numericMachineName = numericMachineName;
		}
		#region IComparer<OLVGroup> Members

		public int Compare(OLVGroup x, OLVGroup y)
		{
			object vx = x.Key;
			object vy = y.Key;

			// Handle nulls. Null values come first
			bool xIsNull = vx == null;
			bool yIsNull = vy == null;
			int result;
			if (xIsNull || yIsNull)
			{
				if (xIsNull && yIsNull)
				{
					result = 0;
				}
				else
				{
					result = (xIsNull ? -1 : 1);
				}
			}
			else
			{
				string strX = vx as string;
				string strY = vy as string;

				int nx;
				int ny;
				if (numericMachineName &&
					Int32.TryParse(strX, out nx) &&
					Int32.TryParse(strY, out ny))
				{
					result = nx - ny;
				}
				else
				{
					result = string.Compare(strX, strY, StringComparison.OrdinalIgnoreCase);
				}
			}

			// Handle reverse sorting
			result = (sortOrder == SortOrder.Ascending ? result : -result);

			return result;
		}

		#endregion
	}

	internal sealed class SortByGroupToolNr : System.Collections.Generic.IComparer<OLVGroup>
	{
		private readonly SortOrder sortOrder;

		public SortByGroupToolNr(SortOrder sortOrder)
		{
			this.sortOrder = sortOrder;
		}

		/// <summary>
		/// Drops the first character of each key and parses the rest, which fits keys of the form
		/// "T" plus a number: "T7" gives 7 and "T12" gives 12, so T7 comes first. Keys shorter than
		/// two characters, or whose remainder does not parse, count as 0.
		/// </summary>
		public int Compare(OLVGroup x, OLVGroup y)
		{
			object vx = x.Key;
			object vy = y.Key;

			// Handle nulls. Null values come first
			bool xIsNull = vx == null;
			bool yIsNull = vy == null;
			int result;
			if (xIsNull || yIsNull)
			{
				if (xIsNull && yIsNull)
				{
					result = 0;
				}
				else
				{
					result = (xIsNull ? -1 : 1);
				}
			}
			else
			{
				string strX = vx as string;
				string strY = vy as string;

				int numberX = 0;
				int numberY = 0;

				if (strX.Length >= 2)
				{
					Int32.TryParse(strX.Substring(1), out numberX);
				}

				if (strY.Length >= 2)
				{
					Int32.TryParse(strY.Substring(1), out numberY);
				}

				result = numberX - numberY;
			}

			// Handle reverse sorting
			result = (sortOrder == SortOrder.Ascending ? result : -result);

			return result;
		}
	}
}
