/*
 * A find dialog that searches one text for the box's contents, resuming from a stored offset on
 * each Next press and reporting the result through TextFound. Search options and the transparency
 * slider are loaded from Globals.PluginParams on load and written back on closing. While inactive,
 * the window fades to the slider's percentage.
 */
using System;
using System.Windows.Forms;
using IWshRuntimeLibrary;
using syreTix;
using brideRia;

namespace DncnetPlugin
{
	public partial class FormSearchInFile : Form
	{
		public delegate void TextFoundHandler( WordPos wordPos );

		/// <summary>
		/// Set on closing so the Deactivate fired during close keeps full opacity.
		/// </summary>
		private Boolean closing;

		private WordPos wordPos;
		public string text;
		string selText;
		int fSelectionStart;
		public int SelectionStart { get { return fSelectionStart; } set { fSelectionStart = value; } }
		public event TextFoundHandler TextFound;

		public FormSearchInFile( string aText, string selectedText, int selectionStart )
		{
			InitializeComponent();
			closing = false;
			text = aText;
			selText = selectedText;
			fSelectionStart = selectionStart;
		}

		private void FormSearchInFile_Load( object sender, EventArgs e )
		{
			Globals.SetFormLanguage( this, new string[0] );
			tbTxtToSearch.Text = selText;
			this.Opacity = 1;
			// Slider range is 0 to 100; Deactivate divides it by 100 for Opacity.
			trackTransp.Value = Globals.PluginParams.ChangeOpacity;
			cbCase.Checked = Globals.PluginParams.RespectCase;
			cbWholeWord.Checked = Globals.PluginParams.WholeWord;
		}

		// Reset this.Opacity to 1
		private void FormSearchInFile_Activated( object sender, EventArgs e )
		{
			this.Opacity = 1;
		}

		/// <summary>
		/// Raises TextFound even when wordPos is null, meaning no match.
		/// </summary>
		private void OnFilesFound()
		{
			if ( TextFound != null ) {
				TextFound( wordPos );
			}
		}

		private void FormSearchInFile_Deactivate( object sender, EventArgs e )
		{
			// On process close, this event is fired: in such case, we do
			// not reset this.Opacity
			if ( !closing )
				this.Opacity = trackTransp.Value / 100.0;
		}

		/// <summary>
		/// A match at 10 of length 4 moves the start to 14, so the next press finds the following
		/// occurrence; no match leaves the start unchanged.
		/// </summary>
		private void Search()
		{
			wordPos = SearchTools.FindInText( text, tbTxtToSearch.Text, cbWholeWord.Checked, cbCase.Checked, fSelectionStart );
			if ( wordPos != null )
				fSelectionStart = wordPos.Start + wordPos.Length;
		}

		private void FormSearchInFile_FormClosing( object sender, FormClosingEventArgs e )
		{
			closing = true;
			Globals.PluginParams.ChangeOpacity = trackTransp.Value;
			Globals.PluginParams.RespectCase = cbCase.Checked;
			Globals.PluginParams.WholeWord = cbWholeWord.Checked;
		}

		private void btnClose_Click( object sender, EventArgs e )
		{
			this.Close();
		}

		private void btnNext_Click( object sender, EventArgs e )
		{
			Cursor.Current = Cursors.WaitCursor;
			Search();
			OnFilesFound();
			Cursor.Current = Cursors.Default;
		}
	}
}
