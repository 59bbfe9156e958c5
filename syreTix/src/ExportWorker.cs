/*
 * Builds an Excel workbook from a template and a DataSet, then hands the open package to the
 * saveFile callback. Do finds the overview sheet by index and writes the date range into it. It
 * then adds one data sheet per machine, followed by a sheet holding every row. Each new sheet is
 * inserted after the previous one, and each machine name is written across one row of the
 * overview. Any exception is logged instead of being rethrown.
 */
using iCAM.Net.Tools.ClassExcel;
using OfficeOpenXml;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;

namespace syreTix
{
    /// <summary>
    /// This class handles the export code running in a background thread
    /// </summary>
    class ExportWorker
	{
		/// <summary>
		/// The overview sheet's B1 and B2 cells receive the start and end of the selected range.
		/// </summary>
		private const string ADDRESS_DATE_FROM = "B1";
		private const string ADDRESS_DATE_TO = "B2";
		private const string FORMAT_DATE_TIME = "dd.MM.yyyy HH:mm";

		private readonly XlsTemplate xlsTemplate;
		private readonly DataSet dataSet;
		private readonly DateTime dateFrom;
		private readonly DateTime dateTo;
		private readonly FileInfo fileInfoDestination;
		private readonly SystemLog systemLog;
		private readonly Action<ExcelInfo> saveFile;
		
		/// <summary>
		/// The constructor only stores its arguments, so nothing is opened or read until Do runs.
		/// </summary>
		public ExportWorker(XlsTemplate xlsTemplate, DataSet dataSet, DateTime dateFrom, DateTime dateTo, FileInfo fileInfoDestination,
			Action<ExcelInfo> saveFile, SystemLog systemLog)
		{
			this.xlsTemplate = xlsTemplate;
			this.dataSet = dataSet;
			this.dateFrom = dateFrom;
			this.dateTo = dateTo;
			this.fileInfoDestination = fileInfoDestination;
			this.systemLog = systemLog;
			this.saveFile = saveFile;
		}

		/// <summary>
		/// Do runs the whole export in one call. saveFile is invoked while both streams and the
		/// package are still open, so saving has to happen inside that callback.
		/// </summary>
		internal void Do()
		{
			try
			{
				using (Stream outPutStream = new FileStream(fileInfoDestination.FullName, FileMode.Create))
				{
					// FileShare.ReadWrite lets the template be read even if another process holds
					// it open for writing.
					using (Stream inPutStream = new FileStream(xlsTemplate.XlsTemplateFile.FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
					{
						using (ExcelPackage excelPackage = new ExcelPackage(outPutStream, inPutStream))
						{
							OfficeProperties excelWorkbookProperties = excelPackage.Workbook.Properties;
							ExcelWorksheets excelWorksheets = excelPackage.Workbook.Worksheets;
							
							
							// Find the worksheet from the xlsTemplate
							ExcelWorksheet excelWorkSheetOverview = null;
							// This ends as the overview sheet's index. Each post-increment below
							// places the next sheet after the last one: with an overview at index
							// 1, the first machine goes after 1 and the second after 2.
							int workSheetPosition = 0;
							foreach (ExcelWorksheet excelWorksheet in excelWorksheets)
							{
								if (excelWorksheet.Index == xlsTemplate.OverviewWorksheetNr)
								{
									excelWorkSheetOverview = excelWorksheet;
									workSheetPosition = excelWorksheet.Index;
								}
							}
							// Returning here skips every sheet and never calls saveFile.
							if (excelWorkSheetOverview == null)
							{
								systemLog.WriteLog("Cannot find worksheet Overview with index : " + xlsTemplate.OverviewWorksheetNr + " in template " + xlsTemplate.XlsTemplateFile.FullName, true);
								return;
							}
							
							// Prepare the selected date range
							excelWorkSheetOverview.Cells[ADDRESS_DATE_FROM].Value = dateFrom;
							excelWorkSheetOverview.Cells[ADDRESS_DATE_FROM].Style.Numberformat.Format = FORMAT_DATE_TIME;
							excelWorkSheetOverview.Cells[ADDRESS_DATE_TO].Value = dateTo;
							excelWorkSheetOverview.Cells[ADDRESS_DATE_TO].Style.Numberformat.Format = FORMAT_DATE_TIME;
							
							// Prepare the machine data sheets
							var excelWorkSheetMachineData = (ExcelWorksheet)null;
							int currentOverviewRow = xlsTemplate.OverviewBeginRow;
							// Machine names start two columns right of the begin column and move
							// one column per machine, so a begin column of 3 puts names in columns
							// 5, 6, 7 and so on.
							int currentOverviewCol = xlsTemplate.OverviewBeginCol + 2;
							
							// First build a list of DateTime columns
							DataTable dataTable = dataSet.Tables[0];
							List<int> listOfDateTimeColumns = new List<int>();
							// Positions are counted from 1, so a DateTime in the table's third
							// column is recorded as 3. The same list is used to format every
							// machine sheet and the total sheet.
							int col = 1;
							foreach (DataColumn column in dataSet.Tables[0].Columns)
							{
								if (column.DataType == typeof(DateTime))
								{
									listOfDateTimeColumns.Add(col);
								}
								col++;
							}
						
							// One flag drives both loading and formatting, so the header row is
							// treated the same way on every sheet.
							var isFirstColumnHeading = true;

							Dictionary<string, MachineData> dictMachines = new Dictionary<string, MachineData>();
							ExtractionData extractionData = ExportExcelUtils.BuildOneDataReaderProMachine(dataTable);
							foreach (string machineName in extractionData.GetMachineNameList())
							{
								LogExportData logExportData = extractionData[machineName];
								logExportData.Read();
								
								excelWorkSheetOverview.Cells[currentOverviewRow, currentOverviewCol].Value = machineName;

								excelWorkSheetMachineData = excelWorksheets.Add(machineName);
								excelWorksheets.MoveAfter(excelWorkSheetMachineData.Index, workSheetPosition++);

								MachineData machineData = new MachineData(machineName);

								machineData.Worksheet = excelWorkSheetMachineData;

								//Laad de uitgelezen data in het werkblad
								var rangeMachineData = excelWorkSheetMachineData.Cells["A1"].LoadFromDataReader(logExportData, isFirstColumnHeading);
								machineData.Range = rangeMachineData;
								dictMachines.Add(machineName, machineData);

								currentOverviewCol++;

								ExportExcelUtils.FormatColumns(rangeMachineData, isFirstColumnHeading, listOfDateTimeColumns);
							}
							
							// Add a total data sheet
							var excelWorkSheetDataAllMachines = excelWorksheets.Add("Données Machines");
							// Because workSheetPosition still points at the last machine sheet,
							// the combined sheet lands after all machine sheets.
							excelWorksheets.MoveAfter(excelWorkSheetDataAllMachines.Index, workSheetPosition++);
							// Unlike the per-machine readers, this reader is built over the whole
							// table, so the sheet holds every machine's rows.
							var logExportDataAllMachines = new LogExportData(dataTable, true);
							var rangeAllMachines = excelWorkSheetDataAllMachines.Cells["A1"].LoadFromDataReader(logExportDataAllMachines, isFirstColumnHeading);
							
							ExportExcelUtils.FormatColumns(rangeAllMachines, isFirstColumnHeading, listOfDateTimeColumns);
							
							// Set auto calculation mode to true
							excelPackage.Workbook.CalcMode = ExcelCalcMode.Automatic;
							// Save file
							saveFile.Invoke(new ExcelInfo(excelPackage, fileInfoDestination, xlsTemplate.XlsTemplateFile));
						}
					}
				}
			}
			catch (Exception ex)
			{
				// Errors from any step, saveFile included, end here. They are written to the log
				// with their stack trace, and the caller receives no further signal.
				systemLog.WriteLog("[ExportExcel.Export] Error during Export :: " + ex.Message + " StackTrace :: " + ex.StackTrace, true);
			}
		}
	}
}
