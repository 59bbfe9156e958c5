/*
 * Supplies the Preview base class with a panel looked up by name inside a given form, and shows
 * that form modally.
 */
using System.Windows.Forms;

namespace LorroTro
{
	/// <summary>
	/// Description of PreviewSchema.
	/// </summary>
	internal class PreviewSchema : Preview 
	{
		private readonly Form form;
    	private readonly string panelContainerName;

    	public PreviewSchema(Form form,
    	                      string panelContainerName)
    	{
    		this.form = form;
    		this.panelContainerName = panelContainerName;
    	}
    		
		protected override Panel GetPanelContainer()
    	{
			// Find searches nested controls and the first match is used. If nothing matches,
			// indexing the empty result throws; a non-Panel match gives null.
			return form.Controls.Find(panelContainerName, true)[0] as Panel;
    	}
    		
		protected override DialogResult ShowDialog()
    	{
			return form.ShowDialog();
    	}
	}
}
