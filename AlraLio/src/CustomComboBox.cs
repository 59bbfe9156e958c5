/*
 * Pairs a ComboBox with a read-only TextBox placed over it in the same parent, and shows the text
 * box when ReadOnly is set, the combo box otherwise, and neither when Visible is false. The
 * constructor builds the text box from the combo box's current text, location, size and anchor. It
 * then hooks the size and location events of both controls so that a change to either is copied to
 * the other. The propagate flag stops each copy from echoing back. Only Visible raises
 * PropertyChanged, through SetPropertyField.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace AlraLio
{
    class CustomComboBox : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        private readonly ComboBox comboBox;
        private readonly TextBox textBox;

        private bool readOnly;
        private bool visible;

        // if true, the size and location of each component is automatically reported to the other, so that they are synchronized together.
        private bool propagate = true;

        public CustomComboBox(ComboBox comboBox)
        {
            this.comboBox = comboBox;
            // createTextBox adds the text box to comboBox.Parent.Controls, so the combo box must
            // already sit in a container before this constructor runs.
            textBox = createTextBox(this.comboBox);

            this.comboBox.SizeChanged += new System.EventHandler(this.Component_SizeChanged);
            textBox.SizeChanged += new System.EventHandler(this.Component_SizeChanged);

            this.comboBox.LocationChanged += new System.EventHandler(this.Component_LocationChanged);
            textBox.LocationChanged += new System.EventHandler(this.Component_LocationChanged);

            // Visibility is taken from the combo box before the first DisplayComponent call, so
            // the designer's setting decides the start state; readOnly starts false, so the combo
            // box is the one shown.
            visible = this.comboBox.Visible;

            DisplayComponent();
        }

        public TextBox TextBoxChild
        {
            get { return textBox; }
        }

        public bool ReadOnly
        {
            get { return readOnly; }
            set
            {
                // Unlike Visible, a change here raises no PropertyChanged; it only swaps which
                // control is displayed.
                if (readOnly != value)
                {
                    readOnly = value;
                    DisplayComponent();
                }
            }
        }

        public bool Visible
        {
            get
            {
                return visible;
            }
            set
            {
                if (SetPropertyField("Visible", ref visible, value))
                {
                    DisplayComponent();
                }
            }
        }

        private void DisplayComponent()
        {
            if (visible)
            {
                if (readOnly)
                {
                    textBox.Visible = true;
                    comboBox.Visible = false;
                }
                else
                {
                    comboBox.Visible = true;
                    textBox.Visible = false;
                }
            }
            else
            {
                comboBox.Visible = false;
                textBox.Visible = false;
            }
        }

        private TextBox createTextBox(ComboBox parent)
        {
            TextBox tb = new TextBox();
            // Text is copied only at creation; later changes to the combo box text do not reach
            // the text box.
            tb.Text = parent.Text;
            tb.Location = parent.Location;
            tb.Size = parent.Size;
            tb.Anchor = parent.Anchor; // a hidden combo box is not moved by its parent's layout: the text box moves itself
            tb.ReadOnly = true;

            parent.Parent.Controls.Add(tb);

            return tb;
        }

        private void Component_SizeChanged(object sender, EventArgs eventArgs)
        {
            if (propagate)
            {
                if (sender == comboBox)
                {
                    // propagate is cleared first because assigning textBox.Size raises its
                    // SizeChanged, which would otherwise enter this handler and write back to the
                    // combo box; it is restored once the copy is done.
                    propagate = false;
                    textBox.Size = comboBox.Size;
                    propagate = true;
                }
                else if (sender == textBox)
                {
                    propagate = false;
                    comboBox.Size = textBox.Size;
                    propagate = true;
                }
            }
        }

        private void Component_LocationChanged(object sender, EventArgs eventArgs)
        {
            // Same guard as the size handler: a location copied from one control does not bounce
            // back from the other.
            if (propagate)
            {
                if (sender == comboBox)
                {
                    propagate = false;
                    textBox.Location = comboBox.Location;
                    propagate = true;
                }
                else if (sender == textBox)
                {
                    propagate = false;
                    comboBox.Location = textBox.Location;
                    propagate = true;
                }
            }
        }

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, e);
            }
        }

        protected bool SetPropertyField<T>(string propertyName, ref T field, T newValue)
        {
            // Equal values return false with no event, so setting Visible to true when it is
            // already true skips DisplayComponent too.
            if (EqualityComparer<T>.Default.Equals(field, newValue)) return false;
            field = newValue;
            OnPropertyChanged(new PropertyChangedEventArgs(propertyName));
            return true;
        }
    }
}
