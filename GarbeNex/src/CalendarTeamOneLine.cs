/*
 * Draws one calendar day as a single horizontal strip, either as an hour ruler or as coloured
 * segments, one per team record. A caller passes the day's records and bounds to
 * setCalendarTeamRecDefListOneDay, which checks them through setIfValid and repaints. The paint
 * handler then reads the cached valid and graduation flags: an invalid day shows a red message, a
 * graduation day draws hour ticks, and any other day lays out record segments left to right in
 * list order. Team colours come from the server parameters when they are set, and from a fixed
 * palette otherwise; text colour is picked to contrast with each segment.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;

namespace GarbeNex {
    public class CalendarTeamOneLine : UserControl {
        List<CalendarTeamRecDef> recDefList = null;
        DateTime DateBegin = DateTime.MinValue;
        DateTime DateEnd = DateTime.MinValue;
        /// <summary>
        /// When true, the strip is drawn as the 24-hour ruler, and validation of the records is
        /// skipped.
        /// </summary>
        bool graduation = false;
        /// <summary>
        /// Cached result of setIfValid. It is recomputed only when new data is set, and the paint
        /// handler relies on it before touching recDefList.
        /// </summary>
        bool valid = false;
        ServerParams fSrvParams;
        private System.ComponentModel.IContainer components = null;

        internal CalendarTeamOneLine() {
            InitializeComponent();
        }

        internal ServerParams SrvParams {
            get {
                return fSrvParams;
            }
            set {
                // Refresh is needed because segment colours come from these parameters through
                // getTeamColor.
                fSrvParams = value;
                this.Refresh();
            }
        }

        internal bool isValid() {
            return valid;
        }

        internal bool isGraduation() {
            return graduation;
        }

        internal bool setCalendarTeamRecDefListOneDay(List<CalendarTeamRecDef> recDefList, DateTime DateBegin, DateTime DateEnd, bool graduation) {
            this.recDefList = recDefList;
            this.DateBegin = DateBegin;
            this.DateEnd = DateEnd;
            this.graduation = graduation;
            // Validation must run before the repaint, because the paint handler branches on the
            // flag it sets.
            setIfValid();
            this.Refresh();
            return isValid();
        }

        internal List<CalendarTeamRecDef> getCalendarTeamRecDefListOneDay(out DateTime DateBegin, out DateTime DateEnd) {
            DateBegin = this.DateBegin;
            DateEnd = this.DateEnd;
            // A valid line can hold a null list, for example a graduation line whose bounds span
            // exactly one day. In that case one record covering the whole span is built, so
            // callers always get a list.
            if (isValid() && recDefList == null) {
                List<CalendarTeamRecDef> recDefList = new List<CalendarTeamRecDef>();
                CalendarTeamRecDef recDef = new CalendarTeamRecDef();
                recDef.DateBegin = DateBegin;
                recDef.DateEnd = DateEnd;
                recDefList.Add(recDef);
                return recDefList;
            } else {
                return recDefList;
            }
        }

        private void setIfValid() {
            // Requires a span of exactly 24 hours. For example, midnight to the next midnight
            // passes, while a 23-hour or 25-hour span marks the line invalid.
            valid = (DateEnd - DateBegin).CompareTo(new TimeSpan(1, 0, 0, 0)) == 0;
            if (valid && !graduation) {
                int collidingNr = 0;
                // Only non-graduation days need their records checked against the day bounds; the
                // colliding index is discarded.
                valid = CalendarTeamRecDef.isValidRecDefList(recDefList, DateBegin, DateEnd, out collidingNr);
            }
        }

        private void CalendarTeamOneLine_Paint(object sender, PaintEventArgs e) {
            // Top y that centres one line of text vertically; every label in all three branches
            // uses it.
            int y = this.ClientRectangle.Top + this.ClientRectangle.Height / 2 - (int)e.Graphics.MeasureString("0", this.Font).Height / 2;
            if (!valid) {
                try {
                    e.Graphics.DrawString(Globals.Lang.GetMsg("CalendarMsgInvalid"), this.Font, new SolidBrush(Color.Red), new Point(ClientRectangle.Left, y));
                } catch { }
                return;
            }
            if (this.graduation) {
                SolidBrush br = new SolidBrush(GetForeColorBlackWhiteFromBackColor(this.BackColor));
                Pen p = new Pen(br);
                e.Graphics.DrawLine(p, ClientRectangle.Left, ClientRectangle.Top, ClientRectangle.Left + ClientRectangle.Width, ClientRectangle.Top);
                DateTime d = this.DateBegin;
                int right = -1;
                // 24 graduations, 1 for each hour
                for (int i = 0; i < 24; i++) {
                    int x = ClientRectangle.Width * i / 24;
                    // A label is drawn only if its left edge is past the previous label's right
                    // edge. For example, with a 456-pixel width, ticks fall every 19 pixels; if
                    // "00:00_" measures 40 pixels, hours 1 and 2 are skipped and hour 3 is drawn
                    // at 57.
                    if (ClientRectangle.Left + x > right) {
                        e.Graphics.DrawLine(p, ClientRectangle.Left + x, ClientRectangle.Top, ClientRectangle.Left + x, ClientRectangle.Top + 5);
                        e.Graphics.DrawString(String.Format("{0:t}", d), this.Font, br, new Point(ClientRectangle.Left + x, y));
                        // The extra "_" in the measurement adds a gap after each label.
                        right = ClientRectangle.Left + x + (int)e.Graphics.MeasureString(String.Format("{0:t}", d) + "_", this.Font).Width;
                    }
                    d = d.AddHours(1);
                }
                return;
            }
            // Not graduation
            int left = ClientRectangle.Left;
            double totDuration = (DateEnd - DateBegin).Ticks;
            foreach (CalendarTeamRecDef recDef in recDefList) {
                double recDur = recDef.Duration.Ticks;
                // Each segment's width is its share of the day. For example, a 6-hour record in a
                // 24-hour day on a 456-pixel strip gets round(456 * 0.25) = 114 pixels. Widths are
                // rounded one by one, so their sum can differ from the strip width by a few
                // pixels.
                double fractionOfTotal = 1D / totDuration * recDur;
                Rectangle r = new Rectangle(left, ClientRectangle.Top, (int)Math.Round(ClientRectangle.Width * fractionOfTotal), ClientRectangle.Height);
                Color backColor = getTeamColor(recDef.TeamNr);
                SolidBrush backBrush = new SolidBrush(backColor);
                e.Graphics.FillRectangle(backBrush, r);
                // Records with a negative team number are filled with colour but get no text.
                if (recDef.TeamNr >= 0) {
                    string sBegin = String.Format("{0:t}", recDef.DateBegin);
                    string sEnd = String.Format("{0:t}", recDef.DateEnd);
                    string s = recDef.TeamNr.ToString();
                    string sDay = "";
                    if (recDef.Duration.Days > 0) {
                        sDay = recDef.Duration.Days.ToString() + " ";
                        try {
                            sDay += Globals.Lang.GetMsg("CalendarMsgJour") + " ";
                        } catch { }
                    }
                    // The duration is shown as an optional day count plus the time of day reached
                    // by adding the duration to DateTime.MinValue. For example, 30 hours gives a
                    // days part of 1 and a time of 06:00.
                    string sDur = " (" + sDay + String.Format("{0:t}", DateTime.MinValue.Add(recDef.Duration)) + ")";
                    // The duration is appended to the team number only if the begin time, end
                    // time, number and duration all fit with padding.
                    if ((int)e.Graphics.MeasureString(sBegin + sEnd + s + "__" + sDur + "__", this.Font).Width < r.Width) {
                        s += sDur;
                    }
                    int x = r.Left + r.Width / 2 - (int)e.Graphics.MeasureString(s, this.Font).Width / 2;
                    SolidBrush foreBrush = new SolidBrush(GetForeColorBlackWhiteFromBackColor(backColor));
                    e.Graphics.DrawString(s, this.Font, foreBrush, new Point(x, y));
                    // Begin and end times are pinned to the segment edges only when they fit
                    // alongside the centred label.
                    if ((int)e.Graphics.MeasureString(sBegin + sEnd + s + "__", this.Font).Width < r.Width) {
                        e.Graphics.DrawString(sBegin, this.Font, foreBrush, new Point(r.Left, y));
                        e.Graphics.DrawString(sEnd, this.Font, foreBrush, new Point(r.Left + r.Width - (int)e.Graphics.MeasureString(sEnd, this.Font).Width, y));
                    }
                }
                left += r.Width;
            }
        }

        /// <summary>
        /// With server parameters, team 0 is black and other numbers are looked up from the
        /// parameters. Without them, teams 0 to 4 use a fixed palette and any other number,
        /// negative ones included, is transparent.
        /// </summary>
        private Color getTeamColor(int TeamNr) {
            if (SrvParams != null) {
                if (TeamNr == 0) {
                    return Color.Black;
                } else {
                    return SrvParams.GetColorEquipe(TeamNr);
                }
            } else {
                Color cTeam = System.Drawing.Color.Transparent;
                switch (TeamNr) {
                case 0: cTeam = System.Drawing.Color.Black; break;
                case 1: cTeam = System.Drawing.Color.Blue; break;
                case 2: cTeam = System.Drawing.Color.Yellow; break;
                case 3: cTeam = System.Drawing.Color.Green; break;
                case 4: cTeam = System.Drawing.Color.LightSalmon; break;
                default: cTeam = System.Drawing.Color.Transparent; break;
                }
                return cTeam;
            }
        }

        private Color GetForeColorBlackWhiteFromBackColor(Color backColor) {
            // Black text is used on near-pure red or near-pure green backgrounds, or on any
            // background whose channel sum exceeds 350; all other backgrounds get white text.
            bool vb = (backColor.R > 250 & backColor.G < 5 & backColor.B < 5) | (backColor.R < 5 & backColor.G > 250 & backColor.B < 5) | (backColor.R < 5 & backColor.G < 5 & backColor.B > 255);
            if (backColor.R + backColor.G + backColor.B > 350 | vb) {
                return Color.Black;
            } else {
                return Color.White;
            }
        }

        private void CalendarTeamOneLine_Resize(object sender, EventArgs e) {
            // Both the ruler spacing and the segment widths depend on the client width, so any
            // resize needs a full repaint.
            this.Refresh();
        }

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "CalendarTeamOneLine";
            this.Size = new System.Drawing.Size(456, 18);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.CalendarTeamOneLine_Paint);
            this.Resize += new System.EventHandler(this.CalendarTeamOneLine_Resize);
            this.ResumeLayout(false);
        }
    }
}
