/*
 * Loads translated texts from a key=value file, where each value holds one column per language
 * separated by '|', and applies them to messages and Windows Forms controls. The constructor and
 * ResetLanguage both pick the column from a one-letter code and rebuild the lookup table, whose
 * keys are upper-cased IDs. GetMsg fills numbered '@' placeholders from that table.
 * SetContainerLanguage first appends to the file the texts of controls not yet listed, then walks
 * the control tree and replaces each Text or column header whose upper-cased name is a key. The
 * file is therefore both the source of translations and a growing list of names to translate.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections.Generic;

namespace syreTix
{
	//~ Classes --------------------------------------------------------------------
	public class Language
	{
		/// <summary>
		/// Marker in the language file replaced by Environment.NewLine in messages.
		/// </summary>
		private const string NEWLINE = "<crlf>";
		//~ Variables ------------------------------------------------------------------
		private Dictionary<string, string> listLangages;
		/// <summary>
		/// Kept so ResetLanguage can reload the same file and WriteComponentsText can append to it.
		/// </summary>
		private string languageFilePath;
		/// <summary>
		/// Set only by GetLang; its integer value picks the '|' column read from each line.
		/// </summary>
		private LangDef fLang;
		public LangDef Lang { get { return fLang; } }
		//~ Ctor -----------------------------------------------------------------------
		public Language(string LanguageFilePath, string aLang)
		{
			languageFilePath = LanguageFilePath;
			// A missing file leaves the table empty, so every GetMsg then returns the '@' fallback
			// form.
			SetListLanguages(languageFilePath, aLang);
		}

		//~ Méthodes -------------------------------------------------------------------
		public void ResetLanguage(string aLang)
		{
			// Rebuilds the table from scratch, so entries appended to the file since the last load
			// become visible only after this call.
			SetListLanguages(languageFilePath, aLang);
		}

		public string GetMsg(string aID, params string[] msgParams)
		{
			string lMsg;
			if (listLangages.ContainsKey(aID.ToUpper()))
			{
				lMsg = listLangages[aID.ToUpper()];
				for (int i = 0; i < msgParams.Length; i++)
				{
					lMsg = lMsg.Replace("@" + i.ToString(), msgParams[i]);
				}
				// Markers in the file were already converted at load; this also converts markers
				// that arrive through the params.
				lMsg = lMsg.Replace(NEWLINE, Environment.NewLine);
			}
			else
				lMsg = msgParams.Length > 0 ? "@" + aID + " " + String.Join(" ", msgParams) : "@" + aID;
			return lMsg;
		}

		private void GetLang(string aLang)
		{
			// Any code other than F, E, D or I, in either case, falls back to English; a null code
			// throws here.
			switch (aLang.ToUpper())
			{
				case "F":
					fLang = LangDef.Francais;
					break;
				case "E":
					fLang = LangDef.English;
					break;
				case "D":
					fLang = LangDef.Deutsch;
					break;
				case "I":
					fLang = LangDef.Italiano;
					break;
				default:
					fLang = LangDef.English;
					break;
			}
		}

		/// <summary>
		/// Appends every named control text not yet in the language file before translating, so
		/// each call can grow the file. Errors while writing are ignored.
		/// </summary>
		public void SetContainerLanguage(object obj,params string[] controlNamesToExclude)
		{
			try
            {
				WriteComponentsText(obj,controlNamesToExclude);
            }
			catch
            { }
			// The table used here was loaded earlier, so entries just appended by
			// WriteComponentsText take effect only after ResetLanguage or in a new instance.
			SetLangControls(obj);
		}

		private void SetListLanguages(string languageFilePath, string aLang)
		{
			GetLang(aLang);
			// A new dictionary on every load, so keys from an earlier file content or language do
			// not survive.
			listLangages = new Dictionary<string, string>();
			if (File.Exists(languageFilePath))
			{
				StreamReader lLanguageFile = new StreamReader(languageFilePath, System.Text.Encoding.Default);
				string lLine;
				while ((lLine = lLanguageFile.ReadLine()) != null)
				{
					// Skips comment lines, empty lines and lines whose first '=' is missing or at
					// position 0, which would give an empty ID.
					if (!lLine.StartsWith("#") && !String.IsNullOrEmpty(lLine) && lLine.IndexOf('=') > 0)
					{
						// The ID is not trimmed, so "A = x" gives the key "A " with its trailing
						// space.
						string lID = lLine.Substring(0, lLine.IndexOf('='));
						lID = lID.ToUpper();
						lLine = lLine.Replace(NEWLINE, Environment.NewLine);
						// Only the text after the first '=' is split, so later '=' signs stay
						// inside values; for example, "OK=Valider|OK" gives the columns "Valider"
						// and "OK".
						string[] values = lLine.Substring(lLine.IndexOf('=') + 1).Split('|');
						if (!listLangages.ContainsKey(lID))
						{
							// Values are separated by '|' in LangDef order; when the line has
							// fewer columns than the chosen language, the first column is used.
							// The first line for an ID wins.
							if ((int)fLang < values.Length)
								listLangages.Add(lID, values[(int)fLang]);
							else if (values.Length != 0)
								listLangages.Add(lID, values[0]);
						}
					}
				}
				lLanguageFile.Close();
			}
		}

		private void SetLangControls(object anObject)
		{
			// Each type test is a separate if, so an object matching several types goes through
			// each matching branch. A ContainerControl gets its own Text, such as a form title,
			// and then its children are walked.
			if (anObject is ContainerControl)
			{
				try
				{
					if (listLangages.ContainsKey((anObject as ContainerControl).Name.ToUpper()))
					{
						(anObject as ContainerControl).Text = listLangages[(anObject as ContainerControl).Name.ToUpper()];
					}
					SetLangControls((anObject as ContainerControl).Controls);
				}
				catch { }
			}
			if (anObject is DataGridView)
			{
				foreach (DataGridViewColumn item in (anObject as DataGridView).Columns)
				{
					if (listLangages.ContainsKey(item.Name.ToUpper()))
					{
						item.HeaderText = listLangages[item.Name.ToUpper()];
					}
				}
			}
			if (anObject is ListView)
			{
				foreach (ColumnHeader item in (anObject as ListView).Columns)
				{
					if (listLangages.ContainsKey(item.Name.ToUpper()))
					{
						item.Text = listLangages[item.Name.ToUpper()];
					}
				}
			}

			if (anObject is Control.ControlCollection)
			{
				foreach (var item in (anObject as Control.ControlCollection))
				{
					try
					{
						// A ToolStrip is also a Control, so both its Items and its Controls
						// collection are walked.
						if (item is ToolStrip)
							SetLangControls((item as ToolStrip).Items);
						if (item is Control)
							SetLangControls((item as Control).Controls);
						if (item is DataGridView)
							SetLangControls((item as DataGridView));
						if (item is ListView)
							SetLangControls((item as ListView));
					}
					catch { }
					try
					{
						// After the recursion, the item's own Text is set from its name; a
						// non-Control item makes the cast null, and the resulting exception is
						// swallowed.
						if (listLangages.ContainsKey((item as Control).Name.ToUpper()))
						{
							(item as Control).Text = listLangages[(item as Control).Name.ToUpper()];
						}
					}
					catch { }
				}
			}

			if (anObject is ToolStrip)
			{
				SetLangControls((anObject as ToolStrip).Items);
			}

			// Menu items recurse through their DropDownItems, so nested submenus are translated at
			// any depth.
			if (anObject is ToolStripItemCollection)
			{
				foreach (ToolStripItem item in (anObject as ToolStripItemCollection))
				{
					try
					{
						if (item is ToolStripMenuItem)
							SetLangControls((item as ToolStripMenuItem).DropDownItems);
					}
					catch { }
					try
					{
						if (listLangages.ContainsKey(item.Name.ToUpper()))
						{
							item.Text = listLangages[item.Name.ToUpper()];
						}
					}
					catch { }
				}
			}

			if (anObject is ToolStripItem[])
			{
				foreach (var item in (anObject as ToolStripItem[]))
				{
					try
					{
						// The cast gives null for items that are not menu items; the resulting
						// exception is swallowed and the item's own text is still set.
						if (item != null)
							SetLangControls((item as ToolStripMenuItem).DropDownItems);
					}
					catch { }
					try
					{
						if (listLangages.ContainsKey(item.Name.ToUpper()))
						{
							item.Text = listLangages[item.Name.ToUpper()];
						}
					}
					catch { }
				}
			}
		}

		private void WriteComponentsText(object obj, params string[] controlNamesToExclude)
        {
			// Names already in the file, collected so that only new ones are appended.
			List<string> namesList = new List<string>();
			string[] tab;
			StreamWriter sw;
			if (File.Exists(languageFilePath))
            {
				// Only the part before the first '=' of each existing line is kept, to skip names
				// already present.
				tab = Utils.WriteSafeFileReadAllLines(languageFilePath, System.Text.Encoding.Default);
				for (int i = 0; i < tab.Length; i++)
					tab[i] = tab[i].Split('=')[0];
				namesList.AddRange(tab);
			}
			// Opened in append mode, so the file is created when it did not exist.
			sw = new StreamWriter(languageFilePath, true, System.Text.Encoding.Default);
			// Appended lines take the form name=text with a single column; since the loader falls
			// back to the first column, every language shows this text until more '|' columns are
			// added.
			GetComponentsText(obj, sw, namesList, controlNamesToExclude);
			sw.Close();
		}

		private void GetComponentsText(object anObject,StreamWriter sw,List<String> namesList,params string[] controlNamesToExclude)
        {
			// An excluded control is skipped together with all its children.
			if (!(anObject is Control) || ((anObject is Control) && !Utils.IsInStringArray((anObject as Control).Name, controlNamesToExclude, false)))
            {
				// Follows the same branches as SetLangControls, with exclusion checks added at
				// each level.
				if (anObject is ContainerControl)
				{
					try
					{
						AddNameToFile(sw,namesList, (anObject as ContainerControl).Name, (anObject as ContainerControl).Text);
						GetComponentsText((anObject as ContainerControl).Controls,sw, namesList, controlNamesToExclude);
					}
					catch { }
				}
				if (anObject is DataGridView)
				{
					foreach (DataGridViewColumn item in (anObject as DataGridView).Columns)
					{
						try
						{
							// Columns are tested against the exclusion list by their own names,
							// whatever the grid is named.
							if (!Utils.IsInStringArray(item.Name, controlNamesToExclude, false))
								AddNameToFile(sw, namesList, item.Name, item.HeaderText);
						}
						catch { }
					}
				}
				if (anObject is ListView)
				{
					foreach (ColumnHeader item in (anObject as ListView).Columns)
					{
						try
						{
							if (!Utils.IsInStringArray(item.Name, controlNamesToExclude, false))
								AddNameToFile(sw, namesList, item.Name, item.Text);
						}
						catch { }
					}
				}

				if (anObject is Control.ControlCollection)
				{
					foreach (var item in (anObject as Control.ControlCollection))
					{
						try
						{
							if (item is ToolStrip)
								GetComponentsText((item as ToolStrip).Items, sw, namesList, controlNamesToExclude);
							// Child controls of an excluded control are not walked.
							if (item is Control && !Utils.IsInStringArray((item as Control).Name, controlNamesToExclude, false))
								GetComponentsText((item as Control).Controls, sw, namesList, controlNamesToExclude);
							if (item is DataGridView)
								GetComponentsText((item as DataGridView), sw, namesList, controlNamesToExclude);
							if (item is ListView)
								GetComponentsText((item as ListView), sw, namesList, controlNamesToExclude);
						}
						catch { }
						try
						{
							// A non-Control item gives a null cast; the exception is swallowed and
							// nothing is written for it.
							if (!Utils.IsInStringArray((item as Control).Name, controlNamesToExclude, false))
								AddNameToFile(sw, namesList, (item as Control).Name, (item as Control).Text);
						}
						catch { }
					}
				}

				if (anObject is ToolStrip)
				{
					GetComponentsText((anObject as ToolStrip).Items, sw, namesList, controlNamesToExclude);
				}

				if (anObject is ToolStripItemCollection)
				{
					foreach (ToolStripItem item in (anObject as ToolStripItemCollection))
					{
						try
						{
							if (item is ToolStripMenuItem)
								GetComponentsText((item as ToolStripMenuItem).DropDownItems, sw, namesList, controlNamesToExclude);
						}
						catch { }
						try
						{
							if (!Utils.IsInStringArray(item.Name, controlNamesToExclude, false))
								AddNameToFile(sw, namesList, item.Name, item.Text);
						}
						catch { }
					}
				}

				if (anObject is ToolStripItem[])
				{
					foreach (var item in (anObject as ToolStripItem[]))
					{
						try
						{
							if (item is ToolStripMenuItem)
								GetComponentsText((item as ToolStripMenuItem).DropDownItems, sw, namesList, controlNamesToExclude);
						}
						catch { }
						try
						{
							if (!Utils.IsInStringArray(item.Name, controlNamesToExclude, false))
								AddNameToFile(sw, namesList, item.Name, item.Text);
						}
						catch { }
					}
				}
			}
		}

		private void AddNameToFile(StreamWriter sw,List<string> namesList,string name,string text)
        {
			// Empty texts are never written, and a name is written only once per call.
			if(!namesList.Contains(name) && !String.IsNullOrEmpty(text))
				{
					// Recording the name here keeps a name shared by several elements in one walk
					// to a single line, with the text of the first element visited.
					namesList.Add(name);
					sw.WriteLine(name + "=" + text);
				}
		}
	}
}
