/*
 * Hosts an interactive chart of logged periods, points and header labels on a WinForms surface,
 * and hands all layout and drawing to a Drawer built around this control. Setting DBData passes
 * the data to the Drawer and repaints. OnPaint then asks the Drawer to draw everything and, when
 * not zoomed, resizes the control to the parent's width and the Drawer's height. Zoom and scroll
 * move and resize the control itself inside its parent, so Top and Left can go negative. Mouse
 * handlers track a drag selection and the element under the cursor, which decide which of three
 * context menus opens and what its items act on.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


namespace GarbeNex
{
    /// <summary>
    /// MdeDesigner (UserControl permettant de surcharger la méthode OnPaint)
    /// </summary>.
    public class MdeDesigner : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Pen de sélection.
        /// </summary>
        private Pen selPen;

        /// <summary>
        /// Rectangle de sélection à grapher.
        /// </summary>
        private Rectangle selRect;

        /// <summary>
        /// Indicateur du bouton de la souris enfoncée.
        /// </summary>
        bool leftMouseDown = false;

        /// <summary>
        /// True while the control is enlarged by ZoomSelection or ZoomWheel; it stops OnPaint from
        /// snapping the size back, and it stops left-drag from starting a new selection. Only
        /// UnZoom sets it back to false.
        /// </summary>
        public bool zoomOn = false;
        /// <summary>
        /// Set by any positive wheel scroll; while true, OnPaint keeps the current Top and Left
        /// instead of resetting them to zero.
        /// </summary>
        private bool scrollOn = false;

        /// <summary>
        /// True once a left drag has actually moved; it selects the selection context menu and
        /// suppresses the details dialog on click.
        /// </summary>
        private bool selRectOn = false;

        /// <summary>
        /// Cursor position at middle-button press, used by OnMouseMove to pan by the offset from
        /// this point.
        /// </summary>
        int startX = 0;
        int startY = 0;

        /// <summary>
        /// Raised for the duration of ScrollH and ScrollW; OnMouseWheel skips scrolling while it is
        /// set.
        /// </summary>
        bool lockScroll = false;

        /// <summary>
        /// Elément graphique dessos à partir des coordonnées de la sourie.
        /// </summary>
        GraphElement currentGraphElement = null;

        /// <summary>
        /// Fenêtre de données de détail sur un élément graphique.
        /// </summary>
        FormDetails formDetails = null;

        /// <summary>
        /// Dessinateur.
        /// </summary>
        private Drawer fDrawer = null;

        /// <summary>
        /// Serveur.
        /// </summary>
        private Server fServeur = null;

        /// <summary>
        /// Objet principal d'iCAMnet.
        /// </summary>
        private object fMainObject = null;

        /// <summary>
        /// Type de dessin du MdeDesigner.
        /// </summary>
        private DrawType fDrawType;

        /// <summary>
        /// Drapeau pour indiquer si l'on peut dessiner.
        /// </summary>
        private bool fCanDraw = false;

        /// <summary>
        /// Données de la DB pour le dessin.
        /// </summary>
        private DbData fDBData = null;

        /// <summary>
        /// Heure de start.
        /// </summary>
        private int fHourStart = 0;

        /// <summary>
        /// Heure de stop.
        /// </summary>
        private int fHourStop;

        /// <summary>
        /// Afficher les points (valeurs) ?
        /// </summary>
        private bool fDisplayPoints = false;
        

        /// <summary>
        /// Both dates start at the current time until a caller or InitNewDbData assigns them.
        /// </summary>
        private DateTime fFirstDate = DateTime.Now;
        private DateTime fDtpEndDate = DateTime.Now;
        /// <summary>
        /// Owns the three context menus, which are created with this container and so are disposed
        /// with it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private ToolStripMenuItem mnuSelZoom;
        private ToolStripMenuItem mnuGrElDetail;
        private ToolStripMenuItem mnuGraph;
        internal ContextMenuStrip cmnuSelRect;
        internal ContextMenuStrip cmnuGraphElmt;
        private ToolStripMenuItem mnuGrElModif;
        private ContextMenuStrip cmnuHeader;
        private ToolStripMenuItem mnuHeaderDetail;
        private ToolStripMenuItem mnuHeaderMachine;
        private Panel pCodes;
        private ToolStripMenuItem mnuHeaderCptPcesAvProd;

        /// <summary>
        /// Dessinateur.
        /// </summary>
        public Drawer Drawer
        {
            get { return fDrawer; }
        }

        /// <summary>
        /// Serveur.
        /// </summary>
        public Server Serveur
        {
            get { return fServeur; }
            set { fServeur = value; }
        }

        /// <summary>
        /// Objet principal d'iCAMnet.
        /// </summary>
        public object MainObject
        {
            get { return fMainObject; }
            set { fMainObject = value; }
        }

        /// <summary>
        /// Type de dessin du MdeDesigner.
        /// </summary>
        public DrawType DrawType
        {
            get { return fDrawType; }
            set { fDrawType = value; }
        }

        /// <summary>
        /// Date de début.
        /// </summary>
        public DateTime FirstDate
        {
            get { return fFirstDate; }
            set { fFirstDate = value; }
        }

        /// <summary>
        /// Date de fin.
        /// </summary>
        public DateTime DtpEndDate
        {
            get { return fDtpEndDate; }
            set { fDtpEndDate = value; }
        }

        /// <summary>
        /// Rectangle de sélection à grapher.
        /// </summary>
        public Rectangle SelRect
        {
            get { return selRect; }
            set { selRect = value; }
        }

        /// <summary>
        /// Drapeau pour indiquer si l'on peut dessiner.
        /// </summary>
        public bool CanDraw
        {
            get { return fCanDraw; }
            set
            {
                // Only a change to true forces a repaint; clearing the flag leaves the last
                // drawing on screen until something else invalidates.
                fCanDraw = value;
                if (fCanDraw)
                {
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Données de la DB pour le dessin.
        /// </summary>
        public DbData DBData
        {
            get { return fDBData; }
            set
            {
                // InitNewDbData reads fDrawType, so DrawType must be set before DBData for the
                // Drawer to receive the right type.
                fDBData = value;
                InitNewDbData();
                this.Invalidate();
            }
        }

        /// <summary>
        /// Heure de start.
        /// </summary>
        public int HourStart
        {
            get { return fHourStart; }
            set
            {
                fHourStart = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Heure de stop.
        /// </summary>
        public int HourStop
        {
            get { return fHourStop; }
            set
            {
                fHourStop = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Afficher les points (valeurs) ?
        /// </summary>
        public bool DisplayPoints
        {
            get { return fDisplayPoints; }
            set
            {
                fDisplayPoints = value;
                // The Drawer keeps its own copy of this flag, so both are updated before
                // repainting.
                fDrawer.DisplayPoints = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Refreshing is allowed only while the details window has not been created or is not open.
        /// </summary>
        public bool CanRefresh
        {
            get
            {
                return formDetails == null || !formDetails.IsOpen;
            }
            
        }

        /// <summary>
        /// When set, Refresh refreshes this control instead of the parent form.
        /// </summary>
        public UserControl UserControlToRefresh
        {
            get;set;
        }


        /// <summary>
        /// Constructeur.
        /// </summary>
        public MdeDesigner()
        {
            // The designer components must exist before the Drawer is created around this control.
            // The selection pen is a 2-pixel black dash-dot line.
            InitializeComponent();
            fDrawer = new Drawer(this);
            selPen = new Pen(new SolidBrush(Color.Black), 2);
            selPen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot;
            Top = 0;
            Left = 0;
        }

        public void ScrollFirst()
        {
            // Scrolls down 200 then up 200. The upward step clamps Top at 0 and sets scrollOn. For
            // example, with Top 0, Height 1000 and a parent of 600, Top goes to -200 and then back
            // to 0.
            ScrollH(-200);
            ScrollH(200);
        }

        public void Repaint()
        {
            this.Invalidate();
        }

        public void ShowGraph(RectangleF rect)
        {
            try
            {
                // The selection rectangle, in control pixels, is converted by the Drawer into a
                // date range for the graph dialog. Any failure is logged and shown instead of
                // being thrown.
                new FormGraphs().ShowDialog(fMainObject, fDrawer.GetDateBoundsFromSelRect(rect));
            }
            catch (Exception exc)
            {
                Globals.LogSystem.ShowError(exc, "MdeDesigner.ShowGraph");
            }
        }

        public void DrawHeaderLabels()
        {
            bool isFromTEM = false;
            // Walks up the parent chain and stops at the first MdeTEMInterface ancestor, so labels
            // drawn inside that interface get its styling.
            for (Control ctl = this; ctl.Parent != null && !isFromTEM; ctl = ctl.Parent)
            {
                isFromTEM = ctl.Parent is MdeTEMInterface;
            }

            // Draws onto a Graphics created on demand, outside of a paint cycle.
            fDrawer.DrawHeaderLabels(this.CreateGraphics(), isFromTEM);
        }

        public bool HeaderLabelDateMustChange(TimeSpan switchHour)
        {
            if (fDrawer.ListHeaderLabels.Count > 0)
            {
                // Compares against the first header's date only. For example, a header at midnight
                // with a switchHour of 6 hours returns true once the current time passes 06:00 on
                // the following day.
                return (fDrawer.ListHeaderLabels[0].Date + switchHour).AddDays(1) < DateTime.Now;
            }

            return false;
        }

        public void SetDate(int daysToAdd)
        {
            // Shifts every header by the same number of days. A negative daysToAdd moves them
            // back.
            foreach (HeaderLabel header in fDrawer.ListHeaderLabels)
            {
                header.Date = header.Date.AddDays(daysToAdd);

                if (fDrawType.Equals(DrawType.Machine))
                {
                    // In Machine mode the label text is rebuilt to match the new date: weekday on
                    // the first line, then day.month.year.
                    header.Text = header.Date.ToString("dddd\r\ndd.MM.yyyy");
                }
            }
        }

        public override void Refresh()
        {
            if (UserControlToRefresh != null)
            {
                // Refreshes either the designated control or the parent form, then this control
                // itself.
                UserControlToRefresh.Refresh();
            }
            else
            {
                ParentForm.Refresh();
            }
            base.Refresh();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Sets the field directly rather than through CanDraw, so no extra invalidate is
            // queued; the first drawing is done immediately with a created Graphics.
            fCanDraw = true;
            fDrawer.DrawAll(this.CreateGraphics(), zoomOn, scrollOn, false, false);
            // The details window is created once here and reused. Its filter changes flow back
            // through formData_FilterChanged, so keyboard and click handlers that use formDetails
            // depend on OnLoad having run.
            formDetails = new FormDetails(this);
            formDetails.FilterChanged += new FormDetails.FilterChangedHandler(formData_FilterChanged);
            lockScroll = false;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            bool isFromTEM = false;
            bool isSingleTEM = false;

            // Stops at the first MdeTEMInterface ancestor. isSingleTEM is true when that interface
            // lists 7 machines or fewer, for example 7 gives true and 8 gives false.
            for (Control ctl = this; ctl.Parent != null && !isFromTEM; ctl = ctl.Parent)
            {
                isFromTEM = ctl.Parent is MdeTEMInterface;
                isSingleTEM = isFromTEM && !(((MdeTEMInterface)ctl.Parent).MachineListCount > 7);
            }            

            if (isFromTEM)
            {
                this.BackColor = Globals.PluginParams.TemMdeDesignerBackColor;
            }

            base.OnPaint(e);
            if (fCanDraw && !DesignMode)
            {
                // The selected header is recomputed on every paint by hit-testing the last
                // left-press point, stored in selRect.X and selRect.Y.
                fDrawer.SelectedHeader = null;
                // si clic, selRect.X ou Y = coordonnées du clic
                GraphElement ge = fDrawer.GetCurrentGraphElementAt(selRect.X, selRect.Y);
                if (ge is HeaderLabel)
                {
                    fDrawer.SelectedHeader = (HeaderLabel)ge;                    
                }

                // When not zoomed, the control is pinned to the origin unless a scroll is active,
                // stretched to the parent's width and given the height the Drawer needs for its
                // content.
                fDrawer.DrawAll(e.Graphics, zoomOn, scrollOn, isFromTEM, isSingleTEM);
                if (!zoomOn)
                {
                    if (!scrollOn)
                    {
                        this.Top = 0;
                        this.Left = 0;
                    }
                    this.Width = this.Parent.Width;
                    this.Height = fDrawer.GetHeight();
                }                
            }
            // The rubber band is drawn only while the left button is held. Its width or height may
            // be negative here, because it is the raw drag.
            if (leftMouseDown) // s'il y a une sélection en cours : dessin du rectangle de sélection
            {
                e.Graphics.DrawRectangle(selPen, selRect);
            }                       
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            // The codes panel docked at the top is redrawn for the new size before the control
            // repaints.
            Globals.DrawCodes(fServeur, pCodes);
            this.Invalidate();
        }


        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Cleared first so that a right-click with no matching element leaves no stale menu
            // attached.
            this.ContextMenuStrip = null;
            switch (e.Button)
            {
                case MouseButtons.Left:
                    // Outside zoom, a left press discards any previous selection and anchors a new
                    // one at the cursor. Inside zoom, the press only marks the button as down.
                    leftMouseDown = true;
                    if (!zoomOn)
                    {
                        ClearSelRect();
                        selRect.X = e.X;
                        selRect.Y = e.Y;
                    }
                    break;

                case MouseButtons.Middle:
                    startX = e.X;
                    startY = e.Y;
                    // Middle press records the pan anchor and shows the move cursor.
                    Cursor.Current = Cursors.SizeAll;
                    break;

                case MouseButtons.Right:
                    // Right-click menu precedence: a header label always gets the header menu;
                    // another element gets the element menu only when no selection exists;
                    // otherwise an active selection gets the selection menu. currentGraphElement
                    // comes from the last OnMouseMove.
                    if (currentGraphElement is HeaderLabel)
                    {
                        ContextMenuStrip = cmnuHeader;
                    }
                    else if (currentGraphElement != null && !selRectOn)
                    {
                        ContextMenuStrip = cmnuGraphElmt;
                    }
                    else if (selRectOn)
                    {
                        ContextMenuStrip = cmnuSelRect;
                    }
                    break;
            }

            // Every press is also forwarded to the Drawer's graph elements, whichever button was
            // used.
            SetEventGraphElements(this, e, RaisedEvent.MouseDown);
        }
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            switch (e.Button)
            {
                case MouseButtons.Left:
                    if (leftMouseDown && !zoomOn)
                    {
                        // Width and height are measured from the anchor and go negative when
                        // dragging up or left. For example, anchor (100,80) and cursor (60,120)
                        // give width -40 and height 40.
                        selRect.Width = e.X - selRect.X;
                        selRect.Height = e.Y - selRect.Y;
                        Invalidate(ClientRectangle);
                        selRectOn = true;
                    }
                    break;

                case MouseButtons.Middle:
                    // Panning moves the control by the cursor's offset from the press point,
                    // relative to the parent.
                    this.Top += e.Y - startY;
                    this.Left += e.X - startX;
                    this.Invalidate();
                    break;

                case MouseButtons.Right:
                    break;
            }

            // The element under the cursor is refreshed on every move, with or without a button
            // held, so menus and clicks act on the last hovered element.
            SetCurrentGraphElement(e.X, e.Y);
            SetEventGraphElements(this, e, RaisedEvent.MouseMove);
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // Clearing the flag on release stops the rubber band from being drawn. The selection
            // itself stays until ClearSelRect.
            leftMouseDown = false;
            SetEventGraphElements(this, e, RaisedEvent.MouseUp);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            // base is not called here, so MouseClick subscribers of this control are not raised;
            // the click goes only to the graph elements. The Click event still reaches
            // MdeDesigner_Click.
            SetEventGraphElements(this, e, RaisedEvent.MouseClick);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            // Escape resets the view: unzoom and scroll back to the top when either mode is on,
            // then clear the filters and the selection. After UnZoom zoomOn is false, so the
            // filter-clearing branch runs on every Escape.
            if (e.KeyChar == 27) //Esc
            {
                if (zoomOn || scrollOn)
                {
                    UnZoom();
                    ScrollFirst();
                }

                if (!zoomOn)
                {
                    formDetails.ClearFilters();
                }

                ClearSelRect();
            }
        }


        /// <summary>
        /// OnMouseWheel : surchage de la méthode
        /// - Ctrl : Zoom
        /// - Alt  : Déplacement horizontal
        /// </summary>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            // Modifier checks use exact equality, so a wheel with Ctrl+Shift or Ctrl+Alt does
            // nothing. Ctrl zoom is ignored while a left drag is in progress.
            if (Control.ModifierKeys == Keys.Control && !leftMouseDown)
            {
                ZoomWheel(e.Delta, e.X, e.Y);                             
            }
            if (Control.ModifierKeys == Keys.Alt && !lockScroll)
            {
                ScrollW(e.Delta);
            }
            if (Control.ModifierKeys == Keys.None && !lockScroll)
            {
                ScrollH(e.Delta);
            }
        }

        /// <summary>
        /// Calcule et valorise la première et ladernière date.
        /// </summary>
        private void InitNewDbData()
        {
            // A null assignment leaves the previous first date and the Drawer's data unchanged.
            if (DBData != null)
            {
                fFirstDate = fDBData.FirstDate;
                fDrawer.UpdateData(DBData, fDrawType);
            }
        }

        private void ClearSelRect()
        {
            selRectOn = false;
            Invalidate(ClientRectangle);
            // The selection menu is detached only if it is the one attached, so a header or
            // element menu is kept.
            if (ContextMenuStrip == cmnuSelRect)
            {
                ContextMenuStrip = null;
            }
            // All four values at -1 mark "no selection". OnPaint then hit-tests at (-1,-1).
            selRect.X = -1;
            selRect.Y = -1;
            selRect.Width = -1;
            selRect.Height = -1;
        }

        /// <summary>
        /// Zoom sur la selection.
        /// </summary>
        private void ZoomSelection()
        {
            zoomOn = true;
            // The selection is normalized first, so a selection dragged up or left yields positive
            // dimensions for the division below.
            selRect = NormalizedSelRect;
            float zoomH = (float)Parent.Height / selRect.Height;
            float zoomW = (float)Parent.Width / selRect.Width;

            float zoom;
            // The smaller of the two ratios is used so the whole selection fits in the parent. For
            // example, a parent of 1000x600 and a selection of 200x100 give zoomW 5 and zoomH 6,
            // so zoom is 5.
            if (zoomH > zoomW)
            {
                zoom = zoomW;
            }
            else
            {
                zoom = zoomH;
            }


            // The control is moved so the selection's top-left corner lands at the parent's
            // origin, and both dimensions are scaled by the same factor. With zoom 5 and a
            // selection at (40,30), the control moves to (-200,-150).
            float newY = -selRect.Y * zoom;
            float newX = -selRect.X * zoom;

            float newHeight = Height * zoom;
            float newWidth = Width * zoom;

            // force is true so an oversized result is clamped rather than ignored.
            CheckAndSetNewSize(newX, newY, newWidth, newHeight, true);
        }

        /// <summary>
        /// Rtour à la taille origiale du contrôle.
        /// </summary>
        public void UnZoom()
        {
            Top = 0;
            Left = 0;
            // Restores the size to the parent's full client size and clears both view modes.
            Width = Parent.Width;
            Height = Parent.Height;
            zoomOn = false;
            scrollOn = false;
        }

        /// <summary>
        /// Zoom à partir de la molette.
        /// </summary>
        /// <param name="delta"></param>
        private void ZoomWheel(int delta, int cursorX, int cursorY)
        {
            zoomOn = true;
            // Undocks so that Top, Left and size can be set freely.
            Dock = DockStyle.None;
            Invalidate();
            float zoom;
            if (delta > 0)
            {
                // Each wheel notch scales by 10 percent: 1.1 to enlarge, 1/1.1 to shrink back.
                zoom = 1.1f;
            }
            else
            {
                zoom = 1 / 1.1f;
            }

            // The argument order below puts Width*zoom into w and Height*zoom into h.
            float newWidth = Height * zoom;
            float newHeight = Width * zoom;
            float newY = cursorY * zoom;
            float newX = cursorX * zoom;
            if (delta > 0)
            {
                // The offset keeps the point under the cursor fixed. For example, with cursor x
                // 100, Left 0 and zoom 1.1, the point moves to 110, so Left becomes -10.
                newY = Top - (newY - cursorY);
                newX = Left - (newX - cursorX);
            }
            else
            {
                newY = Top + (cursorY - newY);
                newX = Left + (cursorX - newX);
            }

            CheckAndSetNewSize(newX, newY, newHeight, newWidth, false);
        }

        private void CheckAndSetNewSize(float x, float y, float w, float h, bool force)
        {
            // 14000 is the size ceiling for both axes.
            int maxH = 14000;
            int maxW = 14000;
            if (force)
            {
                // When forced, an axis over the limit is clamped just under it and its offset is
                // scaled by the same ratio. For example, h 20000 gives ratio 0.7 and h 13999, and
                // y is multiplied by 0.7.
                float ratio;
                if (h > maxH)
                {
                    ratio = (float)maxH / h;
                    h = maxH - 1;
                    y = y * ratio;
                }
                if (w > maxW)
                {
                    ratio = (float)maxW / w;
                    w = maxW - 1;
                    x = x * ratio;
                }
            }
            // Without force, a size at or over 14000 on either axis is silently ignored, so wheel
            // zoom stops growing at that point.
            if (h < maxH && w < maxW)
            {
                Height = (int)Math.Round(h);
                Width = (int)Math.Round(w);

                Top = (int)Math.Round(y);
                Left = (int)Math.Round(x);

                Invalidate();
            }
        }

        private void ScrollH(int delta)
        {
            // Held for the whole method so OnMouseWheel does not start another scroll meanwhile.
            lockScroll = true;
            if (delta > 0)
            {
                scrollOn = true;
                // Scrolling up never moves the top edge below the parent's top: Top is clamped at
                // 0.
                if ((double)Top + delta > 0)
                {
                    Top = 0;
                }
                else
                {
                    Top += delta;
                }
            }
            if (delta < 0)
            {
                //Y+Height = Parent.Height + x
                //x = Y + Height - Parent.Height
                // Y + Height - Parent.Height + delta > 0 (Y = 0)
                if (Top + Height - Parent.Height < -delta)
                {
                    // When the remaining overflow below the parent is smaller than the step, Top
                    // becomes Parent.Height - Height, aligning the bottom edges. For example, Top
                    // -300, Height 1000 and a parent of 600 leave an overflow of 100; a step of
                    // -120 sets Top to -400.
                    Top = Top - (Top + Height - Parent.Height);
                }
                else
                {
                    Top += delta;
                }
            }

            lockScroll = false;

        }

        private void ScrollW(int delta)
        {
            lockScroll = true;
            if (delta > 0)
            {
                scrollOn = true;
                // Same clamp as ScrollH, applied horizontally with Left and Width.
                if (Left + delta > 0)
                {
                    Left = 0;
                }
                else
                {
                    Left += delta;
                }
            }
            if (delta < 0)
            {
                //X+Width = Parent.Width + x
                //x = X + Width - Parent.Width
                if (Left + Width - Parent.Width < -delta)
                {
                    // Aligns the right edges, as ScrollH does for the bottom edges.
                    Left = Left - (Left + Width - Parent.Width);
                }
                else
                {
                    Left += delta;
                }
            }
            lockScroll = false;
        }

        private void SetEventGraphElements(UserControl usrCtrl, MouseEventArgs e, RaisedEvent raisedEvent)
        {
            if (fDrawer != null)
            {
                // Forwards the raw mouse event to the Drawer, which dispatches it to its graph
                // elements.
                fDrawer.SetEventGraphElements(usrCtrl, e, raisedEvent);
            }
            
        }

        private void SetCurrentGraphElement(int x, int y)
        {
            if (fDrawer != null && !DesignMode)
            {
                // Skipped at design time so no hit-testing runs in the designer.
                currentGraphElement = fDrawer.GetCurrentGraphElementAt(x, y);
            }
        }

        /// <summary>
        /// The selection with a positive width and height: one dragged up or to the left has a
        /// negative width or height.
        /// </summary>
        private Rectangle NormalizedSelRect
        {
            get { return Rectangle.FromLTRB(Math.Min(selRect.Left, selRect.Right), Math.Min(selRect.Top, selRect.Bottom), Math.Max(selRect.Left, selRect.Right), Math.Max(selRect.Top, selRect.Bottom)); }
        }

        private void mnuSelZoom_Click(object sender, EventArgs e)
        {
            // Zooms using the selection before ClearSelRect resets it to -1.
            ZoomSelection();
            ClearSelRect();
        }

        private void mnuGraph_Click(object sender, EventArgs e)
        {
            // Ignored when the selection never moved, so a plain click cannot open graphs for an
            // empty area.
            if (selRectOn)
            {
                ShowGraph(NormalizedSelRect);
            }
        }

        private void mnuGrElDetail_Click(object sender, EventArgs e)
        {
            // Opens the details window for whichever element was last hovered.
            formDetails.ShowDialog(currentGraphElement);
        }

        private void MdeDesigner_Click(object sender, EventArgs e)
        {
            if (currentGraphElement != null)
            {
                //période ou point dessiné :
                if (currentGraphElement is PeriodLog || currentGraphElement is PointLog)
                {
                    // A focused details window is closed first so it can be shown again for the
                    // new element.
                    if (formDetails.Focused)
                    {
                        formDetails.Close();
                    }
                    // A click that ended a drag selection does not open details.
                    if (!selRectOn)
                    {
                        formDetails.ShowDialog(currentGraphElement);
                    }
                }
            }
        }

        private void mnuHeaderCptPcesAvProd_Click(object sender, EventArgs e)
        {
            // Acts only on a header label whose machine is a MachineTEM, matching the visibility
            // rule in cmnuHeader_Opening.
            if (currentGraphElement != null && currentGraphElement is HeaderLabel && (currentGraphElement as HeaderLabel).Machine is MachineTEM)
            {
                Machine machine = (currentGraphElement as HeaderLabel).Machine;

                int lastCptNbPceApNlleSerie = 0;
                int lastCptNbPceAvProd = 0;

                FormNbPceAvProd newForm = new FormNbPceAvProd();
                newForm.MachineName = machine.Name;
                newForm.ServerIpAddress = machine.Server.SrvParams.IpAdress;
                // The counter dialog talks to the machine's server on a port offset by 60 from its
                // configured port.
                newForm.ServerPort = machine.Server.SrvParams.Port + 60;

                // Entries 13 and 14 of the status log seed the two counters. Unparsable entries
                // leave the dialog's defaults in place.
                if (int.TryParse(machine.StatusLog[13], out lastCptNbPceApNlleSerie))
                {
                    newForm.CptNbPceApNlleSerie = lastCptNbPceApNlleSerie;
                }
                if (int.TryParse(machine.StatusLog[14], out lastCptNbPceAvProd))
                {
                    newForm.CptNbPceAvProd = lastCptNbPceAvProd;
                }

                DialogResult result = newForm.ShowDialog();

                // OK shows a confirmation and reloads the machine's status log so the counters
                // reflect the change. Abort shows the dialog's error message. Any other result
                // does nothing.
                if (result.Equals(DialogResult.OK))
                {
                    string msg = string.Format(Globals.Lang.GetMsg("msg_34"));
                    MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    // pour réinitalisation des compteurs sur DBData, pas pour enregistrement...
                    machine.GetStatusLog(false, false, new string[] { });
                }
                else if (result.Equals(DialogResult.Abort))
                {
                    string msg = string.Format(Globals.Lang.GetMsg("msg_35"), newForm.ErrMsg);
                    MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        private void mnuHeaderDetail_Click(object sender, EventArgs e)
        {
            // TEM machines get their own data dialog. Any other element, including a null one,
            // goes to the general data dialog.
            if (currentGraphElement != null && currentGraphElement is HeaderLabel && (currentGraphElement as HeaderLabel).Machine is MachineTEM)
            {
                new FormTEMDbData().ShowDialog(currentGraphElement, fServeur, fDrawType);
            }
            else
            {
                new FormDbData().ShowDialog(currentGraphElement, fServeur, fDrawType);
            }
        }

        private void mnuHeaderMachine_Click(object sender, EventArgs e)
        {
            if (currentGraphElement is HeaderLabel)
            {
                // The machine dialog starts at the begin time the server settings compute for the
                // header's date.
                new FormMde().ShowDialog((currentGraphElement as HeaderLabel).Machine, Serveur.SrvParams.GetDateBeginTime((currentGraphElement as HeaderLabel).Date));
            }
        }


        private void formData_FilterChanged(Dictionary<string, LogProperty> listLogProperty, FilterType filtreType)
        {
            // The new filter set and filter type replace the Drawer's current ones, and the chart
            // repaints with them.
            fDrawer.ListLogProperty = listLogProperty;
            fDrawer.FilterType = filtreType;
            Invalidate();
        }

        private void cmnuGraphElmt_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Labels are translated on each opening. The right level comes from the hovered
            // element's machine; it stays 0 when the element is neither a period nor a header.
            Globals.Lang.SetContainerLanguage(cmnuGraphElmt);
            int mdeRightLevel = 0;

            if (currentGraphElement != null)
            {
                if (currentGraphElement is PeriodLog)
                {
                    mdeRightLevel = ((brideRia.MainObject)((PeriodLog)currentGraphElement).Machine.MainMachine).MdeRightLevel;
                }
                else if (currentGraphElement is HeaderLabel)
                {
                    mdeRightLevel = ((brideRia.MainObject)((HeaderLabel)currentGraphElement).Machine.MainMachine).MdeRightLevel;
                }
            }
            // Modify appears only from right level 2 upwards.
            mnuGrElModif.Visible = mdeRightLevel >= 2;
        }

        private void cmnuSelRect_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            Globals.Lang.SetContainerLanguage(cmnuSelRect);
        }

        private void cmnuHeader_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            Globals.Lang.SetContainerLanguage(cmnuHeader);
            // Machine data is offered only outside Machine mode and for headers of non-TEM
            // machines; it is enabled from right level 1.
            mnuHeaderMachine.Visible = !fDrawType.Equals(DrawType.Machine)
                                            && currentGraphElement != null
                                            && currentGraphElement is HeaderLabel
                                            && !((currentGraphElement as HeaderLabel).Machine is MachineTEM);

            int mdeRightLevel = 0;

            if (currentGraphElement != null)
            {
                if (currentGraphElement is PeriodLog)
                {
                    mdeRightLevel = ((brideRia.MainObject)((PeriodLog)currentGraphElement).Machine.MainMachine).MdeRightLevel;
                }
                else if (currentGraphElement is HeaderLabel)
                {
                    mdeRightLevel = ((brideRia.MainObject)((HeaderLabel)currentGraphElement).Machine.MainMachine).MdeRightLevel;
                }
            }

            mnuHeaderMachine.Enabled = mdeRightLevel >= 1;
            // The pre-production counters item is shown only for TEM machine headers at right
            // level 3 or higher.
            mnuHeaderCptPcesAvProd.Visible = currentGraphElement != null
                                            && currentGraphElement is HeaderLabel && (currentGraphElement as HeaderLabel).Machine is MachineTEM
                                            && !(mdeRightLevel < 3);
        }

        private void mnuGrElModif_Click(object sender, EventArgs e)
        {
            // Only period elements can be modified; a click on any other element type does
            // nothing.
            if (currentGraphElement is PeriodLog)
            {
                FormModifState.Instance((PeriodLog)currentGraphElement, this).Show(); // Show() à la place de ShowDialog() permet de pouvoir éditer plusieurs PeriodLog en même temps, et permet l'accès au MdeDesigner
            }
        }


        #region Generated Code

        /// <summary>
        /// Libération des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposing the container also disposes the context menus created with it.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MdeDesigner));
            this.cmnuSelRect = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuSelZoom = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuGraph = new System.Windows.Forms.ToolStripMenuItem();
            this.cmnuGraphElmt = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuGrElDetail = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuGrElModif = new System.Windows.Forms.ToolStripMenuItem();
            this.cmnuHeader = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuHeaderDetail = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuHeaderMachine = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuHeaderCptPcesAvProd = new System.Windows.Forms.ToolStripMenuItem();
            this.pCodes = new System.Windows.Forms.Panel();
            this.cmnuSelRect.SuspendLayout();
            this.cmnuGraphElmt.SuspendLayout();
            this.cmnuHeader.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmnuSelRect
            // 
            this.cmnuSelRect.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuSelZoom,
            this.mnuGraph});
            this.cmnuSelRect.Name = "cmnuSelRect";
            this.cmnuSelRect.Size = new System.Drawing.Size(135, 48);
            this.cmnuSelRect.Opening += new System.ComponentModel.CancelEventHandler(this.cmnuSelRect_Opening);
            // 
            // mnuSelZoom
            // 
            this.mnuSelZoom.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.mnuSelZoom.Image = ((System.Drawing.Image)(resources.GetObject("mnuSelZoom.Image")));
            this.mnuSelZoom.Name = "mnuSelZoom";
            this.mnuSelZoom.Size = new System.Drawing.Size(134, 22);
            this.mnuSelZoom.Text = "Zoom";
            this.mnuSelZoom.Click += new System.EventHandler(this.mnuSelZoom_Click);
            // 
            // mnuGraph
            // 
            this.mnuGraph.Image = ((System.Drawing.Image)(resources.GetObject("mnuGraph.Image")));
            this.mnuGraph.Name = "mnuGraph";
            this.mnuGraph.Size = new System.Drawing.Size(134, 22);
            this.mnuGraph.Text = "Graphiques";
            this.mnuGraph.Click += new System.EventHandler(this.mnuGraph_Click);
            // 
            // cmnuGraphElmt
            // 
            this.cmnuGraphElmt.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuGrElDetail,
            this.mnuGrElModif});
            this.cmnuGraphElmt.Name = "cmnuGraphElmt";
            this.cmnuGraphElmt.Size = new System.Drawing.Size(120, 48);
            this.cmnuGraphElmt.Opening += new System.ComponentModel.CancelEventHandler(this.cmnuGraphElmt_Opening);
            // 
            // mnuGrElDetail
            // 
            this.mnuGrElDetail.BackColor = System.Drawing.SystemColors.Control;
            this.mnuGrElDetail.Image = ((System.Drawing.Image)(resources.GetObject("mnuGrElDetail.Image")));
            this.mnuGrElDetail.Name = "mnuGrElDetail";
            this.mnuGrElDetail.Size = new System.Drawing.Size(119, 22);
            this.mnuGrElDetail.Text = "Détails";
            this.mnuGrElDetail.Click += new System.EventHandler(this.mnuGrElDetail_Click);
            // 
            // mnuGrElModif
            // 
            this.mnuGrElModif.Image = ((System.Drawing.Image)(resources.GetObject("mnuGrElModif.Image")));
            this.mnuGrElModif.Name = "mnuGrElModif";
            this.mnuGrElModif.Size = new System.Drawing.Size(119, 22);
            this.mnuGrElModif.Text = "Modifier";
            this.mnuGrElModif.Click += new System.EventHandler(this.mnuGrElModif_Click);
            // 
            // cmnuHeader
            // 
            this.cmnuHeader.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuHeaderDetail,
            this.mnuHeaderMachine,
            this.mnuHeaderCptPcesAvProd});
            this.cmnuHeader.Name = "cmnuHeader";
            this.cmnuHeader.Size = new System.Drawing.Size(221, 92);
            this.cmnuHeader.Opening += new System.ComponentModel.CancelEventHandler(this.cmnuHeader_Opening);
            // 
            // mnuHeaderDetail
            // 
            this.mnuHeaderDetail.Image = ((System.Drawing.Image)(resources.GetObject("mnuHeaderDetail.Image")));
            this.mnuHeaderDetail.Name = "mnuHeaderDetail";
            this.mnuHeaderDetail.Size = new System.Drawing.Size(220, 22);
            this.mnuHeaderDetail.Text = "Données enregistrées";
            this.mnuHeaderDetail.Click += new System.EventHandler(this.mnuHeaderDetail_Click);
            // 
            // mnuHeaderMachine
            // 
            this.mnuHeaderMachine.Image = ((System.Drawing.Image)(resources.GetObject("mnuHeaderMachine.Image")));
            this.mnuHeaderMachine.Name = "mnuHeaderMachine";
            this.mnuHeaderMachine.Size = new System.Drawing.Size(220, 22);
            this.mnuHeaderMachine.Text = "Données machine";
            this.mnuHeaderMachine.Click += new System.EventHandler(this.mnuHeaderMachine_Click);
            // 
            // mnuHeaderCptPcesAvProd
            // 
            this.mnuHeaderCptPcesAvProd.Image = ((System.Drawing.Image)(resources.GetObject("mnuHeaderCptPcesAvProd.Image")));
            this.mnuHeaderCptPcesAvProd.Name = "mnuHeaderCptPcesAvProd";
            this.mnuHeaderCptPcesAvProd.Size = new System.Drawing.Size(220, 22);
            this.mnuHeaderCptPcesAvProd.Text = "Compteurs pces avant prod";
            this.mnuHeaderCptPcesAvProd.Click += new System.EventHandler(this.mnuHeaderCptPcesAvProd_Click);
            // 
            // pCodes
            // 
            this.pCodes.Dock = System.Windows.Forms.DockStyle.Top;
            this.pCodes.Location = new System.Drawing.Point(0, 0);
            this.pCodes.Name = "pCodes";
            this.pCodes.Size = new System.Drawing.Size(1024, 20);
            this.pCodes.TabIndex = 3;
            // 
            // MdeDesigner
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Info;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.pCodes);
            this.DoubleBuffered = true;
            this.Name = "MdeDesigner";
            this.Size = new System.Drawing.Size(1024, 768);
            this.Click += new System.EventHandler(this.MdeDesigner_Click);
            this.cmnuSelRect.ResumeLayout(false);
            this.cmnuGraphElmt.ResumeLayout(false);
            this.cmnuHeader.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
