namespace GarbeNex
{
    using System.Drawing;

    /// <summary>
    /// Class to draw time sections
    /// </summary>
    public class TimeSection
    {
        /// <summary>
        /// Font size of text
        /// </summary>
        private const float FONTSIZE = 8.5f;

        /// <summary>
        /// Height of time section in the bar
        /// </summary>
        private const int HEIGHT = 10;

        /// <summary>
        /// Width of text in the bar
        /// </summary>
        private static float WIDTH = 40f;

        /// <summary>
        /// Variables
        /// </summary>
        private static float fontSize;

        /// <summary>
        /// My font
        /// </summary>
        private static Font font;

        /// <summary>
        /// My brush
        /// </summary>
        private static Brush brush;

        /// <summary>
        /// My rectangle
        /// </summary>
        private static RectangleF rect;

        /// <summary>
        /// My string format
        /// </summary>
        private static StringFormat format;

        /// <summary>
        /// Draws a tick mark centred on (x, y) with an optional label below it, drawn only when there
        /// is room for it (both ratios above 0). Both are scaled by the smaller of the two ratios,
        /// capped at 2. For example, ratios of 1.5 and 3 give a scale of 1.5 and a font size of 12.75.
        /// </summary>
        public static void DrawTimeSection(Graphics g, float x, float y, float widthRatio, float heightRatio, string label)
        {
            // A new brush, pen, font and format are created on every call, and each of them is
            // disposed before the method returns.
            brush = new SolidBrush(Color.Black);
            var pen = new Pen(brush, 1.0f);

            // The tick is HEIGHT * heightRatio tall, half of it above y and half below.
            var y1 = y - (HEIGHT * heightRatio) / 2f;
            var y2 = y + (HEIGHT * heightRatio) / 2f;

            g.DrawLine(pen, x, y1, x, y2);

            if (!string.IsNullOrEmpty(label) && widthRatio > 0 && heightRatio > 0)
            {
                float scale;

                // Formatting diplay text
                if (widthRatio < heightRatio)
                {
                    scale = widthRatio;
                }
                else
                {
                    scale = heightRatio;
                }

                if (scale > 2)
                {
                    scale = 2;
                }

                fontSize = FONTSIZE * scale;

                font = new Font(FontFamily.GenericSansSerif, fontSize);
                format = new StringFormat();
                format.Alignment = StringAlignment.Center;

                // The label box is WIDTH * scale wide and centred on x, and it starts a quarter of
                // the font size below the tick.
                var rectX = x - (WIDTH / 2f * scale);
                var rectY = y2 + (fontSize / 4f);
                var rectWidth = WIDTH * scale;
                var rectHeight = fontSize * 2f;
                rect = new RectangleF(rectX, rectY, rectWidth, rectHeight);

                g.DrawString(label, font, brush, rect, format);
                font.Dispose();
                format.Dispose();
            }

            pen.Dispose();
            brush.Dispose();
        }
    }
}
