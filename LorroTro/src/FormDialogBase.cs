/*
 * Base form for dialogs built in code. Subclasses call AddField and AddWide from their
 * constructors to add rows, and use Msg for translated texts. The field table fills the window
 * above a bottom button bar. Enter presses OK and Escape presses Cancel.
 */
using System.Drawing;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Layout shared by the small dialogs of the plugin: labelled fields in a column, then OK and
    /// Cancel (OK carries DialogResult.OK; a handler that fails sets DialogResult back to None).
    /// </summary>
    public class FormDialogBase : Form
    {
        protected readonly TableLayoutPanel Fields = new TableLayoutPanel();
        protected readonly Button BtnOk = new Button();
        protected readonly Button BtnCancel = new Button();

        public FormDialogBase()
        {
            Fields.Dock = DockStyle.Fill;
            Fields.ColumnCount = 2;
            Fields.AutoScroll = true;
            // Column 0 is a fixed 150 pixels wide for the labels, and column 1 takes the rest of
            // the width.
            Fields.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150));
            Fields.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            BtnOk.DialogResult = DialogResult.OK;
            BtnCancel.DialogResult = DialogResult.Cancel;
            // With right-to-left flow the first button added sits at the right edge, so Cancel
            // ends up rightmost with OK to its left.
            buttons.Controls.Add(BtnCancel);
            buttons.Controls.Add(BtnOk);
            // Fields is added before the button bar, so the bar is docked to the bottom first and
            // the fill takes only the space that is left.
            Controls.Add(Fields);
            Controls.Add(buttons);
            AcceptButton = BtnOk;
            CancelButton = BtnCancel;
            StartPosition = FormStartPosition.CenterParent;
            FormBorderStyle = FormBorderStyle.Sizable;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(420, 260);
            if (Globals.Lang != null)
            {
                BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
                BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
            }
        }

        /// <summary>Adds a row: the translated label of langKey, then the control.</summary>
        protected T AddField<T>(string langKey, T control) where T : Control
        {
            control.Dock = DockStyle.Fill;
            if (string.IsNullOrEmpty(control.Name)) control.Name = langKey;
            // Each call adds one auto-sized row, and the label and the control fill its two cells
            // in that order.
            Fields.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            Fields.Controls.Add(new Label { Text = Globals.Lang != null ? Globals.Lang.GetMsg(langKey) : langKey, AutoSize = true, Anchor = AnchorStyles.Left });
            Fields.Controls.Add(control);
            return control;
        }

        /// <summary>Adds a control over both columns, taking the remaining height.</summary>
        protected T AddWide<T>(T control) where T : Control
        {
            control.Dock = DockStyle.Fill;
            Fields.Controls.Add(control);
            Fields.SetColumnSpan(control, 2);
            // The percent row takes the spare height, while the rows added by AddField stay at
            // their content size.
            Fields.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            return control;
        }

        protected string Msg(string key)
        {
            // Without a language object the key itself is returned, which is the same fallback
            // AddField uses for its labels.
            return Globals.Lang != null ? Globals.Lang.GetMsg(key) : key;
        }
    }
}
