/*
 * Copies the first table of a DataSet into a named worksheet of a workbook template using EPPlus,
 * on its own thread, saves the result in a target folder and opens it with syreTix.Utils.Shell.
 * EpPlusExportToExcel stores the data, the two dates and the folder in fields before starting the
 * thread, and Export reads them there. Failures inside Export go to Globals.LogSystem.ShowError
 * instead of back to the caller. The static helpers create a new package, style sheets, and write
 * headers, integer cells, sum footers and cell comments.
 */
using OfficeOpenXml;

using OfficeOpenXml.Style;
using System;
using System.Data;
using System.Linq;
using System.Threading;
using System.Diagnostics;
using System.IO;
using System.Drawing.Imaging;
using System.Drawing;
using OfficeOpenXml.Drawing;
namespace GarbeNex
{
    public class EpPlusExportExcel
    {
        /// <summary>
        /// A folder; Export appends a fixed workbook file name to it with a backslash.
        /// </summary>
        private string xlsTemplatePath;
        public EpPlusExportExcel(string aXlsTemplate)
        {
            xlsTemplatePath = aXlsTemplate;
        }

        /// <summary>
        /// Call the method to start export
        /// </summary>
        public void EpPlusExportToExcel(DataSet aDataSet, DateTime from, DateTime to, string saveDirectoryPath)
        {
            // Export reads these fields on the new thread, so they are all assigned before
            // th.Start.
            this.saveDirectoryPath = saveDirectoryPath;
            Thread th = new Thread(Export);
            // Export runs under en-US culture whatever the caller's culture is.
            th.CurrentCulture = new System.Globalization.CultureInfo("en-US");
            dateFrom = from;
            dateTo = to;
            dataSet = aDataSet;
            th.Start();
        }
        private DataSet dataSet;
        private DateTime dateFrom;
        private DateTime dateTo;
        private string saveDirectoryPath;
        private void Export()
        {
            // Opening the template sits inside the try, so a missing template is reported
            // through ShowError.
            System.IO.FileStream fs = null;
            try
            {
                // The template is opened read-only and loaded into the package, and the stream is
                // closed in finally.
                fs = new FileStream($"{xlsTemplatePath}\\{"Indicateurs_TRS_V4"}.xlsx", FileMode.Open, FileAccess.Read);
                using (ExcelPackage p = new ExcelPackage(fs))
                {
                    // Both dates are formatted as yyyyMMdd_HHmmss, so the file name carries the
                    // exported range.
                    string fileName = string.Format("iCAMnetLogExport_{0}_{1}", dateFrom.ToString("yyyyMMdd_HHmmss"), dateTo.ToString("yyyyMMdd_HHmmss"));
                    // The template must contain a sheet with this name.
                    var worksheet = p.Workbook.Worksheets["MCJLOGEXPORT"];

                    int rowIndex = 1;
                    int colIndex = 1;
                    // Data starts in row 2, leaving row 1 to the template's own header.
                    rowIndex = rowIndex + 1;
                    foreach (DataRow dr in dataSet.Tables[0].Rows)
                    {
                        colIndex = 1;
                        // Excel columns are 1-based and DataRow items 0-based, hence colIndex - 1.
                        for (; colIndex <= dr.ItemArray.Length; colIndex++)
                        {
                            worksheet.Cells[rowIndex, colIndex].Value = dr[colIndex - 1];
                        }
                        rowIndex++;
                    }
                    // Only the in-memory package is saved under the new name, and the template
                    // file is not written.
                    byte[] workbookBytes = p.GetAsByteArray();
                    string exportPath = $"{saveDirectoryPath}\\{fileName}.xlsx";
                    File.WriteAllBytes(exportPath, workbookBytes);
                    syreTix.Utils.Shell(exportPath, string.Empty);
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "EpPlusExportExcel");
            }
            finally
            {
                fs?.Close();
            }
        }

        /// <summary>
        /// The 10-column sample table only sizes the title row: row 1 gets the title merged, bold
        /// and centred across ten columns. The file is then saved to filePath and started through
        /// Process.Start.
        /// </summary>
        private static void GenerateReport(string filePath, string wsName)
        {
            using (ExcelPackage p = new ExcelPackage())
            {
                SetWorkbookProperties(p);
                ExcelWorksheet ws = CreateSheet(p, "iCAMnet LogExport");
                DataTable dt = CreateDataTable();
                //report header
                ws.Cells[1, 1].Value = "iCAMnet LogExport " + wsName;
                ws.Cells[1, 1, 1, dt.Columns.Count].Merge = true;
                ws.Cells[1, 1, 1, dt.Columns.Count].Style.Font.Bold = true;
                ws.Cells[1, 1, 1, dt.Columns.Count].Style.HorizontalAlignment = ExcelHorizontalAlignment.Center;

                byte[] bin = p.GetAsByteArray();
                File.WriteAllBytes(filePath, bin);
                System.Diagnostics.ProcessStartInfo psi = new ProcessStartInfo(filePath);
                Process.Start(psi);
            }
        }
        /// <summary>
        /// Adds a sheet and gives all its cells Calibri 11 as the default font.
        /// </summary>
        private static ExcelWorksheet CreateSheet(ExcelPackage p, string sheetName)
        {
            p.Workbook.Worksheets.Add(sheetName);
            ExcelWorksheet ws = p.Workbook.Worksheets[1];
            ws.Name = sheetName; //Setting Sheet's name
            ws.Cells.Style.Font.Size = 11; //Default font size for whole sheet
            ws.Cells.Style.Font.Name = "Calibri"; //Default Font name for whole sheet
            return ws;
        }
        private static void SetWorkbookProperties(ExcelPackage p)
        {
            p.Workbook.Properties.Author = "Sample Software SA";
            p.Workbook.Properties.Title = "EPPlus Sample";
        }
        /// <summary>
        /// Writes one grey, thin-bordered cell per column in row rowIndex, labelled "Heading " plus
        /// the column name. rowIndex is passed by ref but not changed here.
        /// </summary>
        private static void CreateHeader(ExcelWorksheet ws, ref int rowIndex, DataTable dt)
        {
            int colIndex = 1;
            foreach (DataColumn dc in dt.Columns) //Creating Headings
            {
                var cell = ws.Cells[rowIndex, colIndex];

                //Setting the background color of header cells to Gray
                var fill = cell.Style.Fill;
                fill.PatternType = ExcelFillStyle.Solid;
                fill.BackgroundColor.SetColor(Color.Gray);

                //Setting Top/left,right/bottom borders.
                var border = cell.Style.Border;
                border.Bottom.Style =
                    border.Top.Style =
                        border.Left.Style =
                            border.Right.Style = ExcelBorderStyle.Thin;

                //Setting Value in cell
                cell.Value = "Heading " + dc.ColumnName;

                colIndex++;
            }
        }
        /// <summary>
        /// rowIndex is advanced before each row, so data starts one row below the given index and,
        /// on return, rowIndex is the last data row. Convert.ToInt32 needs every value to be
        /// numeric.
        /// </summary>
        private static void CreateData(ExcelWorksheet ws, ref int rowIndex, DataTable dt)
        {
            int colIndex = 0;
            foreach (DataRow dr in dt.Rows) // Creating Cells
            {
                colIndex = 1;
                rowIndex++;
                foreach (DataColumn dc in dt.Columns)
                {
                    var cell = ws.Cells[rowIndex, colIndex];

                    //Setting Value in cell
                    cell.Value = Convert.ToInt32(dr[dc.ColumnName]);

                    //Setting borders of cell
                    var border = cell.Style.Border;
                    border.Left.Style =
                        border.Right.Style = ExcelBorderStyle.Thin;
                    colIndex++;
                }
            }
        }
        /// <summary>
        /// Writes a Sum formula in row rowIndex from row 3 down to rowIndex - 1, so the caller must
        /// move rowIndex past the last data row first. Example: header in row 2 and data in rows
        /// 3–12 give a footer in row 13 summing 3:12.
        /// </summary>
        private static void CreateFooter(ExcelWorksheet ws, ref int rowIndex, DataTable dt)
        {
            //Adding Sum of each column
            int colIndex = 0;
            foreach (DataColumn dc in dt.Columns)
            {
                colIndex++;
                var cell = ws.Cells[rowIndex, colIndex];

                //Sum start row is 3
                cell.Formula = "Sum(" + ws.Cells[3, colIndex].Address + ":" + ws.Cells[rowIndex - 1, colIndex].Address + ")";

                var endCell = ws.Cells[rowIndex, colIndex];
                endCell.Style.Fill.PatternType = ExcelFillStyle.Solid;
                endCell.Style.Fill.BackgroundColor.SetColor(Color.Gray);
            }
        }

        /// <summary>
        /// Note the parameter order, column before row, while the cell indexer takes row first.
        /// </summary>
        private static void AddComment(ExcelWorksheet ws, int colIndex, int rowIndex, string comment, string author)
        {
            ws.Cells[rowIndex, colIndex].AddComment(comment, author);
        }
        /// <summary>
        /// Ten columns named "0" to "9" and ten rows, with every cell of row j holding j.
        /// </summary>
        private static DataTable CreateDataTable()
        {
            DataTable dt = new DataTable();
            for (int i = 0; i < 10; i++)
            {
                dt.Columns.Add(i.ToString());
            }
            for (int j = 0; j < 10; j++)
            {
                DataRow dr = dt.NewRow();
                foreach (DataColumn dc in dt.Columns)
                {
                    dr[dc.ToString()] = j;
                }
                dt.Rows.Add(dr);
            }
            return dt;
        }
    }
}
