/*
 * Exports the first table of a DataSet into a new workbook built from a template. The export runs
 * on its own thread with en-US culture, so ExportToExcel returns at once. Row 1 of the overview
 * sheet gets the date range, and row 2 lists the machines across columns. Each data row whose
 * machine_name differs from the current sheet's name starts a new sheet, named after the machine
 * and placed after the previous one. That sheet gets the column names in row 3 and data below, so
 * each machine's rows need to be adjacent.
 */
using System;
using System.Data;
using System.Threading;
using System.Globalization;
using Excel = Microsoft.Office.Interop.Excel;
using System.Reflection;

namespace GarbeNex
{
	public class ExportExcel
	{
		private XlsTemplate xlsTemplate;
		private DataSet dataSet;

		private DateTime dateFrom;
		private DateTime dateTo;

		public ExportExcel(XlsTemplate aXlsTemplate)
		{
			xlsTemplate = aXlsTemplate;
		}

		public void ExportToExcel(DataSet aDataSet, DateTime from, DateTime to)
		{
			dateFrom = from;
			dateTo = to;

			dataSet = aDataSet;
			// The dates and the DataSet are stored in fields first, because the thread reads them
			// from there.
			Thread thread = new Thread(Export);
			thread.CurrentCulture = new CultureInfo("en-US");
			thread.Start();
		}

		private void Export()
		{
			int i;

			DataRowCollection rows;
			Excel.Application xl = null;
			Excel.Workbook workbook;
			Excel.Worksheet woOld = null;
			Excel.Worksheet woOverview = null;

			int actRow;
			int actColumn = 2;
			int actOverviewRow = 2;

			try
			{
				xl = new Excel.Application();
				xl.Visible = false;
				xl.DisplayAlerts = false;
				xl.ScreenUpdating = false;

				workbook = (Excel.Workbook)xl.Workbooks.Add(xlsTemplate.XlsFile);

				woOverview = (Excel.Worksheet)workbook.Worksheets[xlsTemplate.OverviewWorksheetNr];
				woOld = woOverview;

				// woOld starts as the overview sheet, so the first row always opens a machine
				// sheet unless its machine name matches the overview sheet's name.
				rows = dataSet.Tables[0].Rows;

				actRow = 3;
				
				woOverview.Cells[1, 3] = dateFrom.ToString("dd.MM.yyyy HH:mm:ss");
				woOverview.Cells[1, 4] = dateTo.ToString("dd.MM.yyyy HH:mm:ss");

				foreach (DataRow row in rows)
				{
					if ((string)row["machine_name"] != woOld.Name)
					{
						woOverview.Cells[actOverviewRow, actColumn] = (string)row["machine_name"];
						actColumn++;

						actRow = 3;
						woOld = (Excel.Worksheet)workbook.Worksheets.Add(Type.Missing, woOld, 1, Excel.XlSheetType.xlWorksheet);
						woOld.Name = (string)row["machine_name"];

						i = 1;
						foreach (DataColumn column in dataSet.Tables[0].Columns)
						{
							woOld.Cells[actRow, i].Value2 = column.ColumnName;
							i++;
						}

						actRow++;
					}
					for (i = 0; i < row.ItemArray.Length; i++)
					{
						woOld.Cells[actRow, i + 1] = row[i];
					}
					actRow++;
				}

				woOverview.Activate();
				// Excel is only shown after all data is written; on error it is closed.
				xl.Visible = true;
			}
			catch (Exception ex)
			{
				Globals.LogSystem.ShowError(ex, "ExportExcel");
				if (xl != null)
					xl.Quit();
			}
		}
	}
}
