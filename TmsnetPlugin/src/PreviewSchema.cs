/*
 * Binds the preview to a given form. The content panel is found by name among all nested controls,
 * and the form is shown modally. WebBrowser previews lose their margin and context menu, and the
 * missing-file text comes from Globals.Lang under "NotAvailableInformation".
 */
using System.Windows.Forms;

namespace TmsnetPlugin
{
    class PreviewSchema : Preview
    {
        private readonly Form form;
        private readonly string panelContainerName;

        public PreviewSchema(Form form, string panelContainerName)
        {
            this.form = form;
            this.panelContainerName = panelContainerName;
        }

        protected override Panel GetPanelContainer()
        {
            // If no control has this name, indexing the empty result throws, and DoAction reports
            // that exception. If the control is not a Panel, the result is null.
            return form.Controls.Find(panelContainerName, true)[0] as Panel;
        }

        protected override DialogResult ShowDialog()
        {
            return form.ShowDialog();
        }

        protected override void CustomizePreview(IPreview preview)
        {
            if (preview is WebBrowser)
            {
                (preview as WebBrowser).Margin = new Padding(0);
                (preview as WebBrowser).IsWebBrowserContextMenuEnabled = false;
            }
        }

        protected override string GetTextFileNotAvailable
        {
            get
            {
                return Globals.Lang.GetMsg("NotAvailableInformation");
            }
        }
    }
}
