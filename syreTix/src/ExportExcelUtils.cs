using OfficeOpenXml;
using System;
using System.Collections.Generic;
using System.Data;

namespace syreTix
{
    /// <summary>
    /// One machine's worksheet of an export and the range its data was loaded into.
    /// </summary>
    public class MachineData
    {
        public string Name { get; private set; }
        public ExcelWorksheet Worksheet { get; set; }
        public ExcelRangeBase Range { get; set; }

        public MachineData(string name)
        {
            Name = name;
        }
    }

    /// <summary>
    /// The rows of an export split by machine, in the order the machines first appear.
    /// </summary>
    public class ExtractionData
    {
        private readonly Dictionary<string, LogExportData> machines = new Dictionary<string, LogExportData>();
        private readonly List<string> names = new List<string>();

        public LogExportData this[string machineName] { get { return machines[machineName]; } }

        public List<string> GetMachineNameList()
        {
            return new List<string>(names);
        }

        internal void Add(string machineName, LogExportData data)
        {
            names.Add(machineName);
            machines.Add(machineName, data);
        }
    }

    /// <summary>
    /// A reader over the rows of a log export table, handed to LoadFromDataReader.
    /// A reader built with primed = false expects one Read() call before it is handed on:
    /// that call only primes it, and the first row is still read by the loader.
    /// </summary>
    public class LogExportData : IDataReader
    {
        private readonly DataTableReader reader;
        private bool primed;

        public LogExportData(DataTable table, bool primed)
        {
            reader = table.CreateDataReader();
            this.primed = primed;
        }

        public bool Read()
        {
            if (!primed)
            {
                primed = true;
                return reader.HasRows;
            }
            return reader.Read();
        }

        public int FieldCount { get { return reader.FieldCount; } }
        public object this[int i] { get { return reader[i]; } }
        public object this[string name] { get { return reader[name]; } }
        public int Depth { get { return 0; } }
        public bool IsClosed { get { return reader.IsClosed; } }
        public int RecordsAffected { get { return -1; } }
        public void Close() { reader.Close(); }
        public void Dispose() { reader.Dispose(); }
        public DataTable GetSchemaTable() { return reader.GetSchemaTable(); }
        public bool NextResult() { return false; }
        public string GetName(int i) { return reader.GetName(i); }
        public int GetOrdinal(string name) { return reader.GetOrdinal(name); }
        public string GetDataTypeName(int i) { return reader.GetDataTypeName(i); }
        public Type GetFieldType(int i) { return reader.GetFieldType(i); }
        public object GetValue(int i) { return reader.GetValue(i); }
        public int GetValues(object[] values) { return reader.GetValues(values); }
        public bool IsDBNull(int i) { return reader.IsDBNull(i); }
        public bool GetBoolean(int i) { return reader.GetBoolean(i); }
        public byte GetByte(int i) { return reader.GetByte(i); }
        public long GetBytes(int i, long fieldOffset, byte[] buffer, int bufferoffset, int length) { return reader.GetBytes(i, fieldOffset, buffer, bufferoffset, length); }
        public char GetChar(int i) { return reader.GetChar(i); }
        public long GetChars(int i, long fieldoffset, char[] buffer, int bufferoffset, int length) { return reader.GetChars(i, fieldoffset, buffer, bufferoffset, length); }
        public Guid GetGuid(int i) { return reader.GetGuid(i); }
        public short GetInt16(int i) { return reader.GetInt16(i); }
        public int GetInt32(int i) { return reader.GetInt32(i); }
        public long GetInt64(int i) { return reader.GetInt64(i); }
        public float GetFloat(int i) { return reader.GetFloat(i); }
        public double GetDouble(int i) { return reader.GetDouble(i); }
        public string GetString(int i) { return reader.GetString(i); }
        public decimal GetDecimal(int i) { return reader.GetDecimal(i); }
        public DateTime GetDateTime(int i) { return reader.GetDateTime(i); }
        public IDataReader GetData(int i) { return reader.GetData(i); }
    }

    /// <summary>
    /// Helpers of the template export (ExportWorker).
    /// </summary>
    public static class ExportExcelUtils
    {
        public static readonly string MACHINE_COLUMN = "machine_name";
        private const string FORMAT_DATE_TIME = "dd.MM.yyyy HH:mm";

        /// <summary>
        /// Splits the table by the machine_name column into one reader per machine.
        /// </summary>
        public static ExtractionData BuildOneDataReaderProMachine(DataTable dataTable)
        {
            ExtractionData extractionData = new ExtractionData();
            Dictionary<string, DataTable> tables = new Dictionary<string, DataTable>();
            List<string> order = new List<string>();
            foreach (DataRow row in dataTable.Rows)
            {
                string machineName = Convert.ToString(row[MACHINE_COLUMN]);
                if (!tables.ContainsKey(machineName))
                {
                    tables.Add(machineName, dataTable.Clone());
                    order.Add(machineName);
                }
                tables[machineName].ImportRow(row);
            }
            foreach (string machineName in order)
            {
                extractionData.Add(machineName, new LogExportData(tables[machineName], false));
            }
            return extractionData;
        }

        /// <summary>
        /// Gives the date format to the DateTime columns (1-based positions) below the heading
        /// row, then fits the column widths.
        /// </summary>
        public static void FormatColumns(ExcelRangeBase range, bool isFirstColumnHeading, List<int> dateTimeColumns)
        {
            if (range == null)
                return;
            int firstRow = range.Start.Row + (isFirstColumnHeading ? 1 : 0);
            foreach (int col in dateTimeColumns)
            {
                int column = range.Start.Column + col - 1;
                if (firstRow <= range.End.Row && column <= range.End.Column)
                    range.Worksheet.Cells[firstRow, column, range.End.Row, column].Style.Numberformat.Format = FORMAT_DATE_TIME;
            }
            range.AutoFitColumns();
        }
    }
}
