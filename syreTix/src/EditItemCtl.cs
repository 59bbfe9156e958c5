/*
 * A WinForms user control that edits one EditItem value. It pairs a caption label with one editor
 * chosen by the item's type: a text box for string, Int64 and double values, a drop-down list for
 * string choices, or a check box for booleans. InitEdition binds the item, fills the editor and
 * subscribes to the item's SetValue and Reset events, so changes made elsewhere show up in the
 * editor. User edits go through the change handlers, which filter or clamp the input and push it
 * into the item. afterControl_Changed then refreshes tooltips, the reset button and the highlight
 * colors, and raises ChangedValue. The settingValByProgram flag stops that path while the code
 * itself writes to the controls.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace syreTix
{
    internal class EditItemCtl : UserControl
    {
        /// <summary>
        /// The item being edited. It stays null until InitEdition or the first read of Item, and
        /// the SetValue and Reset handlers are attached to whichever item is stored here.
        /// </summary>
        internal EditItem fItem = null;
        /// <summary>
        /// Background used on the editor and the reset button while Item.Changed is true.
        /// InitEdition replaces it with its ColorChange argument.
        /// </summary>
        private Color fColorChange = Color.Yellow;
        /// <summary>
        /// While true, tb_TextChanged, checkBox_CheckedChanged and cb_SelectedIndexChanged return
        /// at once. Code that writes to the controls sets it, so those writes do not loop back into
        /// the item or raise ChangedValue.
        /// </summary>
        private bool settingValByProgram = false;
        /// <summary>
        /// Designer default backgrounds, captured in the constructor. They are restored whenever
        /// the item reports no change.
        /// </summary>
        private Color tbColor;
        private Color cbColor;
        private Color checkBoxColor;
        /// <summary>
        /// Words used to build the limitation text in tooltips. InitEdition sets them and they are
        /// null before that call.
        /// </summary>
        private string fMaxCaption;
        private string fMinCaption;
        private string fCharactersCaption;
        private string fForbiddenCharactersCaption;
        private string fTrueCaption;
        private string fFalseCaption;

        private IContainer components;
        private Label lbCaption;
        private TextBox textBox;
        private Button btnReset;
        private ToolTip toolTip1;
        private Button btnHelp;
        private CheckBox checkBox;
        private ComboBox combo;

        // events
        public event ChangedValueHandler ChangedValue;
        /// <summary>
        /// Raised at the end of afterControl_Changed, after the colors and the reset button have
        /// been updated.
        /// </summary>
        public delegate void ChangedValueHandler(EditItemCtl sender);
        public event EnterPressedHandler EnterPressed;
        public delegate void EnterPressedHandler(EditItemCtl sender);

        public EditItemCtl()
        {
            // The default colors are read after InitializeComponent, so they are the designer's
            // values and not yet any highlight color.
            InitializeComponent();
            tbColor = textBox.BackColor;
            cbColor = combo.BackColor;
            checkBoxColor = checkBox.BackColor;

        }

        /// <summary>
        /// The designer gives the check box and the label an explicit SystemColors.Control
        /// background, so they would not follow the parent's color; the setter copies the new color
        /// to them. The text box and the combo keep their own backgrounds.
        /// </summary>
        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                base.BackColor = value;
                checkBox.BackColor = value;
                lbCaption.BackColor = value;
            }
        }
        /// <summary>
        /// Creates a placeholder item the first time it is read before InitEdition, so handlers
        /// that read Item get an object instead of null. InitEdition detaches this placeholder's
        /// handlers when it binds the real item.
        /// </summary>
        internal EditItem Item
        {
            get
            {
                if (fItem == null)
                {
                    fItem = new EditItem("Tag", "Caption", "ToolTipHelp", "Value", 15, null);
                    fItem.SetValue += fItem_SetValue;
                    fItem.Reset += fItem_Reset;
                }
                return fItem;
            }
        }

        /// <summary>
        /// Binds Item to this control and shows its value in the matching editor. A null Item
        /// throws. The captions are stored before the type switch because the handlers run from
        /// that switch, and they reach setToolTips and getLimitationCaption, which read the
        /// captions.
        /// </summary>
        internal void InitEdition
            (EditItem Item, string ResetCaption, string MaxCaption, string MinCaption, string CharactersCaption, string ForbiddenCharactersCaption, string TrueCaption, string FalseCaption, Color ColorChange)
        {
            if (Item == null)
                throw new Exception("EditItem.InitEdition needs Item not to be null");
            // Keeps the text box, combo and check box writes below from firing the handlers before
            // the editor is fully set up.
            settingValByProgram = true;
            fMaxCaption = MaxCaption;
            fMinCaption = MinCaption;
            fCharactersCaption = CharactersCaption;
            fForbiddenCharactersCaption = ForbiddenCharactersCaption;
            fTrueCaption = TrueCaption;
            fFalseCaption = FalseCaption;
            // Detaches from the previously bound item so its events no longer rewrite this
            // control. Without this step, two items would both drive the same editor.
            if (fItem != null)
            {
                fItem.SetValue -= fItem_SetValue;
                fItem.Reset -= fItem_Reset;
            }
            fItem = Item;
            fItem.SetValue += fItem_SetValue;
            fItem.Reset += fItem_Reset;
            fColorChange = ColorChange;

            // Generic text for every type. The double case below overwrites it with the round-trip
            // format.
            textBox.Text = "";
            if (Item.Value != null)
                textBox.Text = Item.Value.ToString();
            
            lbCaption.Text = Item.Caption;
            btnReset.Text = ResetCaption;
            switch (Item.Type)
            {
                case EditItem.ItemType.ValString:
                    textBox.Visible = true;
                    textBox.BackColor = tbColor;
                    combo.Visible = false;
                    checkBox.Visible = false;
                    // The flag is cleared before the direct handler call, so that call validates
                    // the text once and runs afterControl_Changed. That sets the colors, tooltips
                    // and reset button for the new item and raises ChangedValue.
                    settingValByProgram = false;
                    tb_TextChanged(textBox, null);
                    break;
                case EditItem.ItemType.ValStringChoice:
                    textBox.Visible = false;
                    combo.Visible = true;
                    combo.BackColor = cbColor;
                    combo.Items.Clear();
                    // j holds the first index whose choice string equals the value's text. For
                    // example, with choices {"a","b","a"} and value "a", j is 0. If nothing
                    // matches, SelectedIndex is left as it is after Items.Clear.
                    int j = -1;
                    for (int i = 0; i < Item.ValueChoices.Length; i++)
                    {
                        combo.Items.Insert(i, Item.ValueChoices[i]);
                        if ((j == -1) && (Item.Value != null) && (Item.ValueChoices[i] == Item.Value.ToString()))
                            j = i;
                    }
                    if (j != -1)
                        combo.SelectedIndex = j;
                    checkBox.Visible = false;
                    settingValByProgram = false;
                    cb_SelectedIndexChanged(combo, null);
                    break;
                case EditItem.ItemType.ValInt64:
                    textBox.Visible = true;
                    textBox.BackColor = tbColor;
                    combo.Visible = false;
                    checkBox.Visible = false;
                    settingValByProgram = false;
                    tb_TextChanged(textBox, null);
                    break;
                case EditItem.ItemType.ValDouble:
                    textBox.Text = "";
                    // The "R" format writes a double that parses back to the same value, so the
                    // check in tb_TextChanged sees the stored number and not a rounded one.
                    if (Item.Value != null)
                        textBox.Text = ((Double)Item.Value).ToString("R");
                    textBox.Visible = true;
                    textBox.BackColor = tbColor;
                    combo.Visible = false;
                    checkBox.Visible = false;
                    settingValByProgram = false;
                    tb_TextChanged(textBox, null);
                    break;
                case EditItem.ItemType.ValBool:
                    textBox.Visible = false;
                    combo.Visible = false;
                    checkBox.Visible = true;
                    checkBox.BackColor = checkBoxColor;
                    // A null boolean value is shown unchecked.
                    checkBox.Checked = false;
                    if (Item.Value != null)
                        checkBox.Checked = (bool)Item.Value;
                    settingValByProgram = false;
                    checkBox_CheckedChanged(checkBox, null);
                    break;
            }
            // Clears the flag for item types that none of the cases above handle.
            settingValByProgram = false;
        }

        private void OnChangedValue()
        {
            if (ChangedValue != null)
                ChangedValue(this);
        }
        private void OnEnterPressed()
        {
            if (EnterPressed != null)
                EnterPressed(this);
        }

        /// <summary>
        /// Walks up the Parent chain and returns the first ancestor that is an EditCtl. It skips
        /// this control itself and returns null when there is no such ancestor or when the walk
        /// throws.
        /// </summary>
        private EditCtl getEditCtlContainer()
        {
            try
            {
                Control ctl = this;
                while ((ctl != null) && (!(ctl is EditCtl)))
                {
                    ctl = ctl.Parent;
                    if (ctl is EditCtl)
                        return (EditCtl)ctl;
                }
            }
            catch
            {
            }
            return null;
        }

        /// <summary>
        /// Lays out the row: caption at the left, the editor starting at a shared caption width,
        /// and the help and reset buttons flush right. Any exception is swallowed, so a failed
        /// layout leaves the controls where they were.
        /// </summary>
        private void EditItemCtl_Resize(object sender, EventArgs e)
        {
            try
            {
                int maxSizeLabel = 0;
                // Inside an EditCtl, the widest caption seen so far is stored on the container and
                // only ever grows. Every row then starts its editor at the same x. Rows laid out
                // earlier move only when they resize again.
                EditCtl editCtl = getEditCtlContainer();
                if (editCtl != null)
                {
                    if (editCtl.MaxCaptionWidth < this.lbCaption.Width)
                        editCtl.MaxCaptionWidth = this.lbCaption.Width;
                    maxSizeLabel = editCtl.MaxCaptionWidth;
                }
                else
                {
                    maxSizeLabel = this.lbCaption.Width;
                }

                // some constants are needed for adjust to special situations and windows versions
                const int positionOfEditAreaVert = 4;
                // Offset added to the text box's Top, chosen by border style so the text lines up
                // with the combo in the same row.
                int positionOfEditAreaHori = 4;
                switch (textBox.BorderStyle)
                {
                    case BorderStyle.None:
                        positionOfEditAreaHori = 4;
                        break;
                    case BorderStyle.FixedSingle:
                        positionOfEditAreaHori = 2;
                        break;
                    case BorderStyle.Fixed3D:
                        positionOfEditAreaHori = 1;
                        break;
                }

                const int heightOfCheckBoxPlusOne = 3;

                // The combo's height serves as the row height. It sizes the label, the reset
                // button's height and both sides of the square help button.
                int heightOfComboBoxPlusOne = combo.Height;

                int Left = this.ClientRectangle.Left;
                int ctlLeft = Left + maxSizeLabel;
                // Half of the width right of the caption, doubled again below, so an odd pixel is
                // dropped. Example: client width 353 and caption width 80 give 136, then 272,
                // minus a 45-pixel reset and a 21-pixel help button, leaving an editor width of
                // 206.
                int controlWidth = (this.ClientRectangle.Width - ctlLeft) / 2;
                int Top = this.ClientRectangle.Top;
                lbCaption.Top = Top + positionOfEditAreaVert;
                lbCaption.Left = Left;
                lbCaption.Height = heightOfComboBoxPlusOne - positionOfEditAreaVert;
                int widthResetBtn = 0;
                if (btnReset.Visible)
                {
                    widthResetBtn = btnReset.Width;
                }
                int heightHelpBtn = 0;
                if (btnHelp.Visible)
                {
                    // The help button takes width from the editor only when visible, and it is as
                    // wide as it is tall.
                    heightHelpBtn = heightOfComboBoxPlusOne;
                }
                if (textBox.Visible)
                {
                    textBox.Top = Top + positionOfEditAreaHori;
                    textBox.Left = ctlLeft;
                    textBox.Width = controlWidth * 2 - (widthResetBtn) - (heightHelpBtn);
                }
                if (combo.Visible)
                {
                    combo.Top = Top;
                    combo.Left = ctlLeft;
                    combo.Width = controlWidth * 2 - (widthResetBtn) - (heightHelpBtn);
                }
                if (checkBox.Visible)
                {
                    checkBox.Top = Top + heightOfCheckBoxPlusOne + 1;
                    checkBox.Left = ctlLeft;
                }
                #region set control locations, which are always visible
                if (btnHelp.Visible)
                {
                    btnHelp.Top = Top;
                    // Help sits at the right edge and reset sits just left of it, so hiding the
                    // help button moves reset to the edge.
                    btnHelp.Left = ClientRectangle.Width - (heightHelpBtn);
                    btnHelp.Width = heightHelpBtn;
                    btnHelp.Height = heightOfComboBoxPlusOne;
                }
                if (btnReset.Visible)
                {
                    btnReset.Top = Top;
                    btnReset.Left = ClientRectangle.Width - heightHelpBtn - btnReset.Width;
                    btnReset.Height = heightOfComboBoxPlusOne;
                }
                #endregion
            }
            catch
            {
            }
        }
        /// <summary>
        /// Returns one PasswordChar per typed character, so tooltips show no masked text. For
        /// example, "abc" with '*' gives "***".
        /// </summary>
        private string getTextBoxTextOrPasswordChars()
        {
            if (textBox.PasswordChar != '\0')
            {
                string s = "";
                for (int i = 0; i < textBox.Text.Length; i++)
                    s += textBox.PasswordChar.ToString();
                return s;
            }
            return textBox.Text;
        }
        /// <summary>
        /// Rebuilds every tooltip from the current caption, the value and the limitation text. The
        /// help button is shown only when its tooltip ends up non-empty.
        /// </summary>
        private void setToolTips()
        {
            toolTip1.SetToolTip(lbCaption, lbCaption.Text + ": " + Item.Value.ToString());
            toolTip1.SetToolTip(textBox, lbCaption.Text + ": " + getTextBoxTextOrPasswordChars() + getLimitationCaption());
            toolTip1.SetToolTip(combo, lbCaption.Text + ": " + combo.Text);
            if (checkBox.Checked)
                toolTip1.SetToolTip(checkBox, lbCaption.Text + ": " + fTrueCaption);
            else
                toolTip1.SetToolTip(checkBox, lbCaption.Text + ": " + fFalseCaption);
            toolTip1.SetToolTip(btnReset, btnReset.Text + " " + lbCaption.Text);
            if (Item.Type == EditItem.ItemType.ValStringChoice)
            {
                try
                {
                    // Choice items take help text per entry, indexed by the selected entry. An
                    // index of -1 or a missing array throws, the exception is swallowed, and the
                    // previous help tooltip stays.
                    toolTip1.SetToolTip(btnHelp, Item.ToolTipHelpChoices[combo.SelectedIndex]);
                }
                catch
                {
                }
            }
            else
            {
                try
                {
                    toolTip1.SetToolTip(btnHelp, Item.ToolTipHelp);
                }
                catch
                {
                }
            }
            string s = toolTip1.GetToolTip(btnHelp);
            btnHelp.Visible = ((s != null) && (s != ""));
        }
        /// <summary>
        /// Text appended to the text box tooltip after a blank line. For an Int64 item with min 0,
        /// max 100 and captions "Min"/"Max", it gives "\n\nMin: 0: Max 100". Choice, boolean and
        /// unknown types get an empty string.
        /// </summary>
        private string getLimitationCaption()
        {
            switch (Item.Type)
            {
                case EditItem.ItemType.ValString:
                    string s = fMaxCaption + " " + Item.MaxTextLength.ToString() + " " + fCharactersCaption;
                    if ((Item.ForbiddenCharacters != null) && (Item.ForbiddenCharacters != ""))
                        s = s + "\n" + fForbiddenCharactersCaption + ": " + Item.ForbiddenCharacters;
                    return "\n\n" + s;
                case EditItem.ItemType.ValStringChoice:
                    return "";
                case EditItem.ItemType.ValInt64:
                    return "\n\n" + fMinCaption + ": " + Item.MinInt64.ToString() + ": " + fMaxCaption + " " + Item.MaxInt64.ToString();
                case EditItem.ItemType.ValDouble:
                    return "\n\n" + fMinCaption + ": " + Item.MinDouble.ToString("R") + " " + fMaxCaption + ": " + Item.MaxDouble.ToString("R");
                case EditItem.ItemType.ValBool:
                    return "";
                default:
                    return "";
            }
        }
        /// <summary>
        /// Strips every occurrence of each forbidden character, then cuts the text to
        /// MaxTextLength, and shows a four-second tooltip under the box with the old text and the
        /// new. Example: forbidden ";," and input "a;b,c" give "abc", and a maximum of 2 then gives
        /// "ab".
        /// </summary>
        private void controlForbiddenCharactersAndTextLength()
        {
            if (Item != null)
            {
                string s = textBox.Text;
                string s2 = s;
                if (Item.ForbiddenCharacters != null)
                {
                    for (int i = 0; i < Item.ForbiddenCharacters.Length; i++)
                    {
                        s2 = s2.Replace(Item.ForbiddenCharacters.Substring(i, 1), "");
                    }
                }
                if (s != s2)
                {
                    s = s2;
                    toolTip1.Show(getTextBoxTextOrPasswordChars() + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                }
                if (s.Length > Item.MaxTextLength)
                {
                    s = s.Substring(0, Item.MaxTextLength);
                    toolTip1.Show(getTextBoxTextOrPasswordChars() + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                }
                // The corrected text is written back only if it differs, which keeps the caret in
                // place during normal typing.
                resetTbTextIfNecessary(s);
            }
        }
        /// <summary>
        /// Parses the text as Int64 and replaces out-of-range numbers with the item's bound.
        /// Example: with min 1 and max 10, "15" becomes "10". Text that fails to parse, including
        /// numbers beyond the Int64 range, falls back to the item's initial value or to an empty
        /// string. tb_TextChanged then marks an empty string red.
        /// </summary>
        private void controlValueInt64AndMinMax()
        {
            if (Item != null)
            {
                string s = textBox.Text;
                Int64 i;
                try
                {
                    i = Int64.Parse(s);
                    if (i < Item.MinInt64)
                    {
                        s = Item.MinInt64.ToString();
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                    if (i > Item.MaxInt64)
                    {
                        s = Item.MaxInt64.ToString();
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                }
                catch
                {
                    if (Item.ValueInitial != null)
                    {
                        s = Item.ValueInitial.ToString();
                        // This runs before the text is replaced, so the colors and tooltips still
                        // reflect the item's current value.
                        afterControl_Changed();
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                    else
                        s = "";
                }
                resetTbTextIfNecessary(s);
            }
        }
        private void controlValueDoubleAndMinMax()
        {
            if (Item != null)
            {
                // Gets the current culture's decimal separator by formatting 0.1 and taking its
                // second character, such as "." from "0.1" or "," from "0,1".
                string decSeparator = 0.1.ToString().Substring(1, 1);
                Double d;
                string s = textBox.Text;
                bool foundSeparator = false;
                string s2 = "";
                // Keeps only the first decimal separator. For example, "1.2.3" becomes "1.23", so
                // a stray second separator does not make the whole entry fail to parse.
                for (int i = 0; i < s.Length; i++)
                {
                    string s3 = s.Substring(i, 1);
                    if (s3 == decSeparator)
                    {
                        if (!foundSeparator)
                        {
                            s2 += s3;
                        }
                        foundSeparator = true;
                    }
                    else
                    {
                        s2 += s3;
                    }
                }
                s = s2;
                try
                {
                    // Double.Parse uses the current culture, which matches the separator found
                    // above.
                    d = Double.Parse(s);
                    if (d < Item.MinDouble)
                    {
                        s = Item.MinDouble.ToString("R");
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                    if (d > Item.MaxDouble)
                    {
                        s = Item.MaxDouble.ToString("R");
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                }
                catch
                {
                    if (Item.ValueInitial != null)
                    {
                        s = Item.ValueInitial.ToString();
                        afterControl_Changed();
                        toolTip1.Show(textBox.Text + "  -->  " + s + getLimitationCaption(), this, textBox.Left, textBox.Height, 4000);
                    }
                    else
                        s = "";
                }
                resetTbTextIfNecessary(s);
            }
        }
        /// <summary>
        /// Writes s into the text box and moves the caret left by the number of characters removed.
        /// Example: "ab;c" with the caret at 3 becomes "abc" with the caret at 2, and a negative
        /// result is clamped to 0. The flag stops the TextChanged raised by this write from running
        /// validation again.
        /// </summary>
        private void resetTbTextIfNecessary(string s)
        {
            if (s != textBox.Text)
            {
                int selStart = textBox.SelectionStart;
                settingValByProgram = true;
                selStart -= textBox.Text.Length - s.Length;
                if (selStart < 0)
                    selStart = 0;
                textBox.Text = s;
                textBox.SelectionLength = 0;
                textBox.SelectionStart = selStart;
                settingValByProgram = false;
            }
        }
        /// <summary>
        /// Entry point for typing. An empty string or a lone "-" counts as unfinished input: the
        /// box turns red and neither the item nor the change state is updated. Otherwise the text
        /// is validated, written back if needed, and then parsed into the item.
        /// </summary>
        private void tb_TextChanged(object sender, EventArgs e)
        {
            if (!settingValByProgram)
            {
                bool doAfter = true;
                switch (Item.Type)
                {
                    case EditItem.ItemType.ValString:
                        controlForbiddenCharactersAndTextLength();
                        Item.setValueString(textBox.Text);
                        break;
                    case EditItem.ItemType.ValInt64:
                        if (((textBox.Text.Length == 0) || (textBox.Text == "-")))
                        {
                            textBox.BackColor = Color.Red;
                            doAfter = false;
                        }
                        else
                        {
                            controlValueInt64AndMinMax();
                            // Validation can empty the box when parsing failed and no initial
                            // value exists, so the red state is checked again here.
                            if (textBox.Text.Length == 0)
                            {
                                textBox.BackColor = Color.Red;
                                doAfter = false;
                            }
                            else
                                Item.setValueInt64(Int64.Parse(textBox.Text));
                        }
                        break;
                    case EditItem.ItemType.ValDouble:
                        if (textBox.Text.Length == 0 || textBox.Text == "-")
                        {
                            textBox.BackColor = Color.Red;
                            doAfter = false;
                        }
                        else
                        {
                            controlValueDoubleAndMinMax();
                            if (textBox.Text.Length == 0)
                            {
                                textBox.BackColor = Color.Red;
                                doAfter = false;
                            }
                            else
                                Item.setValueDouble(Double.Parse(textBox.Text));
                        }
                        break;
                    case EditItem.ItemType.ValBool:
                        break;
                    default:
                        break;
                }
                if (doAfter)
                    afterControl_Changed();
            }
        }

        /// <summary>
        /// When focus leaves an Int64 or double box that holds "" or "-", the item's current value
        /// is restored. Setting Text here runs tb_TextChanged again, which clears the red state.
        /// </summary>
        private void textBox_Leave(object sender, EventArgs e)
        {
            switch (Item.Type)
            {
                case EditItem.ItemType.ValString:
                    break;
                case EditItem.ItemType.ValStringChoice:
                    break;
                case EditItem.ItemType.ValInt64:
                    if ((textBox.Text == "" || textBox.Text == "-") && Item.Value != null)
                    {
                        textBox.Text = Item.Value.ToString();
                    }
                    break;
                case EditItem.ItemType.ValDouble:
                    if (textBox.Text == "" || textBox.Text == "-")
                    {
                        if (Item.Value != null)
                        {
                            textBox.Text = ((Double)Item.Value).ToString("R");
                        }
                    }
                    break;
                case EditItem.ItemType.ValBool:
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Shared follow-up after any accepted edit or item update. It rebuilds the tooltips, shows
        /// the reset button only while Item.Changed is true, and paints the active editor with the
        /// highlight or its default color. It raises ChangedValue last.
        /// </summary>
        private void afterControl_Changed()
        {
            setToolTips();
            // A layout pass is needed only when the reset button's visibility flips, because its
            // width is taken from the editor's width in the resize handler.
            bool resizeNeeded = !btnReset.Visible && Item.Changed || btnReset.Visible && !Item.Changed;
            btnReset.Visible = Item.Changed;
            if (resizeNeeded)
                EditItemCtl_Resize(null, null);
            btnReset.BackColor = fColorChange;
            // This default suits the text box types. The choice and boolean cases recompute the
            // color against their own saved background.
            Color thisColor = tbColor;
            if (Item.Changed)
                thisColor = fColorChange;
            else
                thisColor = tbColor;
            switch (Item.Type)
            {
                case EditItem.ItemType.ValString:
                    textBox.BackColor = thisColor;
                    break;
                case EditItem.ItemType.ValStringChoice:
                    if (Item.Changed)
                        thisColor = fColorChange;
                    else
                        thisColor = cbColor;
                    combo.BackColor = thisColor;
                    break;
                case EditItem.ItemType.ValInt64:
                    textBox.BackColor = thisColor;
                    break;
                case EditItem.ItemType.ValDouble:
                    textBox.BackColor = thisColor;
                    break;
                case EditItem.ItemType.ValBool:
                    if (Item.Changed)
                        thisColor = fColorChange;
                    else
                        thisColor = checkBoxColor;
                    checkBox.BackColor = thisColor;
                    break;
                default:
                    break;
            }
            OnChangedValue();
        }
        /// <summary>
        /// Only a boolean item takes the check state. For every type the change state is refreshed
        /// and ChangedValue is raised, as long as the code is not writing the box itself.
        /// </summary>
        private void checkBox_CheckedChanged(object sender, EventArgs e)
        {
            if (!settingValByProgram)
            {
                switch (Item.Type)
                {
                    case EditItem.ItemType.ValString:
                        break;
                    case EditItem.ItemType.ValStringChoice:
                        break;
                    case EditItem.ItemType.ValInt64:
                        break;
                    case EditItem.ItemType.ValDouble:
                        break;
                    case EditItem.ItemType.ValBool:
                        Item.setValueBool(checkBox.Checked);
                        break;
                    default:
                        break;
                }
                afterControl_Changed();
            }
        }
        /// <summary>
        /// Stores the selected entry's text as the value of a string-choice item, then refreshes
        /// the change state.
        /// </summary>
        private void cb_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!settingValByProgram)
            {
                switch (Item.Type)
                {
                    case EditItem.ItemType.ValString:
                        break;
                    case EditItem.ItemType.ValStringChoice:
                        Item.setValueString(combo.Text);
                        break;
                    case EditItem.ItemType.ValInt64:
                        break;
                    case EditItem.ItemType.ValDouble:
                        break;
                    case EditItem.ItemType.ValBool:
                        break;
                    default:
                        break;
                }
                afterControl_Changed();
            }
        }
        /// <summary>
        /// Shows the same text as the help tooltip in a dialog titled with the item's caption.
        /// Nothing is shown when that text is empty.
        /// </summary>
        private void btnHelp_Click(object sender, EventArgs e)
        {
            string s = toolTip1.GetToolTip(btnHelp);
            if ((s != null) && (s != ""))
                MessageBox.Show(s, Item.Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        /// <summary>
        /// Only the item is reset here. The editor is updated through the item's Reset event,
        /// handled in fItem_Reset.
        /// </summary>
        private void btnReset_Click(object sender, EventArgs e)
        {
            Item.reset();
        }
        /// <summary>
        /// Copies the item's value into the visible editor when the bound item reports a new value.
        /// Events from other items are ignored. These writes do not set the flag, so the change
        /// handlers run and validate the value again. For a choice item, the first entry with
        /// matching text is selected, and a null value leaves the selection unchanged.
        /// </summary>
        private void fItem_SetValue(EditItem sender)
        {
            if (sender == fItem)
            {
                if (this.Item.Value != null)
                {
                    switch (Item.Type)
                    {
                        case EditItem.ItemType.ValString:
                            textBox.Text = Item.Value.ToString();
                            break;
                        case EditItem.ItemType.ValStringChoice:
                            int i = 0;
                            foreach (object o in combo.Items)
                            {
                                if (o.ToString() == Item.Value.ToString())
                                {
                                    combo.SelectedIndex = i;
                                    break;
                                }
                                i += 1;
                            }
                            break;
                        case EditItem.ItemType.ValInt64:
                            textBox.Text = Item.Value.ToString();
                            break;
                        case EditItem.ItemType.ValDouble:
                            textBox.Text = ((Double)Item.Value).ToString("R");
                            break;
                        case EditItem.ItemType.ValBool:
                            checkBox.Checked = (bool)Item.Value;
                            break;
                        default:
                            break;
                    }
                }
                else
                {
                    switch (Item.Type)
                    {
                        case EditItem.ItemType.ValString:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValStringChoice:
                            break;
                        case EditItem.ItemType.ValInt64:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValDouble:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValBool:
                            checkBox.Checked = false;
                            break;
                        default:
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// Same mapping as fItem_SetValue, run after the item's reset. The writes go through the
        /// normal change handlers, so colors and the reset button follow the item's new Changed
        /// state.
        /// </summary>
        private void fItem_Reset(EditItem sender)
        {
            if (sender == fItem)
            {
                if (this.Item.Value != null)
                {
                    switch (Item.Type)
                    {
                        case EditItem.ItemType.ValString:
                            textBox.Text = Item.Value.ToString();
                            break;
                        case EditItem.ItemType.ValStringChoice:
                            int i = 0;
                            foreach (object o in combo.Items)
                            {
                                if (o.ToString() == Item.Value.ToString())
                                {
                                    combo.SelectedIndex = i;
                                    break;
                                }
                                i += 1;
                            }
                            break;
                        case EditItem.ItemType.ValInt64:
                            textBox.Text = Item.Value.ToString();
                            break;
                        case EditItem.ItemType.ValDouble:
                            textBox.Text = ((Double)Item.Value).ToString("R");
                            break;
                        case EditItem.ItemType.ValBool:
                            checkBox.Checked = (bool)Item.Value;
                            break;
                        default:
                            break;
                    }
                }
                else
                {
                    switch (Item.Type)
                    {
                        case EditItem.ItemType.ValString:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValStringChoice:
                            break;
                        case EditItem.ItemType.ValInt64:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValDouble:
                            textBox.Text = "";
                            break;
                        case EditItem.ItemType.ValBool:
                            checkBox.Checked = false;
                            break;
                        default:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Masking applies only to string items. Other types read '\0' and ignore the setter.
        /// Reading Item here creates the placeholder item if nothing is bound yet.
        /// </summary>
        public char PasswordChar
        {
            get
            {
				if (Item.Type == EditItem.ItemType.ValString)
					return textBox.PasswordChar;
				else
					return '\0';
            }
            set
            {
				if (Item.Type == EditItem.ItemType.ValString)
					textBox.PasswordChar=value;
            }
        }

        /// <summary>
        /// Enter in any of the three editors raises EnterPressed with this control as sender.
        /// </summary>
        private void textBox_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.OnEnterPressed();
            }
        }

        private void combo_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.OnEnterPressed();
            }
        }

        private void checkBox_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.OnEnterPressed();
            }
        }

        /// <summary>
        /// Disposing components also disposes the tooltip, which was created with that container.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. All three editors and both buttons start hidden, and InitEdition and
        /// setToolTips decide which ones are shown. The event wiring here connects the change, key
        /// and click handlers above.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.lbCaption = new Label();
            this.textBox = new TextBox();
            this.btnReset = new Button();
            this.toolTip1 = new ToolTip(this.components);
            this.btnHelp = new Button();
            this.checkBox = new CheckBox();
            this.combo = new ComboBox();
            this.SuspendLayout();
            // 
            // lbCaption
            // 
            this.lbCaption.AutoSize = true;
            this.lbCaption.BackColor = SystemColors.Control;
            this.lbCaption.Location = new Point(1, 3);
            this.lbCaption.Name = "lbCaption";
            this.lbCaption.Size = new Size(0, 13);
            this.lbCaption.TabIndex = 0;
            // 
            // textBox
            // 
            this.textBox.Location = new Point(57, 1);
            this.textBox.Name = "textBox";
            this.textBox.Size = new Size(57, 20);
            this.textBox.TabIndex = 1;
            this.textBox.Visible = false;
            this.textBox.TextChanged += new EventHandler(this.tb_TextChanged);
            this.textBox.KeyDown += new KeyEventHandler(this.textBox_KeyDown);
            this.textBox.Leave += new EventHandler(this.textBox_Leave);
            // 
            // btnReset
            // 
            this.btnReset.AutoSize = true;
            this.btnReset.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.btnReset.BackColor = SystemColors.Control;
            this.btnReset.Location = new Point(235, 0);
            this.btnReset.Margin = new Padding(0);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new Size(45, 23);
            this.btnReset.TabIndex = 2;
            this.btnReset.TabStop = false;
            this.btnReset.Text = "Reset";
            this.btnReset.TextAlign = ContentAlignment.MiddleLeft;
            this.btnReset.UseVisualStyleBackColor = false;
            this.btnReset.Visible = false;
            this.btnReset.Click += new EventHandler(this.btnReset_Click);
            // 
            // btnHelp
            // 
            this.btnHelp.Image = global::syreTix.Properties.Resources.help;
            this.btnHelp.Location = new Point(287, -1);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new Size(20, 20);
            this.btnHelp.TabIndex = 4;
            this.btnHelp.TabStop = false;
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Visible = false;
            this.btnHelp.Click += new EventHandler(this.btnHelp_Click);
            // 
            // checkBox
            // 
            this.checkBox.AutoSize = true;
            this.checkBox.BackColor = SystemColors.Control;
            this.checkBox.Location = new Point(214, 3);
            this.checkBox.Margin = new Padding(0);
            this.checkBox.Name = "checkBox";
            this.checkBox.Size = new Size(15, 14);
            this.checkBox.TabIndex = 8;
            this.checkBox.UseVisualStyleBackColor = false;
            this.checkBox.Visible = false;
            this.checkBox.CheckedChanged += new EventHandler(this.checkBox_CheckedChanged);
            this.checkBox.KeyDown += new KeyEventHandler(this.checkBox_KeyDown);
            // 
            // combo
            // 
            this.combo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.combo.FormattingEnabled = true;
            this.combo.Location = new Point(128, 0);
            this.combo.Margin = new Padding(0);
            this.combo.Name = "combo";
            this.combo.Size = new Size(76, 21);
            this.combo.TabIndex = 9;
            this.combo.Visible = false;
            this.combo.SelectedIndexChanged += new EventHandler(this.cb_SelectedIndexChanged);
            this.combo.KeyDown += new KeyEventHandler(this.combo_KeyDown);
            // 
            // EditItemCtl
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.combo);
            this.Controls.Add(this.checkBox);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnReset);
            this.Controls.Add(this.textBox);
            this.Controls.Add(this.lbCaption);
            this.Name = "EditItemCtl";
            this.Size = new Size(353, 24);
            this.Resize += new EventHandler(this.EditItemCtl_Resize);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
