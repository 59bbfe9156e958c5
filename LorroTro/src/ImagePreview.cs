/*
 * Shows an image file in a picture box; Zoom scales it to fit the control and keeps its aspect
 * ratio.
 */
using System;
using System.Windows.Forms;

namespace LorroTro
{
    public class ImagePreview : PictureBox, IPreview
    {
        public ImagePreview()
            : base()
        {
            this.SizeMode = PictureBoxSizeMode.Zoom;
        }

        public void Preview(String path)
        {
            this.Image = syreTix.Utils.GetImageFromFile(path);
        }
    }
}
