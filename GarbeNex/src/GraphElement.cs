/*
 * Base for items drawn on a control. It keeps a floating-point box (Left, Top, Width, Height) and
 * exposes the same box as a RectangleF and as an integer Rectangle built from rounded values. Its
 * mouse hooks have empty bodies; subclasses override them, and ListGraphElements calls them on the
 * element under the cursor.
 */
using System;

using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
    public class GraphElement
    {
        #region Properties
        private float fTop;
        public float Top
        {
            get { return fTop; }
            set { fTop = value; }
        }

        private float fHeight;
        public float Height
        {
            get { return fHeight; }
            set { fHeight = value; }
        }
        private float fLeft;
        public float Left
        {
            get { return fLeft; }
            set { fLeft = value; }
        }
        private float fWidth;
        public float Width
        {
            get { return fWidth; }
            set { fWidth = value; }
        }
        #endregion
        #region Computed Properties
        /// <summary>
        /// Math.Round rounds halves to even here, so 2.5 becomes 2 and 3.5 becomes 4. Each edge is
        /// rounded on its own, so Rectangle's right edge can be one pixel off from rounding Left +
        /// Width.
        /// </summary>
        public int TopI
        {
            get
            {
                return (int)Math.Round(fTop);

            }
        }
        public int HeightI
        {
            get
            {
                return (int)Math.Round(fHeight);

            }
        }
        public int LeftI
        {
            get
            {
                return (int)Math.Round(fLeft);

            }
        }
        public int WidthI
        {
            get
            {
                return (int)Math.Round(fWidth);

            }
        }
        public RectangleF RectangleF
        {
            get { return new RectangleF(Left, Top, Width, Height); }
        }
        public Rectangle Rectangle
        {
            get { return new Rectangle(LeftI, TopI, WidthI, HeightI); }
        }
        #endregion

        #region Events
        public virtual void OnMouseDown(MouseEventArgs e)
        {
        }
        public virtual void OnMouseUp(MouseEventArgs e)
        {
        }
        public virtual void OnMouseClick(MouseEventArgs e)
        {
        }
        
        public virtual void OnMouseMove(MouseEventArgs e)
        {
        }
        #endregion
    }
}
