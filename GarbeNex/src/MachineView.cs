/*
 * Shows one machine as a draggable picture box on its workshop panel, with its background color
 * driven by machine state and its name, status and SMS badge painted on top. The constructor makes
 * sure an image exists, loads it, reads a saved position from the machine's ini file, adds the box
 * to the parent and picks one of two paint paths from the global run mode. Dragging snaps the
 * box's center to a grid, and releasing it writes the center and its ratios to the parent size
 * back to the ini file. MoveOnResize reapplies those ratios, and a background thread can alternate
 * the background color until blinking is stopped.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Globalization;
using System.Threading;
using System;
using System.Linq;
using brideRia;
using syreTix;

namespace GarbeNex
{
    public class MachineView : Machine
    {
        /// <summary>
        /// Folder of the machine image; the machine's ini file and its timestamped backups are
        /// built from it.
        /// </summary>
        private string atelierDir;
        private PictureBox pictBox;
        private int index;
        private Init init;
        /// <summary>
        /// Horizontal center position as a fraction of the parent width; -1 means no ratio is known
        /// and MoveOnResize leaves that axis alone.
        /// </summary>
        private double hRate;
        private double vRate;
        /// <summary>
        /// Mouse point inside the box, recorded on mouse down; it is the grab offset used by every
        /// drag step.
        /// </summary>
        private int startX;
        private int startY;
        /// <summary>
        /// Copied from the machine at construction; it selects state colors versus the fixed gray
        /// and black background and a contrasting text color versus white.
        /// </summary>
        private bool isMde;


        private Atelier fAtelierParent;

        private bool fMovable;


        /// <summary>
        /// Center coordinates of the box in parent coordinates; the box edges are derived from them
        /// through TopC and LeftC.
        /// </summary>
        private int fTopC;
        private int fLeftC;

        private bool isBlinking = false;
        private Thread threadBlink = null;

        public bool IsBlinking
        {
            get { return isBlinking; }
            
        }

        public Atelier AtelierParent
        {
            get { return fAtelierParent; }
        }
        public bool Movable
        {
            get { return fMovable; }
            set { fMovable = value; }
        }
        /// <summary>
        /// Setting the vertical center moves the box so its middle sits on the value: with a height
        /// of 40 and a value of 100, Top becomes 80.
        /// </summary>
        public int TopC
        {
            get { return fTopC; }
            set
            {
                fTopC = value;
                pictBox.Top = fTopC - (pictBox.Height / 2);
            }
        }
        public int LeftC
        {
            get { return fLeftC; }
            set
            {
                fLeftC = value;
                pictBox.Left = fLeftC - (pictBox.Width / 2);
            }
        }

        /// <summary>
        /// Serializes blink threads so that a new one waits until the previous loop has ended and
        /// restored the state color.
        /// </summary>
        private object locker = new object();

        public MachineView(MainMachine machine, string imgPath, Atelier aAtelierParent, int aIndex)
            : base(machine)
        {
            isMde = machine.IsMde;
            index = aIndex;
            fAtelierParent = aAtelierParent;
            fServer = fAtelierParent.Server;
            pictBox = new PictureBox();
            pictBox.Tag = this;
            atelierDir = System.IO.Path.GetDirectoryName(imgPath);
            // Runs before the stream is opened, so the image file exists when the stream reads it.
            CheckImage(imgPath);

            // The image is decoded from a stream that is closed straight away, so the image file
            // is not held open while the box shows it.
            FileStream fs = new FileStream(imgPath, FileMode.Open, FileAccess.Read);
            pictBox.Image = Image.FromStream(fs);
            fs.Close();
            pictBox.BorderStyle = BorderStyle.FixedSingle;
            pictBox.SizeMode = PictureBoxSizeMode.Normal;

            // The ini file has the same name as the machine and sits next to the image.
            init = new Init(atelierDir + "\\" + Name + ".ini");
            // Position is read before the padding resizes the box, so the centering in TopC and
            // LeftC uses the size the box has at that moment.
            GetInitPosition();
            SetImgPadding();

            pictBox.MouseUp += new MouseEventHandler(pictBox_MouseUp);
            pictBox.MouseDown += new MouseEventHandler(pictBox_MouseDown);
            pictBox.MouseMove += new MouseEventHandler(pictBox_MouseMove);

            // The paint path is fixed when the view is built; changing Globals.RunMode later only
            // affects views created afterwards.
            if (Globals.RunMode == RunMode.ATELIER)
            {
                pictBox.Paint += new PaintEventHandler(pictBox_PaintForRunModeAtelier);
            }
            else
            {
                pictBox.Paint += new PaintEventHandler(pictBox_Paint);
            }
            fAtelierParent.Controls.Add(pictBox);
            pictBox.BringToFront();
            pictBox.Refresh();
            fAtelierParent.Refresh();
        }

        public void SetContextMenu(ContextMenuStrip contextMenu)
        {
            pictBox.ContextMenuStrip = contextMenu;
        }

        public override void SetState(int aState, int aCause, bool isUdpState, string[] serverMsgParams)
        {
            base.SetState(aState, aCause, isUdpState, serverMsgParams);
            // The base class takes the new state first, so CreateImg sees the updated fState when
            // it picks the split or plain fill.
            pictBox.BackgroundImage = CreateImg(fServer.SrvParams.GetColorMde(aState, aCause));
        }

        /// <summary>
        /// Rescales the center from the stored ratios: with hRate 0.25 and a parent 800 wide, LeftC
        /// becomes 200.
        /// </summary>
        public void MoveOnResize()
        {
            if (vRate > -1)
            {
                TopC = System.Convert.ToInt32(fAtelierParent.Height * vRate);
            }
            if (hRate > -1)
            {
                LeftC = System.Convert.ToInt32(fAtelierParent.Width * hRate);
            }
        }

        public void ToFront()
        {
            pictBox.BringToFront();
        }

        /// <summary>
        /// If the image is missing it is created, trying the shared default image first and then a
        /// blank 32 by 32 bitmap. An existing file is left untouched.
        /// </summary>
        private void CheckImage(string imgPath)
        {
            if (!File.Exists(imgPath))
            {
                if (!Directory.Exists(Path.GetDirectoryName(imgPath)))
                {
                    string msg;
                    // Creates the missing image folder; the message returned by the call is not
                    // used.
                    Globals.CreateDirectoryFromServer(Path.GetDirectoryName(imgPath), out msg);
                }
                string imgParentPath = Globals.GeneralConfigPath+ @"\img\machine.jpg";
                if (File.Exists(imgParentPath))
                {
                    File.Copy(imgParentPath, imgPath);
                }
                else
                {
                    Bitmap bmp = new Bitmap(32, 32);
                    bmp.Save(imgPath);
                }
            }
        }

        /// <summary>
        /// Each of the four values is read and parsed in its own try, so a bad or missing entry
        /// affects only that value. Any exception on X or Y staggers the box by its index instead:
        /// index 3 gives a left or top edge of 30. Any exception on a ratio sets it to -1.
        /// </summary>
        private void GetInitPosition()
        {
            string tmpValue;
            try
            {
                init.GetParamValue("X", out tmpValue);
                LeftC = Int32.Parse(tmpValue);
            }
            catch
            {
                pictBox.Left = index * 10;
            }
            try
            {
                init.GetParamValue("Y", out tmpValue);
                TopC = Int32.Parse(tmpValue);
            }
            catch
            {
                pictBox.Top = index * 10;
            }
            try
            {
                init.GetParamValue("HRATE", out tmpValue);
                // Ratios are parsed with the invariant culture, which matches how
                // SetPositionToFile writes them.
                hRate = Double.Parse(tmpValue, CultureInfo.InvariantCulture);
            }
            catch
            {
                hRate = -1;
            }
            try
            {
                init.GetParamValue("VRATE", out tmpValue);
                vRate = Double.Parse(tmpValue, CultureInfo.InvariantCulture);
            }
            catch
            {
                vRate = -1;
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Every exception during disposal is swallowed, so a failure in one step skips the
            // steps after it without any error being shown.
            try
            {
                if (init != null)
                {
                    init.Dispose();
                }

                pictBox.Dispose();
                base.Dispose(disposing);
            }
            catch
            {

            }
        }

        /**
         * Pour l'enregistrement de la position de la machine. 
         * Une nouvelle méthode (SetParamValueDict) est editée suite à une nouvelle fonctionnalité.
         * **/
        private void SetPositionToFile(int x, int y, double aHRate, double aVRate)
        {

            Dictionary<string, string> paramVal = new Dictionary<string, string>();
            paramVal.Add("X", x.ToString());
            paramVal.Add("Y", y.ToString());
            paramVal.Add("HRATE", aHRate.ToString(CultureInfo.InvariantCulture));
            paramVal.Add("VRATE", aVRate.ToString(CultureInfo.InvariantCulture));

            // If saving fails, the user is shown the ini path and the error, and the position is
            // read again through GetInitPosition.
            string errMsg = SetParamValueDict(paramVal);
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_40", atelierDir + "\\" + Name + ".ini", errMsg),
                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                GetInitPosition();
            }
        }

        /*New method to store machine values to initfile*/
        private string SetParamValueDict(Dictionary<string, string> aParamNameValue)
        {

            List<Param> paramList = new List<Param>();
            Param param;

            string err = string.Empty;
            // Each value also gets a Values array split on commas; for the plain numbers written
            // here that is a single element.
            foreach (KeyValuePair<string, string> item in aParamNameValue)
            {
                param = new Param();
                param.Name = item.Key;
                param.Value = item.Value;
                param.Values = item.Value.Split(',');
                paramList.Add(param);
            }



            // The current ini file is moved to a backup named with the machine name and the
            // current time, for example Name_20240131_235959.ini. The new file then holds only the
            // four parameters in the dictionary.
            if (File.Exists(atelierDir + "\\" + Name + ".ini"))
            {
                FileHelper.Move(atelierDir + "\\" + Name + ".ini", string.Format(@"{0}\{1}_{2:yyyyMMdd_HHmmss}.ini", atelierDir, Name, DateTime.Now));
            }

            // err is still empty at this point, so the write is always attempted; err becomes
            // non-empty only when the write throws.
            if (string.IsNullOrEmpty(err))
            {
                try
                {
                    List<string> lines = new List<string>();
                    foreach (Param param1 in paramList)
                    {
                        lines.Add(param1.Line);
                    }
                    FileHelper.WriteAllLines(atelierDir + "\\" + Name + ".ini", lines.ToArray(), System.Text.Encoding.Default);
                }
                catch (Exception ex)
                {
                    err = ex.Message;
                }
            }

            return err;
        }

        /// <summary>
        /// Paints the machine name centered across the top line of the box. With MDE, a file named
        /// after the machine in the server data folder also adds an SMS badge below the name.
        /// </summary>
        public void CreateLabelName(Graphics graph)
        {

            if (graph != null)
            {
                Font myFont = new Font("Microsoft Sans Serif", 8.5f, FontStyle.Bold);
                System.Drawing.StringFormat format = new StringFormat(StringFormatFlags.NoClip);
                format.Alignment = StringAlignment.Center;
                SizeF dimension;
                Size imgSize;
                Brush myBrush = new SolidBrush(isMde ? Utils.GetForeColorFromBackColor(fServer.SrvParams.GetColorMde(fState, fCause)) : Color.White);

                imgSize = new Size(pictBox.Width, (int)myFont.GetHeight());
                RectangleF rect = new RectangleF(new Point(0, 0), imgSize);

                // A trailing underscore is measured with the name to leave a margin. When that
                // width is larger than the box, the box widens, and in non-MDE mode the background
                // is rebuilt at the new width.
                dimension = graph.MeasureString(Name + "_", myFont);
                if (dimension.Width > pictBox.Width)
                {
                    pictBox.Width = (int)Math.Ceiling(dimension.Width);
                    if (!isMde)
                    {
                        pictBox.BackgroundImage = CreateImg(fServer.SrvParams.GetColorMde(0));
                    }
                }
                graph.DrawString(Name, myFont, myBrush, rect, format);
                string smsFilePath = string.Format(@"{0}\{1}\{1}-SMS.dnc", fServer.SrvParams.DataDir, Name);
                if (isMde && File.Exists(smsFilePath))
                {
                    SmsParameters sms = new SmsParameters(smsFilePath);
                    sms.ReadSmsParameters(smsFilePath);
                    // The SMS text color follows the mode: 1 is green, 2 depends on the time
                    // window, and any other mode is red.
                    if (sms.SmsMode == 1)
                    {
                        myBrush = new SolidBrush(Color.Green);
                    }
                    else if (sms.SmsMode == 2)
                    {
                        DateTime now = DateTime.Now;
                        DateTime today = now.Date;
                        bool marche = false;
                        // A start time later than the end time is read as a window across
                        // midnight. With start 22:00 and end 06:00, 23:00 and 05:00 are inside it
                        // and give GreenYellow, while 12:00 gives Orange.
                        if (sms.SmsStartTime.TimeOfDay > sms.SmsEndTime.TimeOfDay)
                        {
                            marche = now <= today.Add(sms.SmsEndTime.TimeOfDay) || now >= today.Add(sms.SmsStartTime.TimeOfDay);
                        }
                        else
                        {
                            marche = now >= today.Add(sms.SmsStartTime.TimeOfDay) && now <= today.Add(sms.SmsEndTime.TimeOfDay);
                        }
                        myBrush = new SolidBrush(marche ? Color.GreenYellow : Color.Orange);
                    }
                    else
                    {
                        myBrush = new SolidBrush(Color.Red);
                    }

                    dimension = graph.MeasureString("SMS", myFont);
                    // A white box is painted behind the SMS text, two pixels above where the text
                    // is drawn.
                    graph.FillRectangle(new SolidBrush(Color.White),
                        new RectangleF(pictBox.Width / 2 - (dimension.Width / 2),
                            dimension.Height + 8, dimension.Width, dimension.Height));
                    rect.Y = dimension.Height + 10;
                    graph.DrawString("SMS", myFont, myBrush, rect, format);
                }
            }
        }

        /// <summary>
        /// Variant used when the run mode is ATELIER when the view is built. It paints the name
        /// followed by the article status, one line per separated part, and resizes the box to fit
        /// on each paint.
        /// </summary>
        private void CreateLabelNameRunModeAtelier(Graphics graph)
        {

            if (graph != null)
            {
                Font myFont = new Font("Microsoft Sans Serif", 8.5f, FontStyle.Bold);
                System.Drawing.StringFormat format = new StringFormat(StringFormatFlags.NoClip);
                format.Alignment = StringAlignment.Center;
                SizeF dimension;
                Size imgSize;
                Brush myBrush = new SolidBrush(isMde ? Utils.GetForeColorFromBackColor(fServer.SrvParams.GetColorMde(fState, fCause)) : Color.White);
                //on met deux lignes d'affichage par défaut (name et status)
                imgSize = new Size(pictBox.Width, 2 * (int)myFont.GetHeight());
                RectangleF rect = new RectangleF(new Point(0, 0), imgSize);

                string completeDisplayText = Name;
                int nbrLigne = 2;//dans le cas ou on a pas des elements (tableau[] ou string avec separator) le paramètre de padding par default conditionne l'espacement de deux lignes

                //si on a plusieurs status, le nombre de lignes est supérieur à deux, on automatise le padding
                if (fStatusLog.Length >= 4 && !string.IsNullOrEmpty(fStatusLog[3]))
                {
                    string statusArticleLog = fStatusLog[3];
                    // A lone dash is padded with spaces so that the box keeps a usable width.
                    if (statusArticleLog.Equals("-")) statusArticleLog = " -               ";
                    string separator = fServer.SrvParams.ArticleLineSeparator;
                    // Only the first character of the separator is used; an empty separator
                    // becomes the null character, which ordinary status text does not contain, so
                    // the status stays on one line.
                    char splitChar = separator.Equals("") ? '\0' : separator[0];
                    if (statusArticleLog.Contains(splitChar))
                    {
                        string[] status = statusArticleLog.Split(new char[] { splitChar });
                        // Each part after the first adds a line: with ";" as the separator,
                        // "A;B;C" gives 3 parts, so nbrLigne goes from 2 to 4 and the text becomes
                        // the name and then A, B and C on separate lines.
                        nbrLigne += status.Count() - 1;
                        completeDisplayText = Name + "\n" + string.Join("\n", status);
                    }
                    else
                    {
                        completeDisplayText = Name + "\n" + statusArticleLog;
                    }
                }




                dimension = graph.MeasureString(completeDisplayText + "_", myFont);

                // The padding is recomputed from the measured text on every paint, so the box
                // follows changes in the status length.
                SetImgPaddingRunModeAtelier(dimension, nbrLigne);

                if (dimension.Width > pictBox.Width)
                {
                    pictBox.Width = (int)Math.Ceiling(dimension.Width);
                    if (!isMde)
                    {
                        pictBox.BackgroundImage = CreateImg(fServer.SrvParams.GetColorMde(0));
                    }
                }
                RectangleF rect2 = new RectangleF(new Point(5, 2), dimension);
                graph.DrawString(completeDisplayText, myFont, myBrush, rect2, format);

                string smsFilePath = string.Format(@"{0}\{1}\{1}-SMS.dnc", fServer.SrvParams.DataDir, Name);
                if (isMde && File.Exists(smsFilePath))
                {
                    SmsParameters sms = new SmsParameters(smsFilePath);
                    sms.ReadSmsParameters(smsFilePath);
                    if (sms.SmsMode == 1)
                    {
                        myBrush = new SolidBrush(Color.Green);
                    }
                    else if (sms.SmsMode == 2)
                    {
                        DateTime now = DateTime.Now;
                        DateTime today = now.Date;
                        bool marche = false;
                        if (sms.SmsStartTime.TimeOfDay > sms.SmsEndTime.TimeOfDay)
                        {
                            marche = now <= today.Add(sms.SmsEndTime.TimeOfDay) || now >= today.Add(sms.SmsStartTime.TimeOfDay);
                        }
                        else
                        {
                            marche = now >= today.Add(sms.SmsStartTime.TimeOfDay) && now <= today.Add(sms.SmsEndTime.TimeOfDay);
                        }
                        myBrush = new SolidBrush(marche ? Color.GreenYellow : Color.Orange);
                    }
                    else
                    {
                        myBrush = new SolidBrush(Color.Red);
                    }

                    dimension = graph.MeasureString("SMS", myFont);
                    // Here the SMS badge is centered vertically in the box instead of being placed
                    // under the first line.
                    graph.FillRectangle(new SolidBrush(Color.White),
                        new RectangleF(pictBox.Width / 2 - (dimension.Width / 2),
                            pictBox.Height / 2 - (dimension.Height / 2), dimension.Width, dimension.Height));
                    rect.Y = pictBox.Height / 2 - (dimension.Height / 2);
                    graph.DrawString("SMS", myFont, myBrush, rect, format);
                }
            }

        }

        /// <summary>
        /// MachinePadding is read as left, top, right and bottom. The box becomes the image size
        /// plus the padding, with the image centered inside.
        /// </summary>
        private void SetImgPadding()
        {
            int left = Globals.PluginParams.MachinePadding[0];
            int top;
            int right = Globals.PluginParams.MachinePadding[2];
            top = Globals.PluginParams.MachinePadding[1];
            int bottom = Globals.PluginParams.MachinePadding[3];
            pictBox.Padding = new Padding(left, top, right, bottom);
            pictBox.Height = pictBox.Image.Height + top + bottom;
            pictBox.Width = pictBox.Image.Width + left + right;
            pictBox.SizeMode = PictureBoxSizeMode.CenterImage;
        }

        private void SetImgPaddingRunModeAtelier(SizeF sizeF, int nbrLigne)
        {
            int left = Globals.PluginParams.MachinePadding[0];
            int top;
            int right = Globals.PluginParams.MachinePadding[2];
            // The top padding is multiplied by the line count: a configured top of 5 with 4 lines
            // gives 20.
            top = nbrLigne * Globals.PluginParams.MachinePadding[1];
            int bottom = Globals.PluginParams.MachinePadding[3];

            pictBox.Padding = new Padding(left, top, right, bottom);
            //on compare la taille de la string complete RunModeView(Name + status) à partir de lordinateur de supervision afin d'avoire la bonne taille
            //de l'icone/long name
            if (sizeF.Width > pictBox.Width)
            {
                pictBox.Height = (int)Math.Ceiling(sizeF.Height) + top + bottom;
                pictBox.Width = (int)Math.Ceiling(sizeF.Width) + left;
            }

            pictBox.SizeMode = PictureBoxSizeMode.CenterImage;
        }

        /// <summary>
        /// Builds a background the size of the box. Non-MDE gives a gray left half and a black
        /// right half. State 13 gives a blue left half and the color for 1 on the right. Any other
        /// state gives a plain fill with the given color.
        /// </summary>
        private Bitmap CreateImg(Color color)
        {
            Bitmap image = new Bitmap(pictBox.Width, pictBox.Height);
            Graphics graph = Graphics.FromImage(image);
            if (!isMde)
            {
                graph.FillRectangle(new SolidBrush(Color.Gray), new Rectangle(0, 0, image.Width / 2, image.Height));
                // The right rectangle is as wide as the whole image; the bitmap clips it to its
                // right half.
                graph.FillRectangle(new SolidBrush(Color.Black), new Rectangle(image.Width / 2, 0, image.Width, image.Height));
            }
            else if (fState != 13)
            {
                graph.FillRectangle(new SolidBrush(color), new Rectangle(0, 0, image.Width, image.Height));
            }
            else
            {
                graph.FillRectangle(new SolidBrush(Color.Blue), new Rectangle(0, 0, image.Width / 2, image.Height));
                graph.FillRectangle(new SolidBrush(fServer.SrvParams.GetColorMde(1)), new Rectangle(image.Width / 2, 0, image.Width, image.Height));
            }
            return image;
        }

        /// <summary>
        /// e.X and e.Y are relative to the box, which moves with the pointer, so the current
        /// pointer minus the grab point is the step to apply.
        /// </summary>
        private void pictBox_MouseMove(object sender, MouseEventArgs e)
        {
            if (fMovable)
            {
                Cursor.Current = Cursors.SizeAll;
                if (leftBtnOn)
                {
                    // The new center is snapped to the grid: with Grille 10, TopC 100, e.Y 27 and
                    // startY 20, the value 107 divided by 10 rounds to 11, giving 110.
                    TopC =
                        (int)
                        Math.Round((TopC + e.Y - startY)/(double) Globals.PluginParams.Grille)
                        * Globals.PluginParams.Grille;
                    LeftC =
                        (int)
                        Math.Round((LeftC + e.X - startX)/(double) Globals.PluginParams.Grille)
                        * Globals.PluginParams.Grille;
                    // The clamping below sets the box edges directly to keep the box inside the
                    // parent. It leaves fTopC and fLeftC at their snapped values, and those are
                    // what MouseUp saves.
                    if (pictBox.Top < 0)
                    {
                        pictBox.Top = 0;
                    }
                    if (pictBox.Top + pictBox.Height > fAtelierParent.Height)
                    {
                        pictBox.Top = fAtelierParent.Height - pictBox.Height;
                    }
                    if (pictBox.Left < 0)
                    {
                        pictBox.Left = 0;
                    }
                    if (pictBox.Left + pictBox.Width > fAtelierParent.Width)
                    {
                        pictBox.Left = fAtelierParent.Width - pictBox.Width;
                    }
                    pictBox.Refresh();
                    fAtelierParent.Refresh();
                }
            }
        }

        private void pictBox_MouseDown(object sender, MouseEventArgs e)
        {
            if (fMovable)
            {
                // leftBtnOn is set for any mouse button, not only the left one.
                leftBtnOn = true;
                startX = e.X;
                startY = e.Y;
                Cursor.Current = Cursors.SizeAll;
            }
            // The event is forwarded whether or not the box can be moved.
            OnMouseDown(e);
        }

        private void pictBox_MouseUp(object sender, MouseEventArgs e)
        {
            if (fMovable)
            {
                // The ratios come from the center over the parent size: LeftC 200 in a parent 800
                // wide gives 0.25.
                hRate = (double)LeftC / fAtelierParent.Width;
                vRate = (double)TopC / fAtelierParent.Height;
                // The position is saved only when both centers are non-negative and both ratios
                // are in [0, 1). Otherwise a warning is shown and the stored position is read
                // back.
                if (LeftC >= 0 && TopC >= 0 && hRate >= 0 && hRate < 1 && vRate >= 0 && vRate < 1)
                {
                    SetPositionToFile(LeftC, TopC, hRate, vRate);
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_39"),
                    Globals.Lang.GetMsg("warning"), 
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    GetInitPosition();
                }
                leftBtnOn = false;

                Cursor.Current = Cursors.Default;
            }

          
        }



        private void pictBox_Paint(object sender, PaintEventArgs e)
        {
            CreateLabelName(e.Graphics);

        }

        private void pictBox_PaintForRunModeAtelier(object sender, PaintEventArgs e)
        {
            CreateLabelNameRunModeAtelier(e.Graphics);

        }


        public void StartBlinking()
        {
            // The new thread is stored before the flag is reset. A previous blink loop then fails
            // its current-thread check and exits, while the new thread waits on locker until that
            // loop has restored the state color.
            threadBlink = new Thread(Blink);
            StopBlinking();
            isBlinking = true;
            threadBlink.IsBackground = true;
            threadBlink.Start();
        }

        public void StopBlinking()
        {
            // Only clears the flag; the running loop notices it after its current one-second
            // sleep, so up to about two seconds can pass before the color is restored.
            isBlinking = false;
        }

        private void Blink()
        {
            lock (locker)
            {
                // The loop runs only while the flag is set and this thread is still the registered
                // blink thread.
                while (isBlinking && threadBlink == Thread.CurrentThread)
                {
                    try
                    {
                        // The background alternates between the state color and the color for 14,
                        // one second each.
                        SetBackgroundImage(CreateImg(AtelierParent.Server.SrvParams.GetColorMde(State)));
                        Thread.Sleep(1000);
                        SetBackgroundImage(CreateImg(AtelierParent.Server.SrvParams.GetColorMde(14)));
                        Thread.Sleep(1000);
                    }
                    catch
                    {
                        // Any exception restores the state color and ends the loop.
                        SetBackgroundImage(CreateImg(AtelierParent.Server.SrvParams.GetColorMde(State)));
                        isBlinking = false;
                    }
                }
                SetBackgroundImage(CreateImg(AtelierParent.Server.SrvParams.GetColorMde(State)));
            }
        }

        /*
        * Set background image if pictbox is not disposed.
        */
        private void SetBackgroundImage(Image image)
        {
            // Disposal is checked first, so a blink thread that outlives the box does not touch
            // it.
            if (pictBox.Disposing || pictBox.IsDisposed)
            {
                return;
            }
            if (pictBox.InvokeRequired)
            {
                try
                {
                    // Marshals the call to the UI thread; the recursive call checks disposal again
                    // on that thread. Any exception from Invoke is ignored, so the blink thread
                    // does not fail.
                    pictBox.Invoke(new Action(() => { SetBackgroundImage(image); })

                    );
                }
                catch
                {

                }
            }
            else
            {
                pictBox.BackgroundImage = image;
            }
        }
    }
}
