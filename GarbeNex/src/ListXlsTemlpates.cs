/*
 * Collects the export templates found in a folder, keyed by file name without extension. The first
 * entry is a placeholder keyed by the localized message msg_16.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;

using syreTix;


namespace GarbeNex
{
   public class ListXlsTemlpates : Dictionary<string, XlsTemplate>
   {
      private static readonly string DEFAULT_SEARCH_PATTERN = "*exportTemplate.xls*";

			public ListXlsTemlpates(string templatesPath) : this(templatesPath, DEFAULT_SEARCH_PATTERN)
			{
			}

			public ListXlsTemlpates(string templatesPath, string searchPattern)
			{
				IEnumerable<FileData> fileList = FastDirectoryEnumerator.EnumerateFiles(templatesPath, searchPattern);

				Clear();
				// The placeholder's path equals its key, so XlsTemplate skips loading settings for
				// it. A duplicate file name makes Add throw.
				this.Add(Globals.Lang.GetMsg("msg_16"), new XlsTemplate(Globals.Lang.GetMsg("msg_16")));
				foreach (FileData file in fileList)
				{
					this.Add(Path.GetFileNameWithoutExtension(file.Name), new XlsTemplate(file.Path));
				}
			}

      public string[] GetNames()
      {
        return Keys.ToArray();
      }
   }
}
