using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Displays the schema or plan for a shift plant on this dialog.
    /// </summary>
    class PreviewSchema : Preview
    {
        private readonly Form form;
        private readonly string panelContainerName;

        /// <summary>
        /// Instantiate a new preview panel for the symbol.
        /// </summary>
        /// <param name="form">the form containing the controls to preview.</param>
        /// <param name="panelContainerName">the name of the container (panel class) to build the preview.</param>
        public PreviewSchema(Form form, string panelContainerName)
        {
            this.form = form;
            this.panelContainerName = panelContainerName;
        }

        /// <summary>
        /// Gets the container for this preview.
        /// </summary>
        protected override Panel GetPanelContainer()
        {
            // The search includes nested controls. If no control has this name, indexing the empty
            // result throws; a non-Panel control gives null.
            return form.Controls.Find(panelContainerName, true)[0] as Panel;
        }

        protected override DialogResult ShowDialog()
        {
            return form.ShowDialog();
        }
    }

}
