// Stand-in for Microsoft.Office.Interop.Excel (Excel automation through COM; neither COM nor Excel exists under
// Mono). Plain classes that `new` and CreateObject("Excel.Application") make; the workbooks are EPPlus packages,
// so only Office Open XML workbooks (.xlsx, .xlsm) open: EPPlus can't read a binary .xls and says so when asked.
// SaveAs writes .xlsx, or HTML for xlHtml; Visible = true hands the workbooks to the desktop's viewer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;
using OfficeOpenXml;

namespace Microsoft.Office.Interop.Excel
{
    [ProgId("Excel.Application")]
    public class Application
    {
        private bool visible;

        public Application()
        {
            Workbooks = new Workbooks();
        }

        public Workbooks Workbooks { get; private set; }
        public bool DisplayAlerts { get; set; }
        public bool ScreenUpdating { get; set; }

        /// <summary>Showing the program shows its workbooks, each as a file in the desktop's viewer.</summary>
        public bool Visible
        {
            get { return visible; }
            set
            {
                visible = value;
                if (value)
                    foreach (Workbook book in Workbooks)
                        book.Show();
            }
        }

        public void Quit()
        {
            foreach (Workbook book in Workbooks)
                book.Package.Dispose();
            Workbooks.Clear();
        }
    }

    public class Workbooks : IEnumerable
    {
        private readonly List<Workbook> books = new List<Workbook>();

        /// <summary>A new workbook: a copy of the template file when one is given, else one empty sheet.</summary>
        public Workbook Add(object Template = null)
        {
            ExcelPackage package;
            if (Template is string path)
            {
                using (FileStream stream = File.OpenRead(path))
                    package = new ExcelPackage(stream);
            }
            else
            {
                package = new ExcelPackage();
                package.Workbook.Worksheets.Add("Sheet1");
            }
            return Keep(new Workbook(this, package, null, "Book" + (books.Count + 1)));
        }

        public Workbook Open(string Filename, object UpdateLinks, object ReadOnly, object Format, object Password, object WriteResPassword,
            object IgnoreReadOnlyRecommended, object Origin, object Delimiter, object Editable, object Notify, object Converter,
            object AddToMru, object Local, object CorruptLoad)
        {
            var file = new FileInfo(Filename);
            ExcelPackage package;
            using (FileStream stream = file.OpenRead())
                package = new ExcelPackage(stream);
            return Keep(new Workbook(this, package, file.FullName, Path.GetFileNameWithoutExtension(file.Name)));
        }

        private Workbook Keep(Workbook book)
        {
            books.Add(book);
            return book;
        }

        internal void Clear()
        {
            books.Clear();
        }

        internal void Remove(Workbook book)
        {
            books.Remove(book);
        }

        public IEnumerator GetEnumerator()
        {
            return books.GetEnumerator();
        }
    }

    public class Workbook
    {
        private readonly Workbooks owner;
        private readonly string path;
        private readonly string name;

        internal Workbook(Workbooks owner, ExcelPackage package, string path, string name)
        {
            this.owner = owner;
            Package = package;
            this.path = path;
            this.name = name;
            Worksheets = new Sheets(package.Workbook);
        }

        internal ExcelPackage Package { get; private set; }
        public Sheets Worksheets { get; private set; }
        public Sheets Sheets { get { return Worksheets; } }

        public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword, object ReadOnlyRecommended,
            object CreateBackup, XlSaveAsAccessMode AccessMode, object ConflictResolution, object AddToMru, object TextCodepage,
            object TextVisualLayout, object Local)
        {
            string file = (string)Filename;
            if (FileFormat is XlFileFormat format && format == XlFileFormat.xlHtml)
                File.WriteAllText(file, ToHtml(), Encoding.UTF8);
            else
                Package.SaveAs(new FileInfo(file));
        }

        /// <summary>Lets go of the workbook's package and takes it out of the application's workbooks. Saving
        /// on close is not stood in for: SaveChanges must be false.</summary>
        public void Close(object SaveChanges, object Filename, object RouteWorkbook)
        {
            if (SaveChanges is bool save && save)
                throw new NotSupportedException("This stand-in closes workbooks without saving only");
            Package.Dispose();
            owner.Remove(this);
        }

        /// <summary>Each sheet as a heading and a table of the cells' displayed texts.</summary>
        internal string ToHtml()
        {
            var html = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>")
                .Append(WebUtility.HtmlEncode(name)).Append("</title></head><body>\n");
            foreach (ExcelWorksheet sheet in Package.Workbook.Worksheets)
            {
                html.Append("<h3>").Append(WebUtility.HtmlEncode(sheet.Name)).Append("</h3>\n<table border=\"1\" cellspacing=\"0\">\n");
                if (sheet.Dimension != null)
                {
                    for (int row = 1; row <= sheet.Dimension.End.Row; row++)
                    {
                        html.Append("<tr>");
                        for (int col = 1; col <= sheet.Dimension.End.Column; col++)
                            html.Append("<td>").Append(WebUtility.HtmlEncode(sheet.Cells[row, col].Text)).Append("</td>");
                        html.Append("</tr>\n");
                    }
                }
                html.Append("</table>\n");
            }
            return html.Append("</body></html>\n").ToString();
        }

        /// <summary>A workbook opened from a file shows that file; a new one is saved to the temp folder first.</summary>
        internal void Show()
        {
            string file = path;
            if (file == null)
            {
                file = Path.Combine(Path.GetTempPath(), name + "_" + Guid.NewGuid().ToString("N") + ".xlsx");
                Package.SaveAs(new FileInfo(file));
            }
            StandIn.Shell.Show(file);
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly ExcelWorkbook workbook;

        internal Sheets(ExcelWorkbook workbook)
        {
            this.workbook = workbook;
        }

        /// <summary>By position (from 1) or by name.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                ExcelWorksheet sheet = Index is string sheetName ? workbook.Worksheets[sheetName] : workbook.Worksheets[Convert.ToInt32(Index)];
                if (sheet == null)
                    throw new ArgumentOutOfRangeException(nameof(Index), Index, "No such sheet");
                return new Worksheet(sheet);
            }
        }

        /// <summary>Adds one worksheet named SheetN, placed before or after the given sheet, else last.</summary>
        public Worksheet Add(object Before, object After, object Count, object Type)
        {
            int n = workbook.Worksheets.Count + 1;
            while (workbook.Worksheets["Sheet" + n] != null)
                n++;
            ExcelWorksheet sheet = workbook.Worksheets.Add("Sheet" + n);
            if (Before is Worksheet before)
                workbook.Worksheets.MoveBefore(sheet.Name, before.Sheet.Name);
            else if (After is Worksheet after)
                workbook.Worksheets.MoveAfter(sheet.Name, after.Sheet.Name);
            return new Worksheet(sheet);
        }

        public IEnumerator GetEnumerator()
        {
            foreach (ExcelWorksheet sheet in workbook.Worksheets)
                yield return new Worksheet(sheet);
        }
    }

    public class Worksheet
    {
        internal Worksheet(ExcelWorksheet sheet)
        {
            Sheet = sheet;
            Cells = new Range(sheet);
        }

        internal ExcelWorksheet Sheet { get; private set; }
        public Range Cells { get; private set; }

        public string Name
        {
            get { return Sheet.Name; }
            set { Sheet.Name = value; }
        }

        public void Activate()
        {
            Sheet.Select();
        }
    }

    public class Range
    {
        private readonly ExcelWorksheet sheet;
        private readonly int row, column;

        internal Range(ExcelWorksheet sheet, int row = 0, int column = 0)
        {
            this.sheet = sheet;
            this.row = row;
            this.column = column;
        }

        /// <summary>The cell at row and column (from 1); setting it sets the cell's value, as Excel's default member does.</summary>
        public dynamic this[object RowIndex, object ColumnIndex]
        {
            get { return new Range(sheet, Convert.ToInt32(RowIndex), Convert.ToInt32(ColumnIndex)); }
            set { new Range(sheet, Convert.ToInt32(RowIndex), Convert.ToInt32(ColumnIndex)).Value2 = value is Range range ? range.Value2 : value; }
        }

        public object Value2
        {
            get { return sheet.Cells[row, column].Value; }
            set
            {
                sheet.Cells[row, column].Value = value is DBNull ? null : value;
                if (value is DateTime)
                    sheet.Cells[row, column].Style.Numberformat.Format = "m/d/yy h:mm";   // Excel's built-in date and time, shown in the reader's locale
            }
        }
    }

    public enum XlFileFormat
    {
        xlHtml = 44,
    }

    public enum XlSaveAsAccessMode
    {
        xlExclusive = 3,
        xlNoChange = 1,
        xlShared = 2,
    }

    public enum XlSheetType
    {
        xlChart = -4109,
        xlDialogSheet = -4116,
        xlExcel4IntlMacroSheet = 4,
        xlExcel4MacroSheet = 3,
        xlWorksheet = -4167,
    }
}
