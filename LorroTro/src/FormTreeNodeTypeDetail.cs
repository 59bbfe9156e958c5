/*
 * Dialog that creates or edits one tree node type record. On Load it fills the type combo with one
 * entry per TreeType enum value and selects the one matching ActTreeType. If ActTreeNodeType has a
 * name, its fields are copied in and the combo is locked; otherwise a new level is computed. The
 * picture's bytes are kept in picbyte, whether they come from the record or from a chosen file,
 * and are written back on OK. OK either modifies the record with the same ID or adds a new one,
 * and on failure it keeps the dialog open.
 */
using System;
using System.Windows.Forms;
using System.Text;
using System.IO;
using System.Drawing;
using brideRia;
using System.Collections.Generic;
using System.Linq;

namespace LorroTro
{
    public partial class FormTreeNodeTypeDetail : Form
    {
        /// <summary>
        /// Set by the caller before showing. It preselects the combo entry, and in the modify path
        /// it is written to the record's TreeType.
        /// </summary>
        public Enumerations.TreeType ActTreeType { get; set; }
        public brideRia.TreeNodeType ActTreeNodeType { get; set; }
        /// <summary>
        /// Bytes of the picture currently shown. They stay null if no picture was loaded, and are
        /// then saved as null.
        /// </summary>
        private byte[] picbyte;
        /// <summary>
        /// Stays false until Load ends, so CboTreeNodeType_SelectedIndexChanged skips the level
        /// computation for the index 0 selection made by FillCboTreeNodeType.
        /// </summary>
        private bool bLoaded;

        public FormTreeNodeTypeDetail()
        {
            InitializeComponent();
            Translate();
        }
        private void FormTreeNodeTypeDetail_Load(object sender, EventArgs e)
        {
            FillCboTreeNodeType();
            // iIndex counts items until one holds ActTreeType's int value. For example, a match on
            // the third item leaves iIndex at 2. With no match, the selection stays at index 0.
            int iIndex = 0;
            bool bSel = false;
            foreach (StringIntKvp item in CboTreeNodeType.Items)
            {
                if(item.Pair.Value.Equals((int)ActTreeType))
                {
                    bSel = true;
                    break;
                }
                iIndex += 1;
            }

            if (bSel)
            {
                // A nonzero index raises SelectedIndexChanged, which computes a level even during
                // Load. In edit mode that level is then overwritten by the record's own.
                CboTreeNodeType.SelectedIndex = iIndex;
            }

            // Edit mode needs an existing record with a non-empty name. The combo is disabled so
            // its type cannot change.
            if (ActTreeNodeType != null && !string.IsNullOrEmpty(ActTreeNodeType.TreeNodeTypeName))
            {
                CboTreeNodeType.Enabled = false;
                TxtTreeLevel.Text = ActTreeNodeType.TreeLevel.ToString();
                TxtTreeNodeName.Text = ActTreeNodeType.TreeNodeTypeName;
                TxtDescription.Text = ActTreeNodeType.Description;
                TxtComment.Text = ActTreeNodeType.Comment;
                if (ActTreeNodeType.Picture != null)
                {
                    picbyte = ActTreeNodeType.Picture;
                    ImageConverter imageconverter = new ImageConverter();
                    // ImageConverter turns the byte array into an Image, which is copied into a
                    // new Bitmap for display.
                    var bitmap = new Bitmap((Image)imageconverter.ConvertFrom(picbyte));
                    PtbPicture.Image = bitmap;
                }
                TxtTreeNodeName.Select();
            }
            else
            {
                // A new record gets the next level for the type preselected above.
                GetNextLevel();
                CboTreeNodeType.Select();
            }
            bLoaded = true;
        }
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // This branch tests only that ActTreeNodeType is non-null. Load's test also requires a
            // name.
            if (ActTreeNodeType != null)
            { 
                var rec = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => (item.TreeNodeTypeID == ActTreeNodeType.TreeNodeTypeID)).FirstOrDefault();
                rec.TreeType = (int)ActTreeType;
                // TxtTreeLevel is read-only and filled only by code with an integer, from either
                // the record or GetNextLevel.
                rec.TreeLevel = int.Parse(TxtTreeLevel.Text);
                rec.TreeNodeTypeName = TxtTreeNodeName.Text;
                rec.Description = TxtDescription.Text;
                rec.Comment = TxtComment.Text;
                rec.Picture = picbyte;
                bool bRc = Globals.DbManager.ModifyObject(rec);
                if (!bRc)
                {
                    // BtnOk has DialogResult.OK. Resetting it to None keeps the dialog open after
                    // a failed save.
                    DialogResult = DialogResult.None;
                }
            }
            else
            {

                brideRia.TreeNodeType iTreeNodeType = new brideRia.TreeNodeType();
                iTreeNodeType.TreeType = ((StringIntKvp)CboTreeNodeType.SelectedItem).Pair.Value;
                iTreeNodeType.TreeLevel = int.Parse(TxtTreeLevel.Text);
                iTreeNodeType.TreeNodeTypeName = TxtTreeNodeName.Text;
                iTreeNodeType.Description = TxtDescription.Text;
                iTreeNodeType.Comment = TxtComment.Text;
                iTreeNodeType.Picture = picbyte;
                if (Globals.DbManager.AddObject(iTreeNodeType))
                {
                    Globals.DbConnector.ResetEntities();
                }
                else
                {
                    DialogResult = DialogResult.None;
                }
            }
        }
        private void BtnPicture_Click(object sender, EventArgs e)
        {
            // Builds the filter "(*.jpg)|*.jpg|(*.png)|*.png", with the final '|' trimmed at 372.
            string[] arrFilter = new string[] { ".jpg", ".png" };
            string strFilter = string.Empty;
            StringBuilder strBld = new StringBuilder();
            foreach (string str in arrFilter)
            {
                strBld.Append("(*");
                strBld.Append(str);
                strBld.Append(")|*");
                strBld.Append(str);
                strBld.Append("|");
            }

            strFilter = strBld.ToString().TrimEnd(new char[] { '|' });
            openFileDlg.FileName = string.Empty;
            openFileDlg.Filter = strFilter;
            openFileDlg.ShowDialog();
            // If the dialog is cancelled, FileName stays empty, File.Exists is false, and the
            // current picture is kept.
            if (File.Exists(openFileDlg.FileName))
            {
                // picbyte receives the file's bytes through the out argument. The picture box is
                // refreshed only when the call returns true.
                if (Globals.ReadImageData(openFileDlg.FileName, out picbyte))
                {
                    ImageConverter imageconverter = new ImageConverter();
                    var bitmap = new Bitmap((Image)imageconverter.ConvertFrom(picbyte));
                    PtbPicture.Image = bitmap;
                }
            }
        }
        private void CboTreeNodeType_SelectedIndexChanged(object sender, EventArgs e)
        {
            TxtTreeNodeName.Enabled = true;
            TxtDescription.Enabled = true;
            TxtComment.Enabled = true;
            BtnPicture.Enabled = true;
            // OK stays disabled while the name is empty, the same rule as
            // TxtTreeNodeName_TextChanged.
            BtnOk.Enabled = !string.IsNullOrEmpty(TxtTreeNodeName.Text);

            // Index 0 is set by FillCboTreeNodeType before Load finishes, so no level is computed
            // here for it while loading. Load's else branch calls GetNextLevel itself.
            if (CboTreeNodeType.SelectedIndex == 0 && !bLoaded)
            {
                return;
            }
            GetNextLevel();
            TxtTreeNodeName.Select();
        }
        private void TxtTreeNodeName_TextChanged(object sender, EventArgs e)
        {
            BtnOk.Enabled = !string.IsNullOrEmpty(TxtTreeNodeName.Text);
        }
        /// <summary>
        /// Each item's text is the language message for "TreeType" plus the enum name, and its
        /// value is the enum's int. Setting index 0 at the end raises SelectedIndexChanged before
        /// bLoaded is true.
        /// </summary>
        private void FillCboTreeNodeType()
        {
            CboTreeNodeType.Items.Clear();
            IEnumerable<Enumerations.TreeType> lstTreeType = Enum.GetValues(typeof(Enumerations.TreeType)).Cast<Enumerations.TreeType>();

            foreach (Enumerations.TreeType item in lstTreeType)
            {
                StringIntKvp iStringIntKvp = new StringIntKvp(new KeyValuePair<string, int>(Globals.Lang.GetMsg(string.Format("TreeType{0}", Enum.GetName(typeof(Enumerations.TreeType), item))), (int)item));
                this.CboTreeNodeType.Items.Add(iStringIntKvp);
            }

            CboTreeNodeType.SelectedIndex = 0;
        }
        /// <summary>
        /// The next level equals the count of existing records of the selected tree type. For
        /// example, 3 records give level 3, so levels start at 0. If the query throws, the error is
        /// shown and 0 is written.
        /// </summary>
        private void GetNextLevel()
        {
            int iLevel = 0;
            try
            {
                int iTreeType = ((StringIntKvp)CboTreeNodeType.SelectedItem).Pair.Value;
                var lstRecs = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => (item.TreeType == iTreeType));
                List<brideRia.TreeNodeType> lst = lstRecs.ToList();
                iLevel = lst.Count;
            }
            catch (Exception x)
            {
                MessageBox.Show(this, x.Message, "Error getting tree node level", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            TxtTreeLevel.Text = iLevel.ToString();
        }
        /// <summary>
        /// Called from the constructor after InitializeComponent. It replaces the designer's texts
        /// with language messages.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailTitle");
            LblTreeNodeType.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailTreeNodeType");
            LblTreeLevel.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailTreeLevel");
            LblTreeTypeName.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailTreeNodeName");
            LblDescription.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailDescription");
            LblComment.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailComment");
            LblPicture.Text = Globals.Lang.GetMsg("FormTreeNodeTypeDetailPicture");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
  }
}
