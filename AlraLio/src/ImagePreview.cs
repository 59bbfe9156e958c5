/*
 * Picture box that loads the file through Utils.GetImageFromFile and zooms it to fit while keeping
 * its proportions.
 */
using System.Windows.Forms;
using syreTix;

namespace AlraLio
{
    public class ImagePreview : PictureBox, IPreview
    {
        public ImagePreview()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
        }
        public void Preview(string path)
        {
            Image = Utils.GetImageFromFile(path);
        }
    }
}
