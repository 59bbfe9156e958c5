/*
 * Draws a black horizontal line at height y from x1 to x2, creating a new brush and pen on each
 * call.
 */
using brideRia;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex

{
    public class DayLine
    {
        private static Pen pen;
        private static Brush brush;

        public static void DrawDayLine(Graphics g, float x1, float x2, float y, float widthRatio)
        {
            brush = new SolidBrush(Color.Black);
            pen = new Pen(brush);
            g.DrawLine(pen, x1, y, x2, y);
        }
    }
}
