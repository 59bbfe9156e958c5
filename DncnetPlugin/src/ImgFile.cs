/*
 * Wraps an image file attached to a program. It derives a display name without the program prefix
 * and builds a zoomed 100x100 PictureBox on first use, whose Tag points back to this object.
 * Dispose releases the bitmap and the control, so a later PictBox call builds them again.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Image d'un programme (dossier IMG du pot, "&lt;programme&gt;_&lt;nom&gt;") avec sa vignette.
    /// </summary>
    public class ImgFile : BaseFile, IDisposable
    {
        private PictureBox fPictBox;
        private readonly string fFileNameWithoutPrefix;

        public ImgFile(PotFile aIsoFile, string filePath)
            : base(filePath, "")
        {
            // The prefix test ignores case under the current culture. For program "M1-PART", a
            // name beginning "M1-PART_" loses those 7 + 1 = 8 characters. A name without the
            // prefix is kept whole.
            if (fFileName.StartsWith(aIsoFile.FileNameWithoutExt + "_", StringComparison.CurrentCultureIgnoreCase))
                fFileNameWithoutPrefix = fFileName.Substring(aIsoFile.FileNameWithoutExt.Length + 1);
            else
                fFileNameWithoutPrefix = fFileName;
        }

        public string FileNameWithoutPrefix
        {
            get { return fFileNameWithoutPrefix; }
        }

        /// <summary>
        /// Vignette de l'image, chargée à la première demande sans garder le fichier ouvert.
        /// </summary>
        public PictureBox PictBox
        {
            get
            {
                if (fPictBox == null)
                {
                    fPictBox = new PictureBox();
                    fPictBox.SizeMode = PictureBoxSizeMode.Zoom;
                    fPictBox.Size = new Size(100, 100);
                    fPictBox.Tag = this;
                    try
                    {
                        // If reading or decoding fails, the PictureBox is kept with no image.
                        // Because the control is cached, the load is not tried again until Dispose
                        // clears it.
                        using (var ms = new MemoryStream(File.ReadAllBytes(fFilePath)))
                            fPictBox.Image = new Bitmap(Image.FromStream(ms));
                    }
                    catch (Exception) { }
                }
                return fPictBox;
            }
        }

        public void Dispose()
        {
            if (fPictBox != null)
            {
                if (fPictBox.Image != null)
                    fPictBox.Image.Dispose();
                fPictBox.Dispose();
                fPictBox = null;
            }
        }
    }
}
