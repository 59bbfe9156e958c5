/*
 * Opens a file in a new Excel instance and shows it; an error when opening is reported in a
 * message box.
 */
using System;
using Excel = Microsoft.Office.Interop.Excel;
using System.IO;
using System.Windows.Forms;

namespace GarbeNex
{
    public sealed class ExcelViewer
	{
		public static void ShowFile(FileInfo fileInfo)
		{
			Excel.Application xl;

			xl = new Excel.Application();
			try
			{
				xl.Workbooks.Open(fileInfo.FullName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing,
                          Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing);

				xl.Visible = true;
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message);
			}
		}

		/// <summary>
		/// Lets the call be made with an object argument; the cast throws if the argument is not a
		/// FileInfo.
		/// </summary>
		public static void ShowFile(object fileInfo)
		{
			ShowFile((FileInfo)fileInfo);
		}
	}
}
