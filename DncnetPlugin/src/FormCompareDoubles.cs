/*
 * Builds the comparison window's controls and releases them. The new file's box docks left in pTop
 * and the original fills the rest. A bottom panel holds the buttons, line-count label and progress
 * bar, and each box's scroll events mirror scrolling onto the other.
 */
using System;
using System.Windows.Forms;

namespace DncnetPlugin
{
    public partial class FormCompareDoubles : Form
    {
        #region Protected Methods

        /// <summary>
        /// The components container holds the tooltip, so disposing it releases the tooltip.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion Protected Methods

        #region Private Methods

        /// <summary>
        /// KeyPreview lets F5 reach the form's KeyDown handler. btnKeepNew and btnKeepOld get their
        /// Click handlers when the form loads.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormCompareDoubles));
            this.gbNew = new System.Windows.Forms.GroupBox();
            this.lModifiedDateNew = new System.Windows.Forms.Label();
            this.ssrtbNew = new DncnetPlugin.SynchronizedScrollRichTextBox();
            this.gbOrig = new System.Windows.Forms.GroupBox();
            this.lModifiedDateOld = new System.Windows.Forms.Label();
            this.ssrtbOld = new DncnetPlugin.SynchronizedScrollRichTextBox();
            this.pTop = new System.Windows.Forms.Panel();
            this.pBottom = new System.Windows.Forms.Panel();
            this.btnEditNew = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnKeepOld = new System.Windows.Forms.Button();
            this.btnKeepNew = new System.Windows.Forms.Button();
            this.btnCompare = new System.Windows.Forms.Button();
            this.lLineCount = new System.Windows.Forms.Label();
            this.pbarRead = new System.Windows.Forms.ProgressBar();
            this.toolTipMain = new System.Windows.Forms.ToolTip(this.components);
            this.gbNew.SuspendLayout();
            this.gbOrig.SuspendLayout();
            this.pTop.SuspendLayout();
            this.pBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbNew
            // 
            this.gbNew.Controls.Add(this.lModifiedDateNew);
            this.gbNew.Controls.Add(this.ssrtbNew);
            this.gbNew.Dock = System.Windows.Forms.DockStyle.Left;
            this.gbNew.Location = new System.Drawing.Point(0, 0);
            this.gbNew.Name = "gbNew";
            this.gbNew.Size = new System.Drawing.Size(387, 545);
            this.gbNew.TabIndex = 0;
            this.gbNew.TabStop = false;
            this.gbNew.Text = "Nouveau";
            // 
            // lModifiedDateNew
            // 
            this.lModifiedDateNew.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lModifiedDateNew.AutoSize = true;
            this.lModifiedDateNew.Location = new System.Drawing.Point(6, 529);
            this.lModifiedDateNew.Name = "lModifiedDateNew";
            this.lModifiedDateNew.Size = new System.Drawing.Size(94, 13);
            this.lModifiedDateNew.TabIndex = 6;
            this.lModifiedDateNew.Text = "lModifiedDateNew";
            // 
            // ssrtbNew
            // 
            this.ssrtbNew.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ssrtbNew.Font = new System.Drawing.Font("Courier New", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ssrtbNew.Location = new System.Drawing.Point(3, 16);
            this.ssrtbNew.Name = "ssrtbNew";
            this.ssrtbNew.Size = new System.Drawing.Size(381, 510);
            this.ssrtbNew.TabIndex = 0;
            this.ssrtbNew.Text = "";
            this.ssrtbNew.WordWrap = false;
            ((SynchronizedScrollRichTextBox)(this.ssrtbNew)).hScroll += new DncnetPlugin.SynchronizedScrollRichTextBox.hScrollEventHandler(this.ssrtbNew_hScroll);
            ((SynchronizedScrollRichTextBox)(this.ssrtbNew)).vScroll += new DncnetPlugin.SynchronizedScrollRichTextBox.vScrollEventHandler(this.ssrtbNew_vScroll);
            // 
            // gbOrig
            // 
            this.gbOrig.Controls.Add(this.lModifiedDateOld);
            this.gbOrig.Controls.Add(this.ssrtbOld);
            this.gbOrig.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gbOrig.Location = new System.Drawing.Point(387, 0);
            this.gbOrig.Name = "gbOrig";
            this.gbOrig.Size = new System.Drawing.Size(387, 545);
            this.gbOrig.TabIndex = 3;
            this.gbOrig.TabStop = false;
            this.gbOrig.Text = "Original";
            // 
            // lModifiedDateOld
            // 
            this.lModifiedDateOld.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lModifiedDateOld.AutoSize = true;
            this.lModifiedDateOld.Location = new System.Drawing.Point(6, 529);
            this.lModifiedDateOld.Name = "lModifiedDateOld";
            this.lModifiedDateOld.Size = new System.Drawing.Size(88, 13);
            this.lModifiedDateOld.TabIndex = 7;
            this.lModifiedDateOld.Text = "lModifiedDateOld";
            // 
            // ssrtbOld
            // 
            this.ssrtbOld.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ssrtbOld.Font = new System.Drawing.Font("Courier New", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ssrtbOld.Location = new System.Drawing.Point(3, 16);
            this.ssrtbOld.Name = "ssrtbOld";
            this.ssrtbOld.Size = new System.Drawing.Size(381, 510);
            this.ssrtbOld.TabIndex = 0;
            this.ssrtbOld.Text = "";
            this.ssrtbOld.WordWrap = false;
            ((SynchronizedScrollRichTextBox)(this.ssrtbOld)).hScroll += new DncnetPlugin.SynchronizedScrollRichTextBox.hScrollEventHandler(this.ssrtbOld_hScroll);
            ((SynchronizedScrollRichTextBox)(this.ssrtbOld)).vScroll += new DncnetPlugin.SynchronizedScrollRichTextBox.vScrollEventHandler(this.ssrtbOld_vScroll);
            // 
            // pTop
            // 
            this.pTop.Controls.Add(this.gbOrig);
            this.pTop.Controls.Add(this.gbNew);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(774, 545);
            this.pTop.TabIndex = 4;
            // 
            // pBottom
            // 
            this.pBottom.Controls.Add(this.btnEditNew);
            this.pBottom.Controls.Add(this.btnCancel);
            this.pBottom.Controls.Add(this.btnKeepOld);
            this.pBottom.Controls.Add(this.btnKeepNew);
            this.pBottom.Controls.Add(this.btnCompare);
            this.pBottom.Controls.Add(this.lLineCount);
            this.pBottom.Controls.Add(this.pbarRead);
            this.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pBottom.Location = new System.Drawing.Point(0, 545);
            this.pBottom.Name = "pBottom";
            this.pBottom.Size = new System.Drawing.Size(774, 89);
            this.pBottom.TabIndex = 5;
            // 
            // btnEditNew
            // 
            this.btnEditNew.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEditNew.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnEditNew.Location = new System.Drawing.Point(110, 38);
            this.btnEditNew.Name = "btnEditNew";
            this.btnEditNew.Size = new System.Drawing.Size(106, 39);
            this.btnEditNew.TabIndex = 2;
            this.btnEditNew.Text = "Éditer nouveau";
            this.btnEditNew.UseVisualStyleBackColor = true;
            this.btnEditNew.Click += new System.EventHandler(this.btnEditNew_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.Location = new System.Drawing.Point(687, 38);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 39);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnAnnule_Click);
            // 
            // btnKeepOld
            // 
            this.btnKeepOld.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnKeepOld.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.btnKeepOld.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnKeepOld.Location = new System.Drawing.Point(387, 38);
            this.btnKeepOld.Name = "btnKeepOld";
            this.btnKeepOld.Size = new System.Drawing.Size(145, 39);
            this.btnKeepOld.TabIndex = 4;
            this.btnKeepOld.Text = "Conserver original";
            this.btnKeepOld.UseVisualStyleBackColor = false;
            // 
            // btnKeepNew
            // 
            this.btnKeepNew.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnKeepNew.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.btnKeepNew.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnKeepNew.Location = new System.Drawing.Point(222, 38);
            this.btnKeepNew.Name = "btnKeepNew";
            this.btnKeepNew.Size = new System.Drawing.Size(159, 39);
            this.btnKeepNew.TabIndex = 3;
            this.btnKeepNew.Text = "Enregistrer nouveau";
            this.btnKeepNew.UseVisualStyleBackColor = false;
            // 
            // btnCompare
            // 
            this.btnCompare.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCompare.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCompare.Location = new System.Drawing.Point(12, 38);
            this.btnCompare.Name = "btnCompare";
            this.btnCompare.Size = new System.Drawing.Size(92, 39);
            this.btnCompare.TabIndex = 1;
            this.btnCompare.Text = "Comparer";
            this.btnCompare.UseVisualStyleBackColor = true;
            this.btnCompare.Click += new System.EventHandler(this.btnCompare_Click);
            // 
            // lLineCount
            // 
            this.lLineCount.AutoSize = true;
            this.lLineCount.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lLineCount.Location = new System.Drawing.Point(12, 21);
            this.lLineCount.Name = "lLineCount";
            this.lLineCount.Size = new System.Drawing.Size(67, 13);
            this.lLineCount.TabIndex = 0;
            this.lLineCount.Text = "lLineCount";
            // 
            // pbarRead
            // 
            this.pbarRead.Dock = System.Windows.Forms.DockStyle.Top;
            this.pbarRead.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.pbarRead.Location = new System.Drawing.Point(0, 0);
            this.pbarRead.Name = "pbarRead";
            this.pbarRead.Size = new System.Drawing.Size(774, 18);
            this.pbarRead.TabIndex = 0;
            // 
            // FormCompareDoubles
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(774, 634);
            this.Controls.Add(this.pTop);
            this.Controls.Add(this.pBottom);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(790, 672);
            this.Name = "FormCompareDoubles";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FormCompareDoubles";
            this.Activated += new System.EventHandler(this.FormCompareDoubles_Activated);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FormCompareDoubles_FormClosed);
            this.Load += new System.EventHandler(this.FormCompareDoubles_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormCompareDoubles_KeyDown);
            this.Resize += new System.EventHandler(this.FormCompareDoubles_Resize);
            this.gbNew.ResumeLayout(false);
            this.gbNew.PerformLayout();
            this.gbOrig.ResumeLayout(false);
            this.gbOrig.PerformLayout();
            this.pTop.ResumeLayout(false);
            this.pBottom.ResumeLayout(false);
            this.pBottom.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion Private Methods

        #region Private Fields

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox gbNew;
        private System.Windows.Forms.GroupBox gbOrig;
        private System.Windows.Forms.Panel pTop;
        private System.Windows.Forms.Panel pBottom;
        private SynchronizedScrollRichTextBox ssrtbNew;
        private SynchronizedScrollRichTextBox ssrtbOld;
        private System.Windows.Forms.ProgressBar pbarRead;
        private System.Windows.Forms.Label lLineCount;
        private System.Windows.Forms.Button btnCompare;
        private System.Windows.Forms.Button btnKeepOld;
        private System.Windows.Forms.Button btnKeepNew;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnEditNew;
        private System.Windows.Forms.Label lModifiedDateOld;
        private System.Windows.Forms.Label lModifiedDateNew;
        private System.Windows.Forms.ToolTip toolTipMain;

        #endregion Private Fields
    }
}
