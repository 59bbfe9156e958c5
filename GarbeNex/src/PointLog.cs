/*
 * Draws single events on the day timeline as small upward triangles, red for code 2 and green for
 * every other code. Draw computes the triangle from the event time and keeps its vertices.
 * DrawRect and HideRect reuse those vertices to fill the triangle orange or restore its colour, so
 * Draw must run before either.
 */
using System.Data;
using System.Drawing;
using System.Windows.Forms;


namespace GarbeNex
{
    public class PointLog : Log
    {
        private const int HEIGHT = 10;
        private const int WIDTH = 10;

        private TypeOfLog fKind;
        public TypeOfLog Kind { get { return fKind; } }

        private Color couleur;

        private PointF[] sommets = new PointF[3];

        public PointLog(DataRow dr, Server serveur, PointLog nextLog, PointLog previousLog)
            : base(dr, serveur, nextLog, previousLog)
        {
            if (Code == 2) { fKind = TypeOfLog.Rebut; couleur = Color.Red; }
            else { fKind = TypeOfLog.Pieces; couleur = Color.Green; }
        }

        public void Draw(Graphics g, float yPos, float layoutX1, float widthRatio, float heightRatio, float secondsPxRatio)
        {
            float startDaySeconds = (float)(TheDate - serveur.SrvParams.GetDayStartDate(TheDate)).TotalSeconds;
            Top = yPos; Height = HEIGHT * heightRatio; Width = WIDTH * widthRatio;
            // Centres the triangle on the event's time. With widthRatio 1 the Width is 10, so an
            // event at x = 200 spans 195 to 205 with its apex at 200. Unlike PeriodLog, yPos here
            // is the top edge.
            Left = layoutX1 + startDaySeconds * secondsPxRatio - Width / 2;

            sommets[0].X = Left;
            sommets[0].Y = Top + Height;
            sommets[1].X = Left + Width / 2;
            sommets[1].Y = Top;
            sommets[2].X = Left + Width;
            sommets[2].Y = Top + Height;

            g.FillPolygon(new SolidBrush(couleur), sommets);
        }

        public void DrawRect(UserControl usrCtrl)
        {
            usrCtrl.CreateGraphics().FillPolygon(new SolidBrush(Color.DarkOrange), sommets);
        }

        public void HideRect(UserControl usrCtrl)
        {
            usrCtrl.CreateGraphics().FillPolygon(new SolidBrush(couleur), sommets);
        }

        public override string ToString()
        {
            return "Code : " + Code.ToString() + "\r\n"
                + "Début : " + TheDate.ToString() + "\r\n";
        }

        public override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
        }
    }
}
