/*
 * Takes a snapshot of a spreadsheet range's cell values once, when the object is built, and then
 * returns them by 1-based row and column relative to the range, either raw or as text.
 */
using OfficeOpenXml;

namespace TmsnetPlugin
{
    class Page
    {
        readonly ExcelRange pageRange;
        readonly object[,] values;

        public Page(ExcelRange pageRange)
        {
            this.pageRange = pageRange;
            // A single-cell range yields a scalar instead of an array, so it is wrapped in a 1x1
            // array and GetValue(1, 1) still works.
            this.values = pageRange.Value as object[,] ?? new object[,] { { pageRange.Value } };

        }
        public ExcelRange PageRange
        {
            get { return pageRange; }
        }

        public object GetValue(int row, int col)
        {

            return values[row - 1, col - 1];
        }

        public string GetValueOfString(int row, int col)
        {
            object cell = values[row - 1, col - 1];
            return (cell is string) ? cell as string : cell?.ToString();
        }

    }
}
