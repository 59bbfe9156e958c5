/*
 * Paints a time chart onto the owning designer control, with one row per log line and a horizontal
 * axis measured in seconds from the server's begin time. UpdateData takes the period logs, point
 * logs and line list from a DbData. DrawAll then recomputes all geometry in SetRatio before
 * painting time sections, header labels, period logs and, optionally, point logs. GetHeight,
 * hit-testing and GetDateBoundsFromSelRect read the layout fields that SetRatio sets, so they give
 * meaningful results only after a DrawAll. Drawing with no DbData paints only the empty time grid.
 */
using System; 
using System.Collections.Generic;
using System.Linq;

using System.Drawing;
using System.Windows.Forms;


using syreTix;

namespace GarbeNex
{
	public class Drawer
	{
		MdeDesigner designer;

		/// <summary>
		/// Pixels per second on the time axis: the data width divided by the 90000-second span in
		/// SetRatio.
		/// </summary>
		float secondsPxRatio;
		float heightRatio;
		float widthRatio;

		/// <summary>
		/// deltaX is the pixel width of one half-hour section; deltaY is the scaled height of one
		/// row.
		/// </summary>
		float deltaX;
		float deltaY;

		/// <summary>
		/// Pixel bounds of the data area; layoutY2 is the bottom edge of the last row.
		/// </summary>
		float layoutX1;
		float layoutX2;
		float layoutY1;
		float layoutY2;

		/// <summary>
		/// Number of rows: the count of log lines, or Globals.STDRLINES when there are none.
		/// </summary>
		int linesToDraw;

		DbData dbData;
		ListLogLines listLogLines;

		DrawType drawType;

		bool zoomOn;
		bool scrollOn;

		/// <summary>
		/// First full hour shown on the axis and the minutes of the begin time; FilterType and
		/// UpdateData set them, and DrawTimeSections reads them.
		/// </summary>
		int hourBegin;
		int minutesBegin;

		ListPeriodLog fListPeriodLogs;
		ListPointLogs fListPointLogs;
		ListHeaderLabels fListHeaderLabels;
		
		/// <summary>
		/// Passed to PeriodLog.IsToDisplay to decide which period logs are drawn in Filter and
		/// Consolid modes.
		/// </summary>
		Dictionary<string, LogProperty> fListLogProperty;

		FilterType fFilterType;
		bool fDisplayPoints;

		public delegate void HeaderLabelsDrawHandler(Drawer sender, ListHeaderLabels listHeaderLabels);
		public event HeaderLabelsDrawHandler HeaderLabelsDraw;

		public ListPeriodLog ListPeriodLogs
		{
			get { return fListPeriodLogs; }
		}

		public ListPointLogs ListPointLogs
		{
			get { return fListPointLogs; }
		}

		public ListHeaderLabels ListHeaderLabels
		{
			get { return fListHeaderLabels; }
		}

		public Dictionary<string, LogProperty> ListLogProperty
		{
			get { return fListLogProperty; }
			set { fListLogProperty = value; }
		}

		public FilterType FilterType
		{
			get { return fFilterType; }
			set 
			{ 
				fFilterType = value;
				// None and Filter round the begin time up to the next full hour, so a begin time
				// of 06:15 gives hourBegin 7 and minutesBegin 15. Consolid starts the axis at
				// 00:00. The setter reads designer.Serveur, so the designer must have a server
				// when this is set.
				switch (fFilterType)
				{
					case FilterType.None:
						minutesBegin = designer.Serveur.SrvParams.BeginTime.Minutes;
						hourBegin = designer.Serveur.SrvParams.BeginTime.Hours;
						if (minutesBegin > 0)
						{
							hourBegin++;
						}
						break;

					case FilterType.Filter:
						minutesBegin = designer.Serveur.SrvParams.BeginTime.Minutes;
						hourBegin = designer.Serveur.SrvParams.BeginTime.Hours;
						if (minutesBegin > 0)
						{
							hourBegin++;
						}
						break;

					case FilterType.Consolid:
						hourBegin = 0;
						minutesBegin = 0;
						break;
					
				}
			}
		}

		public bool DisplayPoints
		{
			get { return fDisplayPoints; }
			set { fDisplayPoints = value; }
		}

		public HeaderLabel SelectedHeader { get; set; }


		#region Initialisation / Chargement / Check
		/// <summary>
		/// Starts with empty lists so that DrawAll and hit-testing can run before any UpdateData.
		/// </summary>
		public Drawer(MdeDesigner aOwner)
		{
			designer = aOwner;

			fListPeriodLogs = new ListPeriodLog();
			fListPointLogs = new ListPointLogs();
			fListHeaderLabels = new ListHeaderLabels();
			listLogLines = new ListLogLines();

			fListLogProperty = new Dictionary<string, LogProperty>();
		}

		public void UpdateData(DbData aDbData, DrawType aDrawType)
		{
			// Sets the field directly rather than through the setter, but computes the same begin
			// values as FilterType.None. Header labels are kept; ClearListHeaderLabels empties
			// them.
			fFilterType = FilterType.None;
			minutesBegin = designer.Serveur.SrvParams.BeginTime.Minutes;
			hourBegin = designer.Serveur.SrvParams.BeginTime.Hours;
			if (minutesBegin > 0)
			{
				hourBegin++;
			}

			dbData = aDbData;
			drawType = aDrawType;

			fListPeriodLogs = dbData.ListPeriodLogs;
			fListPointLogs = dbData.ListPointLogs;
			listLogLines = dbData.LstLogLines;
		}
		#endregion

		public int GetHeight()
		{
			// The bottom of the last row plus the scaled bottom margin, rounded to whole pixels.
			return (int)Math.Round(layoutY2 + Globals.BOTTOMMARGIN * heightRatio);
		}

		#region Dessins
		public void DrawAll(Graphics gr, bool zoom, bool scroll, bool isMdeTEMInterfaceChild, bool temResolutionForFewMachines)
		{
			zoomOn = zoom;
			scrollOn = scroll;

			// SetRatio has to run first, because every draw call below uses the ratios and layout
			// it sets.
			SetRatio(temResolutionForFewMachines);
			DrawTimeSections(gr);

			if (dbData != null)
			{
				DrawHeaderLabels(gr, isMdeTEMInterfaceChild);
				DrawPeriodLogs(gr, temResolutionForFewMachines);
				
				if (fDisplayPoints)
				{
					DrawPointLogs(gr);
				}
			}
		}

		public GraphElement GetCurrentGraphElementAt(int x, int y)
		{
			// Hit-testing checks period logs first, then point logs, then header labels, and
			// returns the first element found. Only the header lookup receives the real line list.
			GraphElement graphElement = null;

			graphElement = fListPeriodLogs.GetCurrentElementAt(x, y, new ListLogLines());

			if (graphElement == null)
			{
				graphElement = fListPointLogs.GetCurrentElementAt(x, y, new ListLogLines());				
			}

			if (graphElement == null && dbData != null)
			{
				graphElement = fListHeaderLabels.GetCurrentElementAt(x, y, dbData.LstLogLines);
			}

			return graphElement;
		}

		public void SetEventGraphElements(UserControl usrCtrl, MouseEventArgs e, RaisedEvent raisedEvent)
		{
			ListPeriodLogs.RaiseEvent(usrCtrl, e, raisedEvent);
			// Point logs receive mouse events only under FilterType.None, which is the only mode
			// in which DrawPointLogs paints them.
			if (FilterType == FilterType.None)
			{
				ListPointLogs.RaiseEvent(usrCtrl, e, raisedEvent);
			}
			ListHeaderLabels.RaiseEvent(usrCtrl, e, raisedEvent);
		}
		#endregion

		#region Selection Data
		/// <summary>
		/// Maps a selection rectangle in pixels to a date range, a time-of-day range, logs and
		/// machines, using the geometry from the last SetRatio.
		/// </summary>
		public ExtractData GetDateBoundsFromSelRect(RectangleF selRect)
		{
			ExtractData data = new ExtractData();
			int i1;
			int i2;

			float x1 = selRect.X;
			float y1 = selRect.Y;
			float x2 = selRect.Right;
			float y2 = selRect.Bottom;

			// The clamp keeps the row indexes and the seconds at zero or above and inside the
			// drawn axis.
			if (x1 < layoutX1)
				x1 = layoutX1;

			if (x2 > layoutX2)
				x2 = layoutX2;

			if (y1 < layoutY1)
				y1 = layoutY1;

			if (y2 > layoutY2)
				y2 = layoutY2;

			// Row indexes come from the clamped y range; both are capped to the last line, and
			// with an empty line list no line date is read here.
			i1 = (int)Math.Round((y1 - layoutY1) / deltaY);
			// For example, with layoutY1 at 40 and deltaY at 37, a y of 100 gives round(60 / 37) =
			// 2.
			i2 = (int)Math.Round((y2 - layoutY1) / deltaY);

			if (i1 >= listLogLines.Count)
				i1 = listLogLines.Count - 1;

			if (i2 >= listLogLines.Count)
				i2 = listLogLines.Count - 1;

			switch (drawType)
			{
				// DateFrom comes from the lower row i2 and DateTo from the upper row i1.
				case DrawType.Machine:
					if (listLogLines.Count == 0)
						break;
					data.DateFrom = listLogLines.GetLine(i2).Date.Date;
					data.DateTo = listLogLines.GetLine(i1).Date.Date;
					break;

				case DrawType.GroupeOneDay:
					if (listLogLines.Count == 0)
						break;
					data.DateFrom = listLogLines.GetLine(i2).Date.Date;
					data.DateTo = listLogLines.GetLine(i1).Date.Date;
					break;

				case DrawType.GroupeTwoDays:
					// A two-day group always spans the whole DbData range, whatever rows are
					// selected.
					data.DateFrom = dbData.DateStart;
					data.DateTo = dbData.DateStop;
					break;
			}

			// Logs and machines are looked up with the unclamped rectangle.
			data.ListLogs = listLogLines.GetLogsFromRectangle(selRect);
			data.Machines = listLogLines.GetMachinesFromRectangle(selRect);

			// Converts pixels to seconds after the begin time. With secondsPxRatio at 0.01, a
			// point 100 px right of layoutX1 gives 10000 s, so TimeFrom becomes BeginTime plus
			// 2:46:40.
			i1 = (int)Math.Round((x1 - layoutX1) / secondsPxRatio);
			i2 = (int)Math.Round((x2 - layoutX1) / secondsPxRatio);

			// Prise en compte du bug lié à la précision du décalage pour le set de l'heure de fin == 24:00:00
			if (i2 > 86400)
			{
				i2 = 86400;
			}

			data.TimeFrom = designer.Serveur.SrvParams.BeginTime.Add(new TimeSpan(0, 0, i1));
			data.TimeTo = designer.Serveur.SrvParams.BeginTime.Add(new TimeSpan(0, 0, i2));

			// DateMax is capped at the current time; DateMin is the start of the data.
			data.DateMax = dbData.DateStop;
			if (data.DateMax> DateTime.Now)
			{
				data.DateMax = DateTime.Now;
			}
			data.DateMin = dbData.DateStart;

			return data;
		}

		public RectangleF GetRectangleFromDateBounds()
		{
			RectangleF rectangle = new RectangleF();
			return rectangle;
		}
		#endregion

		public void DrawHeaderLabels(Graphics gr, bool isMdeTEMInterfaceChild)
		{
			float y = layoutY1;
			HeaderLabel header;

			if (fListHeaderLabels == null)
			{
				fListHeaderLabels = new ListHeaderLabels();
			}
			
			for (int i = 0; i < linesToDraw; i++)
			{
				header = null;

				// GroupeTwoDays draws one label for each pair of rows and skips the odd rows, but
				// y still advances for them.
				if (!(drawType == DrawType.GroupeTwoDays && i % 2 == 1))
				{
					// Labels are looked up by machine name in the group modes and by the formatted
					// date in machine mode. A missing label is created once and reused on later
					// paints.
					if (drawType == DrawType.GroupeOneDay || drawType == DrawType.GroupeTwoDays)
					{
						header = fListHeaderLabels.GetMachineLabelFromName(listLogLines[i].Machine.Name);
					}
					else
					{
						header = fListHeaderLabels.GetDateLabelFromName(listLogLines[i].Date.ToString("dddd\r\ndd.MM.yyyy"));
					}

					if (header == null)
					{
						header = new HeaderLabel(listLogLines[i].Machine, listLogLines[i].Date, drawType);
						fListHeaderLabels.Add(header);
					}

					// The label is highlighted only when it equals SelectedHeader and the control
					// is an MdeTEM interface child.
					header.Draw(gr, y, widthRatio, heightRatio, header.Equals(SelectedHeader) && isMdeTEMInterfaceChild);
				}
				
				y += deltaY;
			}

		// +++ Event +++
			if (HeaderLabelsDraw != null)
			{
				// Subscribers receive the whole label list after each paint.
				HeaderLabelsDraw(this, fListHeaderLabels);
			}
		}

		public void ClearListHeaderLabels()
		{
			fListHeaderLabels.Clear();
		}

		private void DrawPeriodLogs(Graphics gr, bool temResolutionForFewMachines)
		{
			LogLine line;
			float y;
			float lastX;
			bool displayAllText = false;


			lastX = layoutX1;
			displayAllText = false;

			// Resets each line's state to layoutX1 before the logs are added again on this paint.
			listLogLines.ResetLogLines(layoutX1);

			if (dbData != null)
			{
				for (int i = 0; i < fListPeriodLogs.Count; i++)
				{
					PeriodLog log = fListPeriodLogs[i];
					try
					{
						line = listLogLines.GetLine(log.Machine, log.Date);
						// For example, row index 3 with deltaY 37 and layoutY1 40 gives y = 151.
						y = (line.Index * deltaY) + (layoutY1);

						// In Filter and Consolid modes, only logs that pass IsToDisplay are drawn
						// and added to their line, and the others are cleared. Consolid passes the
						// line's LastPosX, Filter passes -1, and text is not fully displayed.
						if (FilterType == FilterType.Consolid || FilterType == FilterType.Filter)
						{
							lastX = line.LastPosX;
							displayAllText = false;

						// +++ Mise à zéro si c'est un filtre +++
							if (FilterType == FilterType.Filter)
							{
								lastX = -1;
							}

						// +++ Condition d'affichage +++
							if (log.IsToDisplay(fListLogProperty))
							{
								// The last argument is a scale factor: 1.8 in the few-machines
								// resolution, otherwise 1.0.
								log.Draw(gr, y, lastX, layoutX1, widthRatio, heightRatio, secondsPxRatio, displayAllText, (temResolutionForFewMachines ? 1.8f : 1.0f));
								line.AddLog(log);
							}
							else
							{
								log.SetDisplayToNull();
							}								
						}
						else
						{
							// Unfiltered: every log is drawn with full text and a lastX of -1.
							displayAllText = true;
							lastX = -1;
							
							log.Draw(gr, y, lastX, layoutX1, widthRatio, heightRatio, secondsPxRatio, displayAllText, (temResolutionForFewMachines ? 1.8f : 1.0f));
							line.AddLog(log);
						}
					}
					catch (Exception e)
					{
						// A log that throws is reported in a message box, and the loop goes on
						// with the next log.
						MessageBox.Show(string.Format("Nr={0}, Machine={1}, Date={2}", log.Nr, log.MachineName, log.Date.ToString()), e.Message, MessageBoxButtons.OK);
					}
				}
			}
		}

		private void DrawPointLogs(Graphics gr)
		{
			
			LogLine line;
			float y;

			// Point logs are placed on rows the same way as period logs, but only under
			// FilterType.None.
			foreach (PointLog log in fListPointLogs)
			{
				if (FilterType == FilterType.None)
				{
					line = listLogLines.GetLine(log.Machine, log.Date);
					y = (line.Index * deltaY) + (layoutY1);

					log.Draw(gr, y, layoutX1, widthRatio, heightRatio, secondsPxRatio);
					line.AddLog(log);
				}
			}
		}

		private void DrawTimeSections(Graphics g)
		{
			float y = layoutY1;
			float x;
			int heures;
			int test;
			// Widths of the partial half-hours at each end of the day. For a begin time of 06:15,
			// both are 15 minutes of width, i.e. deltaX / 2.
			float lostSec1 = (deltaX / 30 * (minutesBegin % 30));
			float lostSec2 = deltaX / 30 * ((60 - minutesBegin) % 30);
			int lastSection = 48;
			// When the begin time is not on a half hour, one section fewer is drawn: 48 ticks
			// instead of 49.
			if (minutesBegin > 0 && minutesBegin != 30)
			{
				lastSection = lastSection - 1;
			}


			for (int j = 0; j <= linesToDraw - 1; j++)
			{
				x = layoutX1 + lostSec2;
				for (int i = (hourBegin * 2); i <= lastSection + (hourBegin * 2); i++)
				{
					test = i;
					// Shifts the parity so that labels fall on full hours. For 06:15 (hourBegin
					// 7), the first tick at 06:30 has no label and the second, at 07:00, reads 7.
					if (minutesBegin > 0 && minutesBegin <= 30)
					{
						test = test + 1;
					}

					if (test % 2 == 0)
					{
						heures = ((i / 2) % 24);
						TimeSection.DrawTimeSection(g, x, y, widthRatio, heightRatio, heures.ToString());
					}
					else
					{
						TimeSection.DrawTimeSection(g, x, y, widthRatio, heightRatio, "");
					}
					x = x + deltaX;
				}

				// The day line runs from layoutX1 to the last tick plus lostSec1. Subtracting
				// deltaX is needed because the loop moved x one step past the last tick.
				DayLine.DrawDayLine(g, layoutX1, x - deltaX + lostSec1, y, widthRatio);

				y = y + deltaY;
			}
		}

		/// <summary>
		/// Recomputes every layout field from the control size, the row count and the resolution
		/// mode; all drawing and selection mapping depend on its results.
		/// </summary>
		private void SetRatio(bool temResolutionForFewMachines)
		{
			float dataWidth;
			int dataSeconds;

			dataWidth = 0;
			dataSeconds = 0;

			// The axis spans 90000 seconds, which is 25 hours.
			dataSeconds = 90000;

			linesToDraw = Globals.STDRLINES;
			if (listLogLines.Count > 0)
			{
				linesToDraw = listLogLines.Count;
			}

			// Unscaled row height; it is doubled in the few-machines resolution.
			deltaY = 37.142857f;

      if (temResolutionForFewMachines)
      {
        // +++ greater interline +++
        deltaY *= 2.0f;
      }

			// Zoom fits every row plus both margins into the designer height. Otherwise the parent
			// size is scaled against the standard height and width.
			if (zoomOn)
			{
				heightRatio = designer.Height / ((linesToDraw * deltaY) + (Globals.TOPMARGIN) + Globals.BOTTOMMARGIN);
				widthRatio = designer.Width / (float)Globals.STDRWIDTH;
			}
			else
			{
				heightRatio = designer.Parent.Height / (float)Globals.STDRHEIGHT;
				widthRatio = designer.Parent.Width / (float)Globals.STDRWIDTH;
			}

			deltaY = deltaY * heightRatio;

			layoutX1 = Globals.LEFTMARGIN * widthRatio;
			// The few-machines resolution uses a right margin of 2 units instead of
			// Globals.RIGHTMARGIN.
			int pr = temResolutionForFewMachines ? 2 : Globals.RIGHTMARGIN;
			layoutX2 = designer.Width - (pr * widthRatio);
			layoutY1 = Globals.TOPMARGIN * heightRatio;
			layoutY2 = layoutY1 + (linesToDraw * deltaY);

			dataWidth = layoutX2 - layoutX1;
			secondsPxRatio = dataWidth / dataSeconds;

			// One half hour is 1800 seconds, so a data width of 900 px gives secondsPxRatio 0.01
			// and deltaX 18 px.
			deltaX = 1800 * secondsPxRatio;
		}
	}
}
