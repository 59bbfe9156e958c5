/*
 * Draws time periods as horizontal bars on a day timeline and outlines one of them. PeriodLog
 * takes its start from the base Log's date and ends at the next log's date, or at the current time
 * when there is no next log. Its colours are looked up once, at construction, from the server's
 * parameters. ListPeriodLog tracks the outlined element: after each mouse move it hides the
 * previous outline and draws one around the current element.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
    public class PeriodLog : Log
    {
        private const int HEIGHT = 10;

        private bool drawEquipe;
        private DateTime fDateStop;
        private Color fCouleur;
        private Color fColEquipe;
        private string fLibelle;

        public DateTime DateStart { get { return TheDate; } }
        public DateTime DateStop { get { return fDateStop; } }
        public Color Couleur { get { return fCouleur; } }
        public Color ColEquipe { get { return fColEquipe; } }
        public string Libelle { get { return fLibelle; } }

        public PeriodLog(DataRow dr, Server serveur, Log nextLog, Log previousLog)
            : base(dr, serveur, nextLog, previousLog)
        {
            // Example: a log at 08:00 followed by one at 09:30 gives Secondes = 5400.
            if (nextLog != null) fDateStop = fNextLog.TheDate;
            else fDateStop = DateTime.Now;
            Secondes = (float)(fDateStop - DateStart).TotalSeconds;

            fCouleur = serveur.SrvParams.GetColorMde(Code, CauseBadPces);
            fColEquipe = serveur.SrvParams.GetColorEquipe(Equipe);

            fLibelle = "";
        }

        public void Draw(Graphics g, float yPos, float x, float layoutX1, float widthRatio, float heightRatio, 
                            float secondsPxRatio, bool withEquipe, float temFactor)
        {
            drawEquipe = withEquipe;
            // Seconds from the day start to the period start give the x offset. Seconds from the
            // period start to the day stop cap the width, so a 5-hour period starting 2 hours
            // before the day stop is drawn only 7200 seconds wide.
            float startDaySeconds = (float)(DateStart - serveur.SrvParams.GetDayStartDate(DateStart)).TotalSeconds;
            float endDaySeconds = (float)(serveur.SrvParams.GetDayStopDate(DateStart) - DateStart).TotalSeconds;
            // yPos is the bottom edge here: the bar spans yPos - Height to yPos.
            Top = yPos - HEIGHT * heightRatio * temFactor;
            Height = HEIGHT * heightRatio * temFactor;
            // An x of -1 means place the bar by its time; any other x is used as given.
            if (x == -1f) Left = layoutX1 + startDaySeconds * secondsPxRatio;
            else Left = x;
            Width = Math.Min((float)Secondes, endDaySeconds) * secondsPxRatio;
            // Team colour shows as two half-height strips just above and just below the bar. With
            // Height 10, they cover Top - 5 to Top and Top + 10 to Top + 15.
            if (drawEquipe)
            {
                g.FillRectangle(new SolidBrush(fColEquipe), Left, Top - Height / 2, Width, Height / 2);
                g.FillRectangle(new SolidBrush(fColEquipe), Left, Top + Height, Width, Height / 2);
            }
            g.FillRectangle(new SolidBrush(fCouleur), Left, Top, Width, Height);
        }

        public void SetDisplayToNull()
        {
            // Sets the stored bounds, which DrawRect and HideRect reuse, to -1.
            Height = Width = Top = Left = -1f;
        }

        public void DrawRect(UserControl usrCtrl)
        {
            // The 2-pixel outline is inset by 1 pixel to stay inside the bounds from the last
            // Draw, so Draw must have run first.
            usrCtrl.CreateGraphics().DrawRectangle(new Pen(new SolidBrush(Color.Black), 2f), Left + 1f, Top + 1f, Width - 2f, Height - 2f);
        }

        public void HideRect(UserControl usrCtrl)
        {
            Graphics g = usrCtrl.CreateGraphics();
            // Repaints the bar's rectangle and ends with the period colour, covering the outline
            // from DrawRect. The team strips lie outside this rectangle and are left as they are.
            g.FillRectangle(new SolidBrush(usrCtrl.BackColor), Left, Top, Width, Height);
            if (drawEquipe) g.FillRectangle(new SolidBrush(fColEquipe), Left, Top, Width, Height);
            g.FillRectangle(new SolidBrush(fCouleur), Left, Top, Width, Height);
        }

        public override string ToString()
        {
            return "Code : " + Code.ToString() + "\r\n"
                    + "Début : " + DateStart.ToString() + "\r\n"
                    + "Fin : " + fDateStop.ToString() + "\r\n"
                    + "Secondes : " + Secondes.ToString() + "\r\n"
                    + "Equipe : " + Equipe.ToString();
        }

        public override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
        }
    }
    
    public class ListPeriodLog : ListGraphElements<PeriodLog>
    {
        public void HighLightLog(UserControl usrCtrl)
        {
            // With no current element, any previous outline is removed. With a different one, the
            // previous outline is hidden before the new one is drawn, and Equals prevents
            // redrawing the element already selected.
            owner = usrCtrl;
            if (currentElement == null && selectedElement != null)
            {
                selectedElement.HideRect(owner);
                selectedElement = null;
            }
            if (currentElement != null && !currentElement.Equals(selectedElement))
            {
                if (selectedElement != null) { selectedElement.HideRect(owner); }
                currentElement.DrawRect(owner);
                selectedElement = currentElement;
            }
        }
        public void HighLightLog(PeriodLog log, UserControl usrCtrl)
        {
            // Same logic as the other overload, for a log passed in directly instead of the
            // current element.
            owner = usrCtrl;
            if (log == null && selectedElement != null)
            {
                selectedElement.HideRect(owner);
                selectedElement = null;
            }
            if (log != null && !log.Equals(selectedElement))
            {
                if (selectedElement != null) { selectedElement.HideRect(owner); }
                log.DrawRect(owner);
                selectedElement = log;
            }
        }

        public override void OnMouseMove(UserControl sender, MouseEventArgs e)
        {
            base.OnMouseMove(sender, e);
            // Runs after the base handler, so the highlight uses the element state the base
            // leaves.
            HighLightLog(sender);
        }

        public ListPeriodLog() { }        
    }
}
