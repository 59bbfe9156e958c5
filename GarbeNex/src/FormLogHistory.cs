/*
 * Shows the change log of one record: it fetches log rows for Nr and Year, turns each into a line
 * with user and time followed by one line per changed field, and binds that table to the read-only
 * grid. Rows with a machine name are shown as insertions of three fixed fields; other rows list
 * every non-empty column from the fifth on. Nr and Year must be set before the form loads, since
 * the Load handler reads them.
 */
using System;
using System.Windows.Forms;
using System.Data;

namespace GarbeNex
{
  public partial class FormLogHistory : Form
  {
    #region Constructor
    public FormLogHistory()
    {
      InitializeComponent();
    }

    #endregion

    #region Properties

    public Int64 Nr { get; set; }

    public Int32 Year { get; set; }

    #endregion

    #region Public Methods

    #endregion

    #region Private Methods

    private void LoadHistory()
    {
      DataSet ds;
      ds = Globals.DbManager.GetLogHistory(Nr, Year);


      // The grid columns come from this table, whose column names are later used as keys for
      // format and header settings.
      DataTable dt = new DataTable();
      dt.Columns.Add("USERNAME", typeof(string));
      dt.Columns.Add("MODIFICATIONDATE", typeof(DateTime));
      dt.Columns.Add("DBFIELD", typeof(string));
      dt.Columns.Add("MODIFICATION", typeof(string));

      foreach (DataRow row in ds.Tables[0].Rows)
      {
        string userName = row.Field<string>("USERNAME");
        DateTime modificationDate = row.Field<DateTime>("MODIFICATIONDATE");
        // Each log row starts with a line carrying only user and date; the detail lines below it
        // leave both blank.
        dt.Rows.Add(
          new object[] {userName, modificationDate, string.Empty, string.Empty});

        // A non-empty MACHINE_NAME marks the row as an insertion, so only three fixed columns are
        // shown, each prefixed with the insertion text.
        if (! string.IsNullOrEmpty(row.Field<string>("MACHINE_NAME")))
        {
          string dbFieldName = Globals.Lang.GetMsg("code_" + row.Table.Columns["THEDATE"].ColumnName);
          // Keeps the value from its first '>' on, e.g. 'old>new' becomes '>new'.
          int ind = row.Field<string>(row.Table.Columns["THEDATE"].ColumnName).IndexOf(">");
          string newValue = row.Field<string>(row.Table.Columns["THEDATE"].ColumnName).Substring(ind);
          string modif = Globals.Lang.GetMsg("FormLogHistoryInsertion") + newValue;
          dt.Rows.Add(
            new object[] { string.Empty, null, dbFieldName, modif });

          dbFieldName = Globals.Lang.GetMsg("code_" + row.Table.Columns["OPERATION_CODE"].ColumnName);
          ind = row.Field<string>(row.Table.Columns["OPERATION_CODE"].ColumnName).IndexOf(">");
          newValue = row.Field<string>(row.Table.Columns["OPERATION_CODE"].ColumnName).Substring(ind);
          modif = Globals.Lang.GetMsg("FormLogHistoryInsertion") + newValue;
          dt.Rows.Add(
            new object[] { string.Empty, null, dbFieldName, modif });

          dbFieldName = Globals.Lang.GetMsg("code_" + row.Table.Columns["CAUSE_OF_BAD_PIECES"].ColumnName);
          // A null or empty cause is shown as '> 0' instead of being cut.
          ind = string.IsNullOrEmpty(row.Field<string>(row.Table.Columns["CAUSE_OF_BAD_PIECES"].ColumnName)) ? 0 : row.Field<string>(row.Table.Columns["CAUSE_OF_BAD_PIECES"].ColumnName).IndexOf(">");
          newValue = ind == 0 ? "> 0" : row.Field<string>(row.Table.Columns["CAUSE_OF_BAD_PIECES"].ColumnName).Substring(ind);
          modif = Globals.Lang.GetMsg("FormLogHistoryInsertion") + newValue;
          dt.Rows.Add(
            new object[] { string.Empty, null, dbFieldName, modif });
        }
        else
        {
          // Columns 0 to 3 are skipped; each later column with a non-empty string gives one line,
          // labelled by looking up 'code_' plus the column name.
          for (int i = 4; i < row.Table.Columns.Count; i++)
          {
            if (!string.IsNullOrEmpty(row.Field<string>(row.Table.Columns[i].ColumnName)))
            {
              string dbFieldName = Globals.Lang.GetMsg("code_" + row.Table.Columns[i].ColumnName);
              string modif = row.Field<string>(row.Table.Columns[i].ColumnName);
              dt.Rows.Add(
                new object[] {string.Empty, null, dbFieldName, modif });
            }
          }
        }
      }

      // DataSource must be set first, because the grid builds its columns from dt and the lines
      // below look them up by name.
      dgvLogHistory.DataSource = dt;

      dgvLogHistory.Columns["MODIFICATIONDATE"].DefaultCellStyle.Format = "dd.MM.yyyy HH:mm:ss";
      dgvLogHistory.Columns["MODIFICATIONDATE"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
      dgvLogHistory.Columns["MODIFICATION"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

      dgvLogHistory.Columns["USERNAME"].HeaderText = Globals.Lang.GetMsg("FormLogHistoryUsername");
      dgvLogHistory.Columns["MODIFICATIONDATE"].HeaderText = Globals.Lang.GetMsg("FormLogHistoryModificationDate");
      dgvLogHistory.Columns["DBFIELD"].HeaderText = Globals.Lang.GetMsg("FormLogHistoryDbField");
      dgvLogHistory.Columns["MODIFICATION"].HeaderText = Globals.Lang.GetMsg("FormLogHistoryModification");
    }

    #endregion

    #region EventHandlers

    private void FormLogHistory_Load(object sender, EventArgs e)
    {
      LoadHistory();

      this.Text = Globals.Lang.GetMsg("FormLogHistory", new []{Nr.ToString()});
      btnClose.Text = Globals.Lang.GetMsg("btnClose");
    }

    #endregion
  }
}
