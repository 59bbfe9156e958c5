/*
 * Draws a centred text label with a bottom rule and an optional coloured frame, and times how long
 * the mouse was held before a click. The constructor picks the text from the draw type. Draw
 * recomputes position and size on every call from the centre y and width ratio, so Rectangle and
 * hit tests reflect the last draw. OnMouseDown stores the press time, which OnMouseClick turns
 * into seconds before raising MouseClick.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
    public class HeaderLabel : GraphElement
    {
        #region Class Variables
        private const float FONTSIZE = 8;
        private float fontSize;
        private Font font;
        private DrawType drawType;
        private Graphics parentGraphics;
        #endregion

        #region Properties
        private DateTime fDate;
        /// <summary>
        /// The date represented by the label (if applicable)
        /// </summary>
        public DateTime Date
        {
            get { return fDate; }
            set { fDate = value; }
        }
        private Machine fMachine;
        /// <summary>
        /// The machine represented by the label (if applicable)
        /// </summary>
        public Machine Machine
        {
            get { return fMachine; }
            set { fMachine = value; }
        }
        private string fText;
        /// <summary>
        /// The text displayed
        /// </summary>
        public string Text
        {
            get { return fText; }
            set { fText = value; }
        }
        private float fY;
        /// <summary>
        /// This is the trick. Because the font size is proportional to the window height, the label top and height cannot be computed simply... The draw method computes them during the call.
        /// </summary>
        public float Y
        {
            get { return fY; }
            set { fY = value; }
        }
        /// <summary>
        /// To know if we must draw a rectangle upon the label
        /// </summary>
        private bool fDrawRect;
        public bool DrawRect
        {
            get { return fDrawRect; }
            set { fDrawRect = value; }
        }

        /// <summary>
        /// Color du rectangle pour DrawRect=True
        /// </summary>
        private Color fRectColor;
        public Color RectColor
        {
            get { return fRectColor; }
            set { fRectColor = value; }
        }
        private int fCode;
        public int Code
        {
            get { return fCode; }
            set { fCode = value; }
        }
        public event MouseClickHandler MouseClick;


        // Tooltip associe a chaque ligne
        private ToolTip fTTip;
        public ToolTip TTip
        {
            get { return fTTip; }
            set { fTTip = value; }
        }
        #endregion


        private DateTime fDownMouseTime;

        private int fDownMouseTimeSeconds;

        /// <summary>
        /// Seconds between the last press and the click, updated only in OnMouseClick.
        /// </summary>
        public int DownMouseTime
        {
            get { return fDownMouseTimeSeconds; }
        }

        #region Construction

        public HeaderLabel(Machine aMachine, DateTime aDate, DrawType aDrawType)
        {
            fMachine = aMachine;
            fDate = aDate;
            drawType = aDrawType;
            fDrawRect = false;
            fRectColor = Color.Transparent;
            switch (drawType)
            {
                case DrawType.Machine:
                    // For the Machine type the text is the weekday and the date on two lines; for
                    // the group types it is the machine name. A value outside these cases leaves
                    // the text null.
                    fText = fDate.ToString("dddd\r\ndd.MM.yyyy");
                    break;
                case DrawType.GroupeOneDay:
                case DrawType.GroupeTwoDays:
                    fText = fMachine.Name;
                    break;
            }
        }
        #endregion
        
        #region Methods
        public void Draw(Graphics g, float y, float widthRatio, float heightRatio, bool selected)
        {
            this.parentGraphics = g;
            fY = y;
            // Size scales with widthRatio. At 1.5 the font is 12 and the height 24, or 48 for the
            // two-line Machine type; Top is y minus half the height, and the width is 105.
            fontSize = FONTSIZE * widthRatio;
            font = new Font("Microsoft Sans Serif", fontSize);
            Left = 2f;
            Height = fontSize * 2;
            if (drawType == DrawType.Machine) Height *= 2;
            Top = y - Height / 2f;
            Width = 70 * widthRatio;
            StringFormat sFormat = new StringFormat();
            sFormat.Alignment = StringAlignment.Center;
            sFormat.LineAlignment = StringAlignment.Center;
            g.DrawString(fText, font, selected?new SolidBrush(Color.Red):new SolidBrush(Color.Black), new RectangleF(Left, Top, Width, Height), sFormat);
            // Horizontal bottom line
            g.DrawLine(new Pen(Color.Black), Left, Top + Height, Left + Width, Top + Height);

            if (fDrawRect)
            {
                // Like MDE PCM but with larger Pen width
                if(fCode == 13) //LOG_TYPE_START_SETUP
                {
                    g.DrawLine(new Pen(fRectColor, 4), Left, Top + Height, Left + Width, Top + Height);
                    g.DrawLine(new Pen(fRectColor, 4), Left, Top + Height, Left, Top);
                    g.DrawLine(new Pen(Color.Blue, 4), Left, Top, Left + Width, Top);
                    g.DrawLine(new Pen(Color.Blue, 4), Left + Width, Top + Height, Left + Width, Top);
                    
                }
                else
                { 
                g.DrawRectangle(new Pen(fRectColor,4), Rectangle);
                }
            }


            



        }
        #endregion

        public override string ToString()
        {
            return fText;
        }

        public override void OnMouseDown(MouseEventArgs e)
        {
            fDownMouseTime = DateTime.Now;
            base.OnMouseDown(e);
        }

        public override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (MouseClick != null)
            {
                // Convert.ToInt32 rounds the seconds. A click with no earlier press measures from
                // DateTime.MinValue, which exceeds the int range and ends in the catch, giving 0.
                // Without subscribers this block does not run and DownMouseTime keeps its old
                // value.
                TimeSpan timeElapsed = (DateTime.Now - fDownMouseTime);  // Rajouté pour ne pas engendrer d'overflow exception
                try
                {
                    fDownMouseTimeSeconds = Convert.ToInt32(timeElapsed.TotalSeconds);

                }
                catch (OverflowException)
                {
                    fDownMouseTimeSeconds = 0;
                }
                MouseClick(this, e);
            }
        }

        public delegate void MouseClickHandler(HeaderLabel sender, MouseEventArgs e);
    }
}
