/*
 * Keeps at most one PointLog rectangle drawn on a UserControl through these methods, held in
 * selectedElement. Each highlight call stores the control in owner, hides the previous rectangle
 * and draws the new one, or only hides it when nothing is to be highlighted. Mouse moves run the
 * base handling first, then highlight whatever currentElement holds.
 */
using System;
using System.Windows.Forms;

namespace GarbeNex
{
    public class ListPointLogs: ListGraphElements<PointLog>
    {
        /// <summary>
        /// Highlights currentElement. When it equals selectedElement nothing is hidden or redrawn,
        /// so repeated mouse moves over the same log don't flicker.
        /// </summary>
        public void HighLightLog(UserControl usrCtrl)
        {
            // Stored first because HideRect and DrawRect below are both given owner.
            this.owner = usrCtrl;
            if (this.currentElement == null && this.selectedElement != null)
            {
                this.selectedElement.HideRect(this.owner);
                this.selectedElement = null;
            }
            // The old rectangle is hidden before the new one is drawn, so two logs are never left
            // drawn at once.
            if (this.currentElement != null && !this.currentElement.Equals(this.selectedElement))
            {
                if (this.selectedElement != null)
                {
                    this.selectedElement.HideRect(this.owner);
                }
                this.currentElement.DrawRect(this.owner);
                this.selectedElement = this.currentElement;
            }
        }

        /// <summary>
        /// Same steps as the other overload, but for an explicit log; passing null only clears the
        /// current highlight.
        /// </summary>
        public void HighLightLog(PointLog log, UserControl usrCtrl)
        {
            this.owner = usrCtrl;
            if (log == null && this.selectedElement != null)
            {
                this.selectedElement.HideRect(this.owner);
                this.selectedElement = null;
            }
            if (log != null && !log.Equals(selectedElement))
            {
                if (this.selectedElement != null)
                {
                    this.selectedElement.HideRect(this.owner);
                }
                log.DrawRect(this.owner);
                this.selectedElement = log;
            }
        }

        public override void OnMouseMove(UserControl sender, MouseEventArgs e)
        {
            // The base handler runs before the highlight, so any change it makes to currentElement
            // shows on this same move.
            base.OnMouseMove(sender, e);
            this.HighLightLog(sender);
        }
    }
}
