/*
 * Windows Forms dialog that shows a document type list control above a Close button, and on load
 * replaces its designer title with a translated one.
 */
using System;
using System.Windows.Forms;

namespace AlraLio
{
    public class FormDocumentTypeList : Form
    {
        private readonly brideRia.T_User user;

        private System.ComponentModel.IContainer components;
        private CtlDocumentTypeList ctlDocumentTypeList1;
        private Button BtnClose;

        public FormDocumentTypeList(brideRia.T_User user)
        {
            InitializeComponent();

            this.user = user;
        }

        private void FormDocumentTypeList_Load(object sender, EventArgs e)
        {
            // The designer also raises Load, so this check keeps the Globals.Lang lookup from
            // running at design time.
            if (!DesignMode)
            {
                Translate();
            }
        }

        public void Translate()
        {
            Text = Globals.Lang.GetMsg("FormDocumentTypeListTitle");
        }

        private void BtnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The list stretches with the form and the button stays at the bottom edge; resizing stops
        /// at the 450 by 250 minimum.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDocumentTypeList));
            BtnClose = new Button();
            ctlDocumentTypeList1 = new CtlDocumentTypeList();
            SuspendLayout();
            // 
            // BtnClose
            // 
            BtnClose.Anchor = AnchorStyles.Bottom;
            BtnClose.Location = new System.Drawing.Point(244, 308);
            BtnClose.Name = "BtnClose";
            BtnClose.Size = new System.Drawing.Size(90, 32);
            BtnClose.TabIndex = 1;
            BtnClose.Text = "Close";
            BtnClose.UseVisualStyleBackColor = true;
            BtnClose.Click += new EventHandler(BtnClose_Click);
            // 
            // ctlDocumentTypeList1
            // 
            ctlDocumentTypeList1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            ctlDocumentTypeList1.Location = new System.Drawing.Point(0, -2);
            ctlDocumentTypeList1.Name = "ctlDocumentTypeList1";
            ctlDocumentTypeList1.SelectedDocumentTypeID = 0;
            ctlDocumentTypeList1.Size = new System.Drawing.Size(584, 301);
            ctlDocumentTypeList1.TabIndex = 0;
            // 
            // FormDocumentTypeList
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(584, 346);
            Controls.Add(BtnClose);
            Controls.Add(ctlDocumentTypeList1);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MinimumSize = new System.Drawing.Size(450, 250);
            Name = "FormDocumentTypeList";
            Text = "FormDocumentTypeList";
            Load += new EventHandler(FormDocumentTypeList_Load);
            ResumeLayout(false);
        }
    }
}
