/*
 * Describes an export template: its file path plus overview and code settings. The settings start
 * as defaults and can be overridden by an .ini file with the same base name next to the template.
 */
using syreTix;
using System.IO;


namespace GarbeNex
{
	public class XlsTemplate
	{
		private Init init;

		private int fOverviewWorksheetNr;
		private int fOverviewBeginRow;
		private int fOverviewBeginCol;
		private int fMaxLogOperationCode;

		public string XlsFile { get; set; }

		public int OverviewWorksheetNr
		{
			get { return fOverviewWorksheetNr; }
		}

		public int OverviewBeginRow
		{
			get { return fOverviewBeginRow; }
		}

		public int OverviewBeginCol
		{
			get { return fOverviewBeginCol; }
		}

		public int MaxLogOperationCode
		{
			get { return fMaxLogOperationCode; }
		}

		public XlsTemplate(string xlsPath)
		{
			fOverviewWorksheetNr = 1;
			fOverviewBeginRow = 1;
			fOverviewBeginCol = 1;
			fMaxLogOperationCode = 1000;

			XlsFile = "";
			XlsFile = xlsPath;

			// The placeholder template has no file, so no settings are read for it.
			if (XlsFile != Globals.Lang.GetMsg("msg_16"))
			{
				init = new Init(Path.GetDirectoryName(xlsPath) + "\\" + Path.GetFileNameWithoutExtension(xlsPath) + ".ini", true, true);
				
				if (init.FileExists)
				{
					string value;

					// A key that is missing keeps the default. A key present with a non-integer
					// value resets the setting: to 1 for most settings, and also to 1, not 1000,
					// for maxLogOperationCode.
					if (init.TryGetParamValue("overviewWorksheetNr", out value) && !int.TryParse(value, out fOverviewWorksheetNr))
					{
						fOverviewWorksheetNr = 1;
					}

					if (init.TryGetParamValue("overviewBeginRow", out value) && !int.TryParse(value, out fOverviewBeginRow))
					{
						fOverviewBeginRow = 1;
					}

					if (init.TryGetParamValue("overviewBeginCol", out value) && !int.TryParse(value, out fOverviewBeginCol))
					{
						fOverviewBeginCol = 1;
					}

					if (init.TryGetParamValue("maxLogOperationCode", out value) && !int.TryParse(value, out fMaxLogOperationCode))
					{
						fMaxLogOperationCode = 1;
					}
				}

				// The Init object is disposed whether or not the file was found.
				init.Dispose();
			}
		}
	}
}
