/*
 * Holds graph elements for one control and routes mouse events to the element under the cursor.
 * GetCurrentElementAt stores the hit in currentElement, and the handlers and RaiseEvent forward
 * events to it. A position must therefore be resolved before events are raised; with no current
 * element, events do nothing.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Linq;

namespace GarbeNex
{
    public class ListGraphElements<T> : List<T> where T : GraphElement
    {
        protected Point pointToFind;
        protected T selectedElement;
        protected T currentElement;
        protected UserControl owner;
        
        /// <summary>
        /// Without log lines, the first element under the point wins. With log lines, an element
        /// under the point is chosen only if its text equals a log line's machine name, or, for a
        /// header label, its date equals a log line's date. Otherwise the result is null.
        /// </summary>
        internal GraphElement GetCurrentElementAt(int x, int y, ListLogLines logLines)
        {
            pointToFind = new Point(x, y);
            if (logLines.Count == 0) currentElement = Find(IsUnderPoint);
            else
            {
                currentElement = default(T);
                foreach (var aElement in FindAll(IsUnderPoint))
                {
                    foreach (var logLine in  logLines)
                        if ((aElement.ToString() == logLine.Machine.Name) || ((aElement is HeaderLabel) && logLine.Date == (aElement as HeaderLabel).Date))
                        {
                            currentElement = aElement;
                            break;
                        }
                    if (currentElement != null) break;
                }
            }
            return currentElement;
        }

        /// <summary>
        /// RectangleF.Contains includes the left and top edges but excludes the right and bottom
        /// ones.
        /// </summary>
        private bool IsUnderPoint(GraphElement element)
        {
            return (element.RectangleF.Contains(pointToFind));
        }
        #region Events
        public virtual void OnMouseDown(UserControl sender, MouseEventArgs e)
        {
            if (currentElement != null) currentElement.OnMouseDown(e);
        }
        public virtual void OnMouseUp(UserControl sender, MouseEventArgs e)
        {
            if (currentElement != null) currentElement.OnMouseUp(e);
        }
        public virtual void OnMouseClick(UserControl sender, MouseEventArgs e)
        {
            if (currentElement != null) currentElement.OnMouseClick(e);
        }
        public virtual void OnMouseMove(UserControl sender, MouseEventArgs e)
        {
            if (currentElement != null) currentElement.OnMouseMove(e);
        }
        /// <summary>
        /// Forwards to the virtual handler for the event kind; any other value does nothing.
        /// </summary>
        public void RaiseEvent(UserControl sender, MouseEventArgs e, RaisedEvent raisedEvent)
        {
            switch (raisedEvent)
            {
                case RaisedEvent.MouseClick:
                    this.OnMouseClick(sender, e);
                    break;
                case RaisedEvent.MouseDown:
                    this.OnMouseDown(sender, e);
                    break;
                case RaisedEvent.MouseMove:
                    this.OnMouseMove(sender, e);
                    break;
                case RaisedEvent.MouseUp:
                    this.OnMouseUp(sender, e);
                    break;
            }
            
        }
        #endregion
    }
}
