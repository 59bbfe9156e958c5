/*
 * Edits a document type's name, filter and picture, or creates one when ActDocumentType is null.
 * On load an existing type fills the fields and shows its stored picture, and BtnPicture swaps in
 * image bytes from a chosen file. On OK the fields and picbyte are written to the entity, either
 * re-read by ID and modified or newly added through Globals.DbManager. A failed save resets
 * DialogResult to None.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using brideRia;
using System.Drawing;
using System.IO;

namespace LorroTro
{
    public partial class FormDocumentTypeDetail : Form
    {
        public brideRia.DocumentType ActDocumentType { get; set; }
        /// <summary>
        /// Image bytes shown in PtbPicture and saved with the type; stays null when no picture was
        /// loaded or chosen, so null is saved.
        /// </summary>
        private byte[] picbyte;

        #region Constructor
        public FormDocumentTypeDetail()
        {
            InitializeComponent();
            // Must follow InitializeComponent, since Translate sets the text of controls it
            // creates.
            Translate();
        }
        #endregion

        private void FormDocumentTypeDetail_Load(object sender, EventArgs e)
        {
           // Fields are filled only when the type has a non-empty name; BtnOk still modifies any
           // non-null ActDocumentType.
           if (ActDocumentType != null && !string.IsNullOrEmpty(ActDocumentType.DocumentTypeName))
            {
                TxtDocumentTypeName.Text = ActDocumentType.DocumentTypeName;
                TxtFilter.Text = ActDocumentType.Filter;
                if (ActDocumentType.Picture != null)
                {
                    picbyte = ActDocumentType.Picture;
                    ImageConverter ic = new ImageConverter();
                    // ImageConverter turns the stored byte array into an Image for the preview
                    // box.
                    Bitmap btm = new Bitmap((Image)ic.ConvertFrom(picbyte));
                    PtbPicture.Image = (Image)btm;
                }
            }
            TxtDocumentTypeName.Select();
        }

        #region Commands
        private void BtnOk_Click(object sender, EventArgs e)
        {
            string newname = string.Empty;

            if (ActDocumentType != null)
                ObjectModify();
            else
                ObjectAdd();
        }

        private void BtnPicture_Click(object sender, EventArgs e)
        {
            string[] imgFormat = new string[] { ".jpg", ".png" };
            string filename = string.Empty;

            StringBuilder sb = new StringBuilder();

            foreach (string format in imgFormat)
            {
                sb.Append("(*");
                sb.Append(format);
                sb.Append(")|*");
                sb.Append(format);
                sb.Append("|");
            }

            string filter = sb.ToString().TrimEnd('|');

            openFileDlg.FileName = string.Empty;
            openFileDlg.Filter = "*.gif|*.gif|*.png|*.png|*.jpg|*.jpg";

            openFileDlg.ShowDialog();

            // FileName was cleared before the dialog, so a cancelled dialog leaves it empty and
            // File.Exists is false, keeping the old picture.
            if (File.Exists(openFileDlg.FileName))
            {
                // picbyte and the preview change only when ReadImageData reports success.
                if (Globals.ReadImageData(openFileDlg.FileName, out picbyte))
                {
                    ImageConverter ic = new ImageConverter();
                    Bitmap btm = new Bitmap((Image)ic.ConvertFrom(picbyte));
                    PtbPicture.Image = (Image)btm;
                }
            }
        }
        #endregion

        #region Methods
        private void ObjectAdd()
        {
            int docId = 0;

            DocumentType oDocumentType = new brideRia.DocumentType();
            oDocumentType.DocumentTypeName = TxtDocumentTypeName.Text;
            oDocumentType.Filter = TxtFilter.Text;
            oDocumentType.Picture = picbyte;

            string newId = string.Empty;

            if (Globals.DbManager.AddObject(oDocumentType, out newId))
            {
                // AddObject returns the new ID as a string; int.Parse throws if it is not an
                // integer.
                docId = int.Parse(newId);

                brideRia.Document addedDocument = Globals.DbConnector.DbEntities.Document.Where(item => item.DocumentID == docId).FirstOrDefault();
            }
            else
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // Reloads the entity by ID from DbEntities; if no row matches, oDocumentType is null
            // and the assignment below throws.
            DocumentType oDocumentType = Globals.DbConnector.DbEntities.DocumentType.Where(item => item.DocumentTypeID == this.ActDocumentType.DocumentTypeID).FirstOrDefault();

            oDocumentType.DocumentTypeName = TxtDocumentTypeName.Text;
            oDocumentType.Filter = TxtFilter.Text;
            oDocumentType.Picture = picbyte;

            if (!Globals.DbManager.ModifyObject(oDocumentType))
            {
                this.DialogResult = DialogResult.None;
            }
        }

        /// <summary>
        /// Performs translate on controls with language file
        /// </summary>
        private void Translate()
        {
            Text = Globals.Lang.GetMsg("FormDocumentTypeDetailTitle");

            LblDocumentTypeName.Text = Globals.Lang.GetMsg("FormDocumentTypeDetailDocumentTypeName");
            LblFilter.Text = Globals.Lang.GetMsg("FormDocumentTypeDetailFilter");
            LblPicture.Text = Globals.Lang.GetMsg("FormDocumentTypeDetailPicture");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");

        }
        #endregion
    }
}
