using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// Classe de sécurisation des appels multi-threads, utilisée pour sécuriser les appels aux éléments des formulaires dans les threads par InvokeRequired.
    /// Appeler une méthode d'un contrôle à partir d'un thread différent provoque une erreur illisible et obscure : 
    /// « Opération inter-threads non valide : Contrôle , accédé à partir d'un thread autre que le thread
    /// sur lequel il a été créé. » Cette exception est déclenchée avec la propriété CheckForIllegalCross-ThreadCalls réglée sur True dans le fichier
    /// panoptix.vshost.exe.config. On peut utiliser la propriété InvokeRequired pour effectuer
    /// des appels sécurisés au contrôle parent du Thread.
    /// </summary>
    public class ThreadSafeCall
    {

        #region ThreadSafe for CloseForm()
        /// <summary>
        /// Fonction de fermeture d'un form de façon thread-safe
        /// </summary>
        /// <param name="aForm"></param>
        public static void CloseForm(Form aForm)
        {
            // Invoke is synchronous: the calling worker thread blocks until the UI thread has run
            // the call.
            if (aForm.InvokeRequired)
            {
                CloseFormCallback CloseFormDelegate = new CloseFormCallback(CloseForm);
                // The delegate points back to this same method, which now runs on the UI thread
                // and takes the else branch.
                aForm.Invoke(CloseFormDelegate, new object[] { aForm });
            }
            else
            {
                aForm.Close();
            }
        }

        private delegate void CloseFormCallback(Form aForm);
        #endregion

        #region ThreadsafeAppendText
        /// <summary>
        /// fonction d'ajout de texte de façon threadsafe
        /// </summary>
        /// <param name="aTextBox"></param>
        /// <param name="aText"></param>
        public static void TextBoxAppendText(TextBox aTextBox, string aText)
        {
            if (aTextBox.InvokeRequired)
            {
                //dans ce cas on utilise un delegate pour obtenir api invoke
                TextBoxAppendTextCallback TextBoxAppendTextDelegate = new TextBoxAppendTextCallback(TextBoxAppendText);
                aTextBox.Invoke(TextBoxAppendTextDelegate, new object[] { aTextBox, aText});
            }
            else
            {
                aTextBox.AppendText(aText);
            }
        }

        private delegate void TextBoxAppendTextCallback(TextBox aTextBox, string aText);
        #endregion

        #region Set
        /// <summary>
        /// The test is made on aControl, but the marshalling goes through sender; both must belong
        /// to the same UI thread.
        /// </summary>
        public static void SetTextControl(Form sender, Control aControl, string aText)
        {
            if (aControl.InvokeRequired)
            {
                SetTextControlCallback SetTextControlDelegate = new SetTextControlCallback(SetTextControl);
                // If sender's handle is not created yet, Invoke throws InvalidOperationException.
                sender.Invoke(SetTextControlDelegate, new object[] { sender, aControl, aText });
            }
            else
            {
                aControl.Text = aText;
            }

        }
        private delegate void SetTextControlCallback(Form sender, Control aControl, string aText);
        #endregion

        #region EnableControl
        /// <summary>
        /// Fonction de changement de l'état Enable d'un contrôle de façon Thread Safe
        /// </summary>
        /// <param name="aControl"></param>
        /// <param name="Enable"></param>
        public static void EnableControl(Form sender, Control aControl, bool Enable)
        {
            if (aControl.InvokeRequired)
            {
                EnableControlCallback EnableControlDelegate = new EnableControlCallback(EnableControl);
                sender.Invoke(EnableControlDelegate, new object[] { sender, aControl, Enable });
            }
            else
            {
                aControl.Enabled = Enable;
            }
        }

        private delegate void EnableControlCallback(Form sender, Control aControl, bool Enable);
        #endregion

        #region SetDataGridViewRowCell
        /// <summary>
        /// Fonction de modification d'une cellule de DataGridView de façon Thread Safe
        /// </summary>
        /// <param name="aTable"></param>
        /// <param name="IdRow"></param>
        /// <param name="IdCell"></param>
        /// <param name="Value"></param>
        public static void SetDataGridViewRowCell(Form sender, DataGridView aDataGridView, int IdRow, string IdCell, object Value)
        {
            // IdCell is a column name; an unknown name or an out-of-range row throws on the UI
            // thread, and Invoke passes that exception back to the caller.
            if (aDataGridView.InvokeRequired)
            {
                SetDataGridViewRowCellCallBack SetDataGridViewRowCellDelegate = new SetDataGridViewRowCellCallBack(SetDataGridViewRowCell);
                sender.Invoke(SetDataGridViewRowCellDelegate, new object[] { sender, aDataGridView, IdRow, IdCell, Value });
            }
            else
            {
                aDataGridView.Rows[IdRow].Cells[IdCell].Value = Value;
            }
        }

        private delegate void SetDataGridViewRowCellCallBack(Form sender, DataGridView aDataGridView, int IdRow, string IdCell, object Value);
        #endregion

        #region SetControlVisible
        private delegate void SetControlVisibleCallback(Form sender, Control aControl, bool Visible);
        #endregion

        #region DataGridViewColumnAdd
        /// <summary>
        /// Fonction d'ajout d'une colonne au datagridview de façon threadSafe
        /// </summary>
        /// <param name="aDataGridView"></param>
        /// <param name="columnName"></param>
        /// <param name="headertext"></param>
        public static void DataGridViewColumnAdd(Form sender, DataGridView aDataGridView, string columnName, string headerText)
        {
            if (aDataGridView.InvokeRequired)
            {
                //dans ce cas on utilise un delegate pour obtenir api invoke
                DataGridViewColumnAddCallBack columnAddDelegate = new DataGridViewColumnAddCallBack(DataGridViewColumnAdd);
                sender.Invoke(columnAddDelegate, new object[] { sender, aDataGridView, columnName, headerText });
            }
            else
            {
                aDataGridView.Columns.Add(columnName, headerText);
            }

        }

        private delegate void DataGridViewColumnAddCallBack(Form sender, DataGridView aDataGridView, string columnName, string headerText);
        #endregion

        #region DataGridViewRowAdd
        /// <summary>
        /// Fonction d'ajout d'une ligne dans le datagridview de façon threadSafe
        /// </summary>
        /// <param name="aDataGridView"></param>
        /// <param name="headerCell"></param>
        /// <param name="Value"></param>
        public static void DataGridViewRowAdd(Form sender, DataGridView aDataGridView, object headerCell, object[] Values)
        {
            if (aDataGridView.InvokeRequired)
            {
                //dans ce cas on utilise un delegate pour obtenir api invoke
                DataGridViewRowAddCallBack rowAddDelegate = new DataGridViewRowAddCallBack(DataGridViewRowAdd);
                sender.Invoke(rowAddDelegate, new object[] { sender, aDataGridView, headerCell, Values });
            }
            else
            {
                // Rows.Add returns the index of the new row, and its header is set from that
                // index.
                int pos = aDataGridView.Rows.Add(Values);
                aDataGridView.Rows[pos].HeaderCell.Value = headerCell;
            }
        }

        private delegate void DataGridViewRowAddCallBack(Form sender, DataGridView aDataGridView, object headerCell, object[] Values);
        #endregion

        #region ListBoxAddItem
        /// <summary>
        /// Fonction d'ajout d'items de façon sécurisée dans une listbox
        /// </summary>
        /// <param name="aListBox"></param>
        /// <param name="Text"></param>
        public static void ListBoxAddItem(Form sender,ListBox aListBox, string Text)
        {
            if (aListBox.InvokeRequired)
            {
                //dans ce cas on utilise un delegate pour obtenir api invoke
                ListBoxAddItemCallback delegateItemAdd = new ListBoxAddItemCallback(ListBoxAddItem);
                sender.Invoke(delegateItemAdd, new object[] { sender, aListBox, Text });
            }
            else
            {
                aListBox.Items.Add(Text);
            }
        }

        private delegate void ListBoxAddItemCallback(Form sender, ListBox aListBox, string Text );
        #endregion

        #region SetToolTip
        /// <summary>
        /// Fonction de mise à jour de façon threadsafe d'un toolTip
        /// </summary>
        /// <param name="aToolTip"></param>
        /// <param name="aText"></param>
        public static void SetToolTip(ToolTip aToolTip, Control aControl, string aText)
        {
            if (aControl.InvokeRequired)
            {
                //dans ce cas on utilise un delegate pour obtenir api invoke
                SetToolTipCallback delegateSetToolTip = new SetToolTipCallback(SetToolTip);
                // The call is marshalled through the control, since a ToolTip has no thread
                // affinity of its own.
                aControl.Invoke(delegateSetToolTip, new object[] { aToolTip, aControl, aText });
            }
            else
            {
                aToolTip.SetToolTip(aControl,aText);
            }
        }

        private delegate void SetToolTipCallback(ToolTip aToolTip, Control aControl, string aText);
        #endregion

        // ecriture thread safe de valeurs dans un row de datagridview
        public static void GridRowSetValue(DataGridView aGridView, DataGridViewRow aGridRow, object[] values)
        {
            // A null row is ignored without error.
            if (aGridRow != null)
            {
                if (aGridView.InvokeRequired)
                {
                    GridRowSetValueCallback rowSet = new GridRowSetValueCallback(GridRowSetValue);
                    aGridView.Invoke(rowSet,new object[] { aGridView, aGridRow, values });
                }
                else
                {
                    // SetValues fills cells in column order; extra values are ignored.
                    aGridRow.SetValues(values);
                }
            }
        }

        private delegate void GridRowSetValueCallback(DataGridView aGridView, DataGridViewRow aGridRow, object[] values);

        // property update method with invoke implement
        public static void SetControlProperty(Form sender, Control ctlInstance, string propName, object value)
        {
            // Same as SetControlProperty without sender, but marshalled through sender.
            if (ctlInstance.InvokeRequired)
            {
                ThreadSafeCall.SetControlPropertyCallback dele_SetProperty = new ThreadSafeCall.SetControlPropertyCallback(SetControlProperty);
                sender.Invoke(dele_SetProperty, new object[] { sender, ctlInstance, propName, value });
            }
            else
            {
                try
                {
                    // Reflection looks up a public instance property by exact name. An unknown
                    // name, a wrong value type or a setter that fails is silently ignored.
                    ctlInstance.GetType().GetProperty(propName).SetValue(ctlInstance, value, null);
                }
                catch { }
            }
        }
        private delegate void SetControlPropertyCallback(Form sender, Control ctlInstance, string propName, object value);

        // property update method with invoke implement
        public static void SetControlProperty(Control ctlInstance, string propName, object value)
        {
            if (ctlInstance.InvokeRequired)
            {
                ThreadSafeCall.SetControlProperty2Callback dele_SetProperty = new ThreadSafeCall.SetControlProperty2Callback(SetControlProperty);
                ctlInstance.Invoke(dele_SetProperty, new object[] { ctlInstance, propName, value });
            }
            else
            {
                try
                {
                    // Any failure, including a null property lookup, is swallowed.
                    ctlInstance.GetType().GetProperty(propName).SetValue(ctlInstance, value, null);
                }
                catch { }
            }
        }
        private delegate void SetControlProperty2Callback(Control ctlInstance, string propName, object value);



    }
}
