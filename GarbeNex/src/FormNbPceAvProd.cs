/*
 * Dialog that edits two per-machine piece counters and sends them to a server over TCP. The caller
 * sets machine name, server address, port and both current counts, which Load copies into the text
 * boxes. OK or Enter runs SaveData, which sends only when a box differs from its starting value
 * and sets DialogResult to OK on success, otherwise to Cancel with ErrMsg filled.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using syreTix;

namespace GarbeNex
{
  public partial class FormNbPceAvProd : Form
  {
    #region Constructor
    public FormNbPceAvProd()
    {
      InitializeComponent();
      Globals.SetContainerLanguage(this, new[] { tbNbPceApNlleSerie.Name, tbNbPceAvProd.Name });
    }
    #endregion

    #region Properties

    public string MachineName { get; set; }

    public string ServerIpAddress { get; set; }

    public Int32 ServerPort { get; set; }

    public Int32 CptNbPceApNlleSerie { get; set; }

    public Int32 CptNbPceAvProd { get; set; }

    /// <summary>
    /// Filled by the out parameter of each send and by caught exceptions.
    /// </summary>
    public string ErrMsg
    {
      get { return errMsg; }
    }

    #endregion

    #region Public Methods

    #endregion

    #region Private Methods

    #endregion

    #region Fields

    string errMsg = string.Empty;

    #endregion

    #region EventHandlers

    private void FormNbPceAvProd_Load(object sender, EventArgs e)
    {
      string machine = MachineName != null ? string.Format(" - {0}", MachineName) : string.Empty;
      this.Text = Globals.Lang.GetMsg("FormNbPceAvProd") + machine;
      tbNbPceApNlleSerie.Text = CptNbPceApNlleSerie.ToString();
      tbNbPceAvProd.Text = CptNbPceAvProd.ToString();
    }

    private void btnOk_Click(object sender, EventArgs e)
    {
      this.DialogResult = SaveData() ? DialogResult.OK : DialogResult.Cancel;
    }

    /// <summary>
    /// Set in KeyDown, which fires before KeyPress for the same key, so KeyPress can drop the
    /// character.
    /// </summary>
    private bool nonNumberEntered = false;

    private void tb_KeyPress(object sender, KeyPressEventArgs e)
    {
      if (nonNumberEntered == true)
      {
        // Stop the character from being entered into the control since it is non-numerical.
        e.Handled = true;
      }
    }

    /// <summary>
    /// Shared by both text boxes: top-row or keypad digits and Backspace are let through, any other
    /// key is blocked; Enter saves and closes.
    /// </summary>
    private void tbNbPceAvProd_KeyDown(object sender, KeyEventArgs e)
    {
      if (e.KeyCode == Keys.Return)
      {
        nonNumberEntered = false;
        this.DialogResult = SaveData() ? DialogResult.OK : DialogResult.Cancel;
      }
      else if ((e.KeyValue >= (int)Keys.NumPad0) && (e.KeyValue <= (int)Keys.NumPad9))
        nonNumberEntered = false;
      else if ((e.KeyValue >= (int)Keys.D0) && (e.KeyValue <= (int)Keys.D9))
        nonNumberEntered = false;
      else if (e.KeyCode == Keys.Back)
        nonNumberEntered = false;
      else
        nonNumberEntered = true;
    }
    #endregion

    private bool SaveData()
    {
      int ret = 0;
      try
      {
        // Compares as strings, so a count of 5 with text '05' counts as changed and is sent.
        if (!CptNbPceApNlleSerie.ToString().Equals(tbNbPceApNlleSerie.Text) || !CptNbPceAvProd.ToString().Equals(tbNbPceAvProd.Text))
        {
          // Message is '°', machine name, '-S11-ON-', the value, then ')'; the S12 message for the
          // second count follows only if this send returned 0.
          ret = SClientTCP.SendStringSync("°" + MachineName + "-S11-ON-" + tbNbPceApNlleSerie.Text + ")",
            ServerIpAddress, ServerPort, Globals.SendStringSyncTimeout, out errMsg);
          if (ret == 0)
          {
            ret = SClientTCP.SendStringSync("°" + MachineName + "-S12-ON-" + tbNbPceAvProd.Text + ")",
              ServerIpAddress, ServerPort, Globals.SendStringSyncTimeout, out errMsg);
            Thread.Sleep(200);
          }
        }

        // True when the last send returned 0, or when nothing was sent.
        return ret == 0;
      }
      catch (Exception ex)
      {
        errMsg = ex.Message;
        return false;
      }
    }
  }

}
