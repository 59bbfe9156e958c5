/*
 * Reads a module's settings from an init-file object at construction and then uses them to build,
 * sort, group and relabel an ObjectListView. NAME, MINRIGHTLEVEL, COLUMNS and VISIBLECOLUMNS are
 * required: a missing value, or a MINRIGHTLEVEL that does not parse, is logged and rethrown as
 * ApplicationException. MACHINENAMENUMERICSORT is optional and falls back to the global plugin
 * setting. BuildListView creates one column per COLUMNS entry and lets SetColumnProperties attach
 * custom getters to known names. Its CustomSorter and BeforeCreatingGroups both pick comparers
 * from ListViewComparers by column name, so flat sorting and in-group item order follow the same
 * rules.
 */
using System;
using System.Collections.Generic;
using BrightIdeasSoftware;
using syreTix;
using brideRia;
using System.Windows.Forms;

namespace TmsnetPlugin
{
	public abstract class AbstractTmsModule : ITmsModule
	{
		protected readonly Init initFileModule;
		protected readonly Language language;
		private readonly string moduleName;
		private readonly int minRightLevel;
		/// <summary>
		/// Set once in the constructor and passed to both MachineNameComparer and
		/// SortByGroupMachineName, so rows and groups order machine names the same way.
		/// </summary>
		private readonly bool numericMachineNameSort;

		public abstract DialogResult Process(string name, object model);

		public abstract object GetRequest();

		/// <summary>
		/// Full ordered column list from COLUMNS; its order becomes each column's DisplayIndex.
		/// visibleColumns only decides which of these start visible, so names listed there but
		/// absent here create nothing.
		/// </summary>
		protected readonly List<string> columns = new List<string>();
		protected readonly List<string> visibleColumns = new List<string>();

		public AbstractTmsModule(Init initFileModule, Language language)
		{
			this.initFileModule = initFileModule;
			this.language = language;

			// Reused to hold each raw parameter string in turn.
			string tmp;
			try
			{
				initFileModule.GetParamValue("NAME", out moduleName);
			}
			catch (Exception exception)
			{
				string str = "TmsBaseModule paramètre NAME manquant";
				// The message is logged before throwing, and the caught exception is kept as the
				// inner exception of the ApplicationException.
				WriteLog(str, true);
				throw new ApplicationException(str, exception);
			}

			try
			{
				initFileModule.GetParamValue("MINRIGHTLEVEL", out tmp);
			}
			catch (Exception exception)
			{
				string str = "TmsBaseModule paramètre MINRIGHTLEVEL manquant";
				WriteLog(str, true);
				throw new ApplicationException(str, exception);
			}

			try
			{
				// For example, "3" gives 3, while "" or "abc" make Parse throw, which is rethrown
				// as ApplicationException.
				minRightLevel = Int32.Parse(tmp);
			}
			catch (Exception exception)
			{
				string str = "TmsBaseModule paramètre MINRIGHTLEVEL erroné";
				WriteLog(str, true);
				throw new ApplicationException(str, exception);
			}

			try
			{
				initFileModule.GetParamValue("COLUMNS", out tmp);
			}
			catch (Exception exception)
			{
				string str = "TmsRenvevikModule paramètre COLUMNS manquant";
				WriteLog(str, true);
				throw new ApplicationException(str, exception);
			}
			// ParseList splits on commas and trims each entry, so "ToolNr, MachineName" gives
			// ToolNr and MachineName; "A,,B" keeps an empty middle entry.
			columns.AddRange(ParseList(tmp, ','));

			try
			{
				initFileModule.GetParamValue("VISIBLECOLUMNS", out tmp);
			}
			catch (Exception exception)
			{
				string str = "TmsRenvevikModule paramètre VISIBLECOLUMNS manquant";
				WriteLog(str, true);
				throw new ApplicationException(str, exception);
			}
			visibleColumns.AddRange(ParseList(tmp, ','));

			// MachineNameNumericSort
			tmp = string.Empty;
			try
			{
				// Any value other than "True", compared case-insensitively, gives false. If the
				// lookup throws, or leaves tmp null so that Equals throws, the global default is
				// used instead.
				initFileModule.GetParamValue("MACHINENAMENUMERICSORT", out tmp);
				numericMachineNameSort = tmp.Equals("True", StringComparison.OrdinalIgnoreCase);
			}
			catch (Exception)
			{
				numericMachineNameSort = Globals.PluginParams.MachineNameNumericSort;
			}
		}

		public string Name
		{
			get { return moduleName; }
		}

		public int MinimumRightLevel
		{
			get { return minRightLevel; }
		}

		/// <summary>
		/// Returns the column when the name is handled here and null otherwise; BuildListView then
		/// binds the column by AspectName. An override can add cases and call the base for the
		/// rest.
		/// </summary>
		protected virtual OLVColumn SetColumnProperties(string columnName, OLVColumn column)
		{
			switch (columnName)
			{
				// Shows the failure-reason text instead of the raw code. Hideable false overrides
				// the true set by BuildListView, because this method runs after that assignment.
				case "ToolFailure":
					column.Width = 100;
					column.TextAlign = HorizontalAlignment.Center;
					column.AspectGetter = PriorityAspectGetter;
					column.Hideable = false;
					return column;

				case "ToolNr":
					column.Width = 100;
					column.TextAlign = HorizontalAlignment.Center;
					column.AspectGetter = ToolNrAspectGetter;
					return column;

				case "DataTool01":
					column.Width = 100;
					column.TextAlign = HorizontalAlignment.Center;
					column.AspectGetter = AtelierAspectGetter;
					return column;

				case "DataTool02":
					column.Width = 100;
					column.TextAlign = HorizontalAlignment.Center;
					column.AspectGetter = MachineTypeAspectGetter;
					return column;

				case "KitName":
					column.Width = 100;
					column.AspectGetter = KitNameAspectGetter;
					column.TextAlign = HorizontalAlignment.Center;
					return column;

				// Returning the column marks MachineName as handled, although its binding matches
				// the fallback that BuildListView would apply.
				case "MachineName":
					column.Width = 100;
					column.TextAlign = HorizontalAlignment.Center;
					column.AspectName = columnName;
					return column;
			}

			return null;
		}

		/// <summary>
		/// Clears both Columns and AllColumns first, so calling this again rebuilds the list rather
		/// than appending duplicate columns.
		/// </summary>
		public virtual void BuildListView(ObjectListView olv)
		{
			int displayIndex = 0;

			olv.UseCellFormatEvents = false;
			olv.AllColumns.Clear();
			olv.Columns.Clear();
			olv.RowHeight = -1;
			olv.CustomSorter = null;

			HashSet<string> visibleColumnsHashSet = new HashSet<string>(visibleColumns);
			foreach (string columnName in columns)
			{
				OLVColumn column = new OLVColumn();
				column.Name = columnName;
				column.Text = columnName;
				column.IsVisible = visibleColumnsHashSet.Contains(columnName);
				column.Hideable = true;
				// Each column is added to AllColumns as well as Columns; AllColumns is what the
				// sorter, group setup and Translate search by name.
				olv.Columns.Add(column);
				olv.AllColumns.Add(column);

				if (SetColumnProperties(columnName, column) == null)
				{
					column.AspectName = columnName;
				}

				// DisplayIndex follows the order of COLUMNS, not the order of visibleColumns.
				column.DisplayIndex = displayIndex++;
			}

			/*
			 * Colonnes non prises en charge par BrightIdeas
			 * ToolFailure
			 * DataTool01
			 * DataTool02
			 * KitName
			 * MachineName
			 * Chacune de cette colonne doit recevoir un tri spécifique
			 */
			olv.CustomSorter = delegate(BrightIdeasSoftware.OLVColumn column, SortOrder order)
			{
				// Looked up on every sort. It is null when COLUMNS has no ToolNr, and the
				// comparers then skip their ToolNr tie-break.
				OLVColumn toolNrColumn = olv.AllColumns.Find(c => c.Name == "ToolNr");
				if (column.Name == "ToolFailure")
				{
					olv.ListViewItemSorter = new ToolFailureComparer(column, order, toolNrColumn);
				}
				else if (column.Name == "ToolNr")
				{
					// Sorting by ToolNr itself gets no secondary key.
					olv.ListViewItemSorter = new ToolNrComparer(column, order);
				}
				else if (column.Name == "MachineName")
				{
					olv.ListViewItemSorter = new MachineNameComparer(column, order, numericMachineNameSort, toolNrColumn);
				}
				else
				{
					olv.ListViewItemSorter = new DefaultColumnComparer(column, order, toolNrColumn);
				}
			};
		}

		public virtual void FormatRow(ObjectListView olv, FormatRowEventArgs eventArgs)
		{
			// vide
		}

		public virtual void FormatCell(ObjectListView olv, FormatCellEventArgs eventArgs)
		{
			// vide
		}

		public virtual void BeforeCreatingGroups(ObjectListView olv, CreateGroupsEventArgs eventArgs)
		{
			// ToolNr and MachineName groups get custom group ordering; any other column sets
			// GroupComparer to null. ItemComparer is chosen with the same rules as the
			// CustomSorter, so rows inside a group sort as they would in the flat list.
			GroupingParameters parameters = eventArgs.Parameters;

			string groupingColumnName = parameters.GroupByColumn.Name;
			if ("ToolNr" == groupingColumnName)
			{
				parameters.GroupComparer = new SortByGroupToolNr(parameters.GroupByOrder);
			}
			else if ("ToolFailure" == groupingColumnName)
			{
				parameters.GroupComparer = null;
			}
			else if ("MachineName" == groupingColumnName)
			{
				parameters.GroupComparer = new SortByGroupMachineName(parameters.GroupByOrder, this.numericMachineNameSort);
			}
			else
			{
				parameters.GroupComparer = null;
			}

			OLVColumn primarySort = parameters.PrimarySort;
			if (primarySort != null)
			{
				if ("ToolNr" == primarySort.Name)
				{
					parameters.ItemComparer = new ToolNrComparer(primarySort, parameters.PrimarySortOrder);
				}
				else if ("ToolFailure" == primarySort.Name)
				{
					OLVColumn toolNrColumn = parameters.ListView.AllColumns.Find(c => c.Name == "ToolNr");
					parameters.ItemComparer = new ToolFailureComparer(primarySort, parameters.PrimarySortOrder, toolNrColumn);
				}
				else if ("MachineName" == primarySort.Name)
				{
					OLVColumn toolNrColumn = parameters.ListView.AllColumns.Find(c => c.Name == "ToolNr");
					parameters.ItemComparer = new MachineNameComparer(primarySort, parameters.PrimarySortOrder, numericMachineNameSort, toolNrColumn);
				}
				else
				{
					OLVColumn toolNrColumn = parameters.ListView.AllColumns.Find(c => c.Name == "ToolNr");
					parameters.ItemComparer = new DefaultColumnComparer(primarySort, parameters.PrimarySortOrder, toolNrColumn);
				}
			}
		}

		public virtual void Translate(ObjectListView olv, string languageCode)
		{
			// Column labels come from keys built as "Col" plus the column name, for example
			// "ColToolNr".
			this.language.ResetLanguage(languageCode);

			foreach (OLVColumn column in olv.AllColumns)
			{
				column.Text = this.language.GetMsg("Col" + column.Name);
			}
		}

		protected void WriteLog(string text, bool withDate = true)
		{
			Globals.LogSystem.WriteLog(text, withDate);
		}

		protected List<string> ParseList(string list, char separator)
		{
			// An empty input gives one empty entry, not an empty list.
			string[] arr = list.Split(separator);
			List<string> listRet = new List<string>(arr.Length);
			foreach (string s in arr)
			{
				listRet.Add(s.Trim());
			}
			
			return listRet;
		}

		/// <summary>
		/// Failure codes of 1000 and above have 1000 removed, so codes 1003 and 3 both read the key
		/// "TooFailureReason_3". Models that are not TMSSettings_History get an empty string.
		/// </summary>
		private string PriorityAspectGetter(object model)
		{
			string msg = "";

			if (model is TMSSettings_History)
			{
				int failure = (model as TMSSettings_History).ToolFailure;
				if (failure >= 1000)
				{
					failure -= 1000;
				}
				msg = language.GetMsg("TooFailureReason_" + failure);
			}

			return msg;
		}

		/// <summary>
		/// Trims the tool number, strips up to two leading zeros only when it has at least three
		/// characters, then prefixes "T". For example "007" gives "T7", "0123" gives "T123", "100"
		/// gives "T100" and "05" stays "T05". Null or empty gives "".
		/// </summary>
		private string ToolNrAspectGetter(object model)
		{
			string ret = "";

			string toolNr = null;
			if (model is TMSSettings_History)
			{
				toolNr = (model as TMSSettings_History).ToolNr;
			}
			else if (model is TMSSettings)
			{
				toolNr = (model as TMSSettings).ToolNr;
			}

			if (!string.IsNullOrEmpty(toolNr))
			{
				toolNr = toolNr.Trim();
				string endPart;
				if(toolNr.Length >= 3)
				{
					if(toolNr[0] == '0')
					{
						if(toolNr[1] == '0')
						{
							endPart = toolNr.Substring(2);
						}
						else
						{
							endPart = toolNr.Substring(1);
						}
					}
					else
					{
						endPart = toolNr.Substring(0);
					}
				}
				else
				{
					endPart = toolNr;
				}
				ret = "T" + endPart;
			}

			return ret;
		}

		/// <summary>
		/// Uses DataTool01 when it is set. Otherwise each call asks DBAccess for the atelier name
		/// of the row's machine. Non-history models get "".
		/// </summary>
		private string AtelierAspectGetter(object model)
		{
			string ret = "";

			if (model is TMSSettings_History)
			{
				brideRia.TMSSettings_History hist = model as TMSSettings_History;
				string atelier = hist.DataTool01;
				if (String.IsNullOrEmpty(atelier))
				{
					ret = DBAccess.FindAtelierNameByMachineName(hist.MachineName);
				}
				else
				{
					ret = atelier;
				}
			}

			return ret;
		}

		/// <summary>
		/// Uses DataTool02 when it is set. Otherwise it takes the trimmed DncDescription of the
		/// machine found by name, or "?" when no machine is found. Non-history models get "".
		/// </summary>
		private string MachineTypeAspectGetter(object model)
		{
			string ret = "";

			if (model is TMSSettings_History)
			{
				brideRia.TMSSettings_History hist = model as TMSSettings_History;
				string machineType = hist.DataTool02;
				if (String.IsNullOrEmpty(machineType))
				{
					MainMachine theMachine = DBAccess.FindMachineByMachineName(hist.MachineName);

					if (theMachine == null)
					{
						ret = "?";
					}
					else
					{
						ret = theMachine.DncDescription;
						if (!String.IsNullOrEmpty(ret))
						{
							ret = ret.Trim();
						}
					}
				}
				else
				{
					ret = machineType;
				}
			}

			return ret;
		}

		private string KitNameAspectGetter(object model)
		{
			string ret = "";

			if (model is TMSSettings_History)
			{
				ret = (model as TMSSettings_History).KitName;
			}

			return ret;
		}
	}
}
