namespace DncnetPlugin
{
	partial class FormSearchInFile
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose( bool disposing )
		{
			if ( disposing && ( components != null ) ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager( typeof( FormSearchInFile ) );
			this.tbTxtToSearch = new System.Windows.Forms.TextBox();
			this.btnClose = new System.Windows.Forms.Button();
			this.gbOptions = new System.Windows.Forms.GroupBox();
			this.cbWholeWord = new System.Windows.Forms.CheckBox();
			this.cbCase = new System.Windows.Forms.CheckBox();
			this.gbTransp = new System.Windows.Forms.GroupBox();
			this.trackTransp = new System.Windows.Forms.TrackBar();
			this.btnNext = new System.Windows.Forms.Button();
			this.gbOptions.SuspendLayout();
			this.gbTransp.SuspendLayout();
			( (System.ComponentModel.ISupportInitialize)( this.trackTransp ) ).BeginInit();
			this.SuspendLayout();
			// 
			// tbTxtToSearch
			// 
			this.tbTxtToSearch.Location = new System.Drawing.Point( 12, 12 );
			this.tbTxtToSearch.Name = "tbTxtToSearch";
			this.tbTxtToSearch.Size = new System.Drawing.Size( 200, 20 );
			this.tbTxtToSearch.TabIndex = 1;
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left ) ) );
			this.btnClose.Location = new System.Drawing.Point( 114, 196 );
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size( 98, 23 );
			this.btnClose.TabIndex = 26;
			this.btnClose.Text = "Femer";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler( this.btnClose_Click );
			// 
			// gbOptions
			// 
			this.gbOptions.Controls.Add( this.cbWholeWord );
			this.gbOptions.Controls.Add( this.cbCase );
			this.gbOptions.Location = new System.Drawing.Point( 12, 43 );
			this.gbOptions.Name = "gbOptions";
			this.gbOptions.Size = new System.Drawing.Size( 200, 74 );
			this.gbOptions.TabIndex = 25;
			this.gbOptions.TabStop = false;
			this.gbOptions.Text = "Options";
			// 
			// cbWholeWord
			// 
			this.cbWholeWord.AutoSize = true;
			this.cbWholeWord.Location = new System.Drawing.Point( 6, 39 );
			this.cbWholeWord.Name = "cbWholeWord";
			this.cbWholeWord.Size = new System.Drawing.Size( 131, 17 );
			this.cbWholeWord.TabIndex = 1;
			this.cbWholeWord.Text = "Mot entier uniquement";
			this.cbWholeWord.UseVisualStyleBackColor = true;
			// 
			// cbCase
			// 
			this.cbCase.AutoSize = true;
			this.cbCase.Location = new System.Drawing.Point( 6, 16 );
			this.cbCase.Name = "cbCase";
			this.cbCase.Size = new System.Drawing.Size( 117, 17 );
			this.cbCase.TabIndex = 0;
			this.cbCase.Text = "Respecter la casse";
			this.cbCase.UseVisualStyleBackColor = true;
			// 
			// gbTransp
			// 
			this.gbTransp.Controls.Add( this.trackTransp );
			this.gbTransp.Location = new System.Drawing.Point( 12, 123 );
			this.gbTransp.Name = "gbTransp";
			this.gbTransp.Size = new System.Drawing.Size( 200, 61 );
			this.gbTransp.TabIndex = 24;
			this.gbTransp.TabStop = false;
			this.gbTransp.Text = "Transparence";
			// 
			// trackTransp
			// 
			this.trackTransp.Location = new System.Drawing.Point( 3, 16 );
			this.trackTransp.Maximum = 100;
			this.trackTransp.Name = "trackTransp";
			this.trackTransp.Size = new System.Drawing.Size( 191, 45 );
			this.trackTransp.TabIndex = 0;
			this.trackTransp.TickFrequency = 10;
			// 
			// btnNext
			// 
			this.btnNext.Anchor = ( (System.Windows.Forms.AnchorStyles)( ( System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left ) ) );
			this.btnNext.AutoEllipsis = true;
			this.btnNext.Location = new System.Drawing.Point( 12, 196 );
			this.btnNext.Name = "btnNext";
			this.btnNext.Size = new System.Drawing.Size( 93, 23 );
			this.btnNext.TabIndex = 23;
			this.btnNext.Text = "Suivant";
			this.btnNext.UseVisualStyleBackColor = true;
			this.btnNext.Click += new System.EventHandler( this.btnNext_Click );
			// 
			// FormSearchInFile
			// 
			this.AcceptButton = this.btnNext;
			this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size( 224, 231 );
			this.Controls.Add( this.btnClose );
			this.Controls.Add( this.gbOptions );
			this.Controls.Add( this.gbTransp );
			this.Controls.Add( this.btnNext );
			this.Controls.Add( this.tbTxtToSearch );
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ( (System.Drawing.Icon)( resources.GetObject( "$this.Icon" ) ) );
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FormSearchInFile";
			this.Text = "FormSearchInFile";
			this.TopMost = true;
			this.Deactivate += new System.EventHandler( this.FormSearchInFile_Deactivate );
			this.Load += new System.EventHandler( this.FormSearchInFile_Load );
			this.Activated += new System.EventHandler( this.FormSearchInFile_Activated );
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler( this.FormSearchInFile_FormClosing );
			this.gbOptions.ResumeLayout( false );
			this.gbOptions.PerformLayout();
			this.gbTransp.ResumeLayout( false );
			this.gbTransp.PerformLayout();
			( (System.ComponentModel.ISupportInitialize)( this.trackTransp ) ).EndInit();
			this.ResumeLayout( false );
			this.PerformLayout();
		}

		private System.Windows.Forms.TextBox tbTxtToSearch;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.GroupBox gbOptions;
		private System.Windows.Forms.CheckBox cbWholeWord;
		private System.Windows.Forms.CheckBox cbCase;
		private System.Windows.Forms.GroupBox gbTransp;
		private System.Windows.Forms.TrackBar trackTransp;
		private System.Windows.Forms.Button btnNext;
	}
}
