/*
 * Edits one note type: a key code and description bound to a T_Type, plus a template of optional
 * line labels, a notice label and a notice text. The constructor gathers the line check boxes and
 * text boxes into parallel arrays by name. The Template setter parses a delimited string into
 * private fields, which the Load handler copies into the controls, so Template must be set before
 * the form loads. The getter builds the string straight from the controls. The OK click runs the
 * validation chain and cancels the close when any check fails.
 */
using System;
using System.ComponentModel;
using System.Data.Metadata.Edm;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
using brideRia;


namespace AlraLio
{
    public partial class FormNoteTypeDetail : Form
    {
        /// <summary>
        /// Set only by the item constructor to a new T_Type built from the caller's item, so edits
        /// through the binding land on this instance. IsValidKeyCode reads it, so OK needs that
        /// constructor.
        /// </summary>
        public T_Type ActNoteType { get; private set; }
        /// <summary>
        /// The two sides are not symmetric: the setter fills the private fields only, while the
        /// getter reads the current control values.
        /// </summary>
        public string Template
        {
            get
            {
                return GetFields();
            }
            set
            {
                SetFields(value);
            }
        }
        /// <summary>
        /// Read at Load to make the key code read-only and at Shown to choose which box gets focus,
        /// so it must be set before the form is shown.
        /// </summary>
        public bool EditMode { get; internal set; }

        /// <summary>
        /// Slot i holds the controls whose names end in i+1. Slots whose control is not found stay
        /// null.
        /// </summary>
        private CheckBox[] chbLines = new CheckBox[TemplateNote.MAX_LABELS];
        private TextBox[] tbLabels = new TextBox[TemplateNote.MAX_LABELS];
        /// <summary>
        /// Holds the parsed template between SetFields and the Load handler. It is not updated when
        /// the user edits.
        /// </summary>
        private string[] labels = new string[TemplateNote.MAX_LABELS];
        private string labelNote = "";
        private string note = "";

        public FormNoteTypeDetail()
        {
            InitializeComponent();

            // Find with false searches only the direct children of grbTemplate, where the designer
            // places all the line controls.
            for (int i = 1; i <= TemplateNote.MAX_LABELS; i++)
            {
                Control[] c = this.grbTemplate.Controls.Find("chbLine" + i, false);
                if (c != null && c.Length >= 1 && c[0] is CheckBox)
                {
                    this.chbLines[i - 1] = c[0] as CheckBox;
                }
                c = this.grbTemplate.Controls.Find("tbLabel" + i, false);
                if (c != null && c.Length >= 1 && c[0] is TextBox)
                {
                    this.tbLabels[i - 1] = c[0] as TextBox;
                }
            }
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so the arrays are filled before the
        /// entity is bound. Adding it to tTypeBindingSource connects the key code and description
        /// boxes to it.
        /// </summary>
        public FormNoteTypeDetail(T_Type noteTypeItem) : this()
        {
            this.ActNoteType = new T_Type(noteTypeItem);
            this.tTypeBindingSource.Add(this.ActNoteType);
        }

        private void FormNoteTypeDetail_Load(object sender, EventArgs e)
        {
            if (!this.DesignMode)
            {
                // Runs after InitializeComponent, so a MaxLength facet from the model replaces the
                // designer's 50.
                SetMaxLength(TxtNoteTypeKeyCode);
                SetMaxLength(TxtNoteTypeDescription);
                this.TxtNoteTypeKeyCode.ReadOnly = this.EditMode;

                Translate();

                for(int i = 0; i < TemplateNote.MAX_LABELS; i++)
                {
                    string label = this.labels[i];
                    // A blank stored label means the line is unused, so its box starts unchecked,
                    // empty and disabled.
                    if (string.IsNullOrWhiteSpace(label))
                    {
                        this.chbLines[i].Checked = false;
                        this.tbLabels[i].Text = "";
                        this.tbLabels[i].Enabled = false;
                    }
                    else
                    {
                        this.chbLines[i].Checked = true;
                        this.tbLabels[i].Text = label;
                        this.tbLabels[i].Enabled = true;
                    }
                }

                this.tbLabelNote.Text = this.labelNote;
                this.tbNote.Text = this.note;
            }

        }

        private void FormNoteTypeDetail_Shown(object sender, EventArgs e)
        {
            if (!this.DesignMode)
            {
                // Focuses the description when editing, because the key code is read-only then.
                TextBox textBox = (this.EditMode) ? TxtNoteTypeDescription : TxtNoteTypeKeyCode;
                textBox.Focus();
                textBox.DeselectAll();
            }

        }

        /// <summary>
        /// Reads the bound type's name and property from the Text binding, then searches the Entity
        /// Framework conceptual model for a matching entity and property. It copies any MaxLength
        /// facet into the box. The casts expect a BindingSource whose DataSource is a Type, as the
        /// designer sets.
        /// </summary>
        private void SetMaxLength(TextBox textBox)
        {
            ControlBindingsCollection bindings = textBox.DataBindings;
            if (bindings != null && bindings.Count > 0)
            {
                foreach (Binding binding in bindings)
                {
                    if ("Text" == binding.PropertyName)
                    {
                        string entityName = ((Type)((BindingSource)binding.DataSource).DataSource).Name;
                        string dataField = binding.BindingMemberInfo.BindingField;

                        foreach (EntityType entity in Globals.DbConnector.DbEntities.MetadataWorkspace.GetItems<EntityType>(DataSpace.CSpace))
                        {
                            if (entity.Name == entityName)
                            {
                                foreach (EdmProperty itemField in entity.Properties)
                                {
                                    if (itemField.Name == dataField)
                                    {
                                        foreach (Facet itemData in itemField.TypeUsage.Facets)
                                        {
                                            if (itemData.Name == "MaxLength")
                                            {
                                                textBox.MaxLength = (int)itemData.Value;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// BtnOk already carries DialogResult.OK. Resetting it to None keeps the dialog open after
        /// a failed check.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs eventArgs)
        {
            if (!IsDataValid())
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private bool IsDataValid()
        {
            // Short-circuits, so the label checks run only after the key code passes and at most
            // one error box appears per click.
            return IsValidKeyCode() && IsValidLabel();
        }

        private bool IsValidKeyCode()
        {
            bool bIsValid = true;
            // Normalizes the key code and writes it back to the entity before checking it. For
            // example, " ab-1 " becomes "AB-1", even if a later check fails.
            string keycode = this.ActNoteType.KeyCode;
            if (keycode == null) keycode = string.Empty;
            else keycode = keycode.Trim().ToUpper(CultureInfo.InvariantCulture);
            this.ActNoteType.KeyCode = keycode;

            if (string.IsNullOrEmpty(keycode))
            {
                ShowError("FormNoteTypeDetailTitle_Error_Empty_Title", "FormNoteTypeDetailTitle_Error_Empty");
                this.TxtNoteTypeKeyCode.Focus();
                bIsValid = false;
            }
            else if (!KeyCodeHasValidChars(keycode))
            {
                ShowError("FormNoteTypeDetailTitle_Error_InvalidCharacter_Title", "FormNoteTypeDetailTitle_Error_InvalidCharacter");
                this.TxtNoteTypeKeyCode.Focus();
                bIsValid = false;
            }
            else
            {
                // A stored record with the same key code but a different ID is a conflict. Finding
                // the record's own ID means it is being edited, which is allowed.
                if(DBAcces.FindTypeByKeyCode(keycode) is T_Type item && item.ID != this.ActNoteType.ID)
                {
                    ShowError("FormNoteTypeDetailTitle_Error_MustBeUnique_Title", "FormNoteTypeDetailTitle_Error_MustBeUnique", keycode);
                    this.TxtNoteTypeKeyCode.Focus();
                    bIsValid = false;
                }
            }
            return bIsValid;
        }

        private bool IsValidLabel()
        {
            bool isValid = true;
            // Skips unchecked lines and stops at the first bad label, focusing it.
            for (int i = 0; i < TemplateNote.MAX_LABELS; i++)
            {                
                if (this.chbLines[i].Checked)
                {
                    string label = this.tbLabels[i].Text;
                    if (string.IsNullOrWhiteSpace(label))
                    {
                        ShowError("FormNoteTypeDetailLabel_Error_Empty_Title", "FormNoteTypeDetailLabel_Error_Empty");                        
                        this.tbLabels[i].Focus();
                        isValid = false;
                        break;
                    }

                    // Colons are rejected here, and SetFields turns any ':' in stored labels into
                    // '?'.
                    if (label.Contains(":"))
                    {
                        ShowError("FormNoteTypeDetailLabel_Error_InvalidCharacter_Title", "FormNoteTypeDetailLabel_Error_InvalidCharacter");                        
                        this.tbLabels[i].Focus();
                        isValid = false;
                        break;
                    }

                }
            }

            // The notice label is always required, whatever the line boxes say.
            if(isValid)
            {
                string label = this.tbLabelNote.Text;
                if (string.IsNullOrWhiteSpace(label))
                {
                    ShowError("FormNoteTypeDetailLabel_Error_Empty_Title", "FormNoteTypeDetailLabel_Error_Empty");
                    this.tbLabelNote.Focus();
                    isValid = false;
                }
                else if (label.Contains(":"))
                {
                    ShowError("FormNoteTypeDetailLabel_Error_InvalidCharacter_Title", "FormNoteTypeDetailLabel_Error_InvalidCharacter");
                    this.tbLabelNote.Focus();
                    isValid = false;
                }

            }

            return isValid;
        }

        /// <summary>
        /// Extra args go to GetMsg with the message key, for example to show the duplicated key
        /// code.
        /// </summary>
        private DialogResult ShowError(string titleKey, string msgKey, params string[] args)
        {
            return MessageBox.Show(this, Globals.Lang.GetMsg(msgKey, args), Globals.Lang.GetMsg(titleKey), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormNoteTypeDetailTitle");
            LblNoteTypeKeyCode.Text = Globals.Lang.GetMsg("FormNoteTypeDetailName");
            LblNoteTypeDescription.Text = Globals.Lang.GetMsg("FormNoteTypeDetailDescription");
            // Counts from 1 so the resource keys match the 1-based control names.
            int i = 1;
            foreach (CheckBox c in this.chbLines)
            {
                c.Text = Globals.Lang.GetMsg("FormNoteTypeDetailLine_" + i);
                i++;
            }
            this.lblNote.Text = Globals.Lang.GetMsg("FormNoteTypeDetailNote");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        private bool KeyCodeHasValidChars(string keyCode)
        {
            bool valid = true;
            foreach (Char c in keyCode)
            {
                if (IsValidChar(c) == false)
                {
                    valid = false;
                    break;
                }
            }
            return valid;
        }

        /// <summary>
        /// Accepts only ASCII letters, digits, '-' and '_'. Accented letters and spaces fail.
        /// </summary>
        private bool IsValidChar(char c)
        {
            return ('a' <= c && 'z' >= c)
                || ('A' <= c && 'Z' >= c)
                || ('0' <= c && '9' >= c)
                || ('-' == c)
                || ('_' == c)
            ;
        }

        /// <summary>
        /// Typed letters are uppercased, backspace passes through and every other key is dropped.
        /// Pasted text does not raise KeyPress, so IsValidKeyCode checks the characters again.
        /// </summary>
        private void TxtNoteTypeKeyCode_KeyPress(object sender, KeyPressEventArgs eventArgs)
        {
            char c = eventArgs.KeyChar;
            if (IsValidChar(c))
            {
                eventArgs.KeyChar = Char.ToUpper(c, CultureInfo.InvariantCulture);
                eventArgs.Handled = false;
            }
            else if (c == '\b')
            {
                eventArgs.Handled = false;
            }
            else
            {
                eventArgs.Handled = true;
            }
        }

        /// <summary>
        /// Splits on NEW_LINE by position. The first MAX_LABELS segments are line labels, the next
        /// is the notice label, and all later segments are rejoined as the notice text. With
        /// MAX_LABELS at 9 and 12 segments, segments 0–8 are labels, 9 is the notice label, and
        /// 10–11 join into the note.
        /// </summary>
        private void SetFields(string value)
        {
            for (int i = 0; i < TemplateNote.MAX_LABELS; i++)
            {
                this.labels[i] = string.Empty;
            }
            this.labelNote = string.Empty;
            this.note = string.Empty;

            // A blank template leaves every field empty, after the reset above.
            if (string.IsNullOrWhiteSpace(value))
            {
                return;
            }

            // StringSplitOptions.None keeps empty segments, so an unused line still takes up its
            // position.
            string[] lines = value.Split(new string[] { TemplateNote.NEW_LINE }, StringSplitOptions.None);
            for (int i = 0, len = Math.Min(lines.Length, TemplateNote.MAX_LABELS); i < len; i++)
            {
                string l = lines[i];
                if (string.IsNullOrWhiteSpace(l))
                {
                    this.labels[i] = string.Empty;
                }
                else
                {
                    this.labels[i] = l.Replace(':', '?');
                }
            }
            if (lines.Length > TemplateNote.MAX_LABELS)
            {
                string l = lines[TemplateNote.MAX_LABELS];
                if (string.IsNullOrWhiteSpace(l))
                {
                    l = string.Empty;
                }
                else
                {
                    l = l.Replace(':', '?');
                }
                this.labelNote = l;

                if (lines.Length > TemplateNote.MAX_LABELS + 1)
                {
                    // Rejoining with NEW_LINE lets a note that itself contains separators come
                    // back intact.
                    this.note = string.Join(TemplateNote.NEW_LINE, lines, TemplateNote.MAX_LABELS + 1, lines.Length - (TemplateNote.MAX_LABELS + 1));
                }
            }
        }

        /// <summary>
        /// Always writes MAX_LABELS separators, with empty text for unchecked lines, then the
        /// notice label, one more separator and the note. This keeps the positional layout that
        /// SetFields expects.
        /// </summary>
        private string GetFields()
        {
            StringBuilder value = new StringBuilder();

            for (int i = 0; i < TemplateNote.MAX_LABELS; i++)
            {
                if (this.chbLines[i].Checked)
                {
                    value.Append(this.tbLabels[i].Text);
                }
                value.Append(TemplateNote.NEW_LINE);
            }
            value.Append(this.tbLabelNote.Text).Append(TemplateNote.NEW_LINE);
            value.Append(this.tbNote.Text);

            return value.ToString();
        }

        /// <summary>
        /// Shared by every line check box. IndexOf finds the slot whose text box it controls.
        /// </summary>
        private void chbLine_Click(object sender, EventArgs e)
        {
            if (sender is CheckBox)
            {
                int i = Array.IndexOf(this.chbLines, sender);
                if (i != -1)
                {
                    if (this.chbLines[i].Checked)
                    {
                        this.tbLabels[i].Enabled = true;
                        this.tbLabels[i].Focus();
                    }
                    else
                    {
                        // Clearing the text when unchecking means GetFields and the next load both
                        // see that line as unused.
                        this.tbLabels[i].Enabled = false;
                        this.tbLabels[i].Text = "";
                    }
                }
            }
        }

    }
}
