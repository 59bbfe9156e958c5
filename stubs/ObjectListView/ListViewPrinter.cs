// Stand-in for BrightIdeasSoftware.ListViewPrinter (ObjectListView library, not served here):
// a PrintDocument that prints a ListView as a table with a page header, column titles, group headers
// and a footer; columns are scaled to the page width.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    /// <summary>How one kind of block (header, cell, ...) is printed.</summary>
    public class BlockFormat
    {
        public Font Font { get; set; }
        public Brush TextBrush { get; set; } = Brushes.Black;
        public bool CanWrap { get; set; }

        internal Font FontOr(Font fallback) { return this.Font ?? fallback; }
    }

    public class ListViewPrinter : PrintDocument
    {
        private List<ListViewItem> rows;
        private int nextRow;
        private int pageNumber;
        private ListViewGroup lastGroup;

        public ListView ListView { get; set; }
        public string Header { get; set; }
        /// <summary>Footer text: {0} is the page number, {1} the print time; tabs split left, centre and right parts.</summary>
        public string Footer { get; set; }
        public BlockFormat HeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat FooterFormat { get; set; } = new BlockFormat();
        public BlockFormat ListHeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat GroupHeaderFormat { get; set; } = new BlockFormat();
        public BlockFormat CellFormat { get; set; } = new BlockFormat();
        public bool IsListHeaderOnEachPage { get; set; } = true;
        public bool IsPrintSelectionOnly { get; set; }
        public bool AlwaysCenterListHeader { get; set; }
        public int FirstPage { get; set; } = 1;
        public int LastPage { get; set; } = 9999;

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            this.rows = this.ListView == null ? new List<ListViewItem>()
                : (this.IsPrintSelectionOnly ? this.ListView.SelectedItems.Cast<ListViewItem>() : this.ListView.Items.Cast<ListViewItem>()).ToList();
            this.nextRow = 0;
            this.pageNumber = 0;
            this.lastGroup = null;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            // Pages before FirstPage are laid out (to know where they end) but not drawn.
            do
            {
                this.pageNumber++;
                this.PrintOnePage(e.Graphics, e.MarginBounds, this.pageNumber >= this.FirstPage);
            } while (this.pageNumber < this.FirstPage && this.nextRow < this.rows.Count);
            e.HasMorePages = this.nextRow < this.rows.Count && this.pageNumber < this.LastPage;
        }

        private void PrintOnePage(Graphics g, Rectangle bounds, bool draw)
        {
            Font baseFont = this.ListView == null ? SystemFonts.DefaultFont : this.ListView.Font;
            float y = bounds.Top;
            float bottom = bounds.Bottom;

            if (!string.IsNullOrEmpty(this.Footer))
            {
                Font footerFont = this.FooterFormat.FontOr(baseFont);
                bottom -= footerFont.GetHeight(g) + 4;
                if (draw)
                    this.DrawTabbed(g, string.Format(this.Footer, this.pageNumber, DateTime.Now), footerFont, this.FooterFormat.TextBrush,
                        new RectangleF(bounds.Left, bottom + 4, bounds.Width, footerFont.GetHeight(g)));
            }
            if (!string.IsNullOrEmpty(this.Header))
            {
                Font headerFont = this.HeaderFormat.FontOr(baseFont);
                if (draw)
                    this.DrawTabbed(g, this.Header, headerFont, this.HeaderFormat.TextBrush, new RectangleF(bounds.Left, y, bounds.Width, headerFont.GetHeight(g)));
                y += headerFont.GetHeight(g) + 6;
            }
            if (this.ListView == null)
                return;

            List<ColumnHeader> columns = this.ListView.Columns.Cast<ColumnHeader>().OrderBy(c => c.DisplayIndex).ToList();
            float scale = Math.Min(1f, bounds.Width / (float)Math.Max(1, columns.Sum(c => c.Width)));
            if (this.pageNumber == 1 || this.IsListHeaderOnEachPage)
            {
                Font titleFont = this.ListHeaderFormat.FontOr(baseFont);
                float h = this.RowHeight(g, columns.Select(c => c.Text).ToList(), columns, scale, titleFont, this.ListHeaderFormat.CanWrap);
                if (draw)
                    this.DrawRow(g, columns.Select(c => c.Text).ToList(), columns, scale, bounds.Left, y, h, titleFont, this.ListHeaderFormat, true);
                y += h;
            }

            Font cellFont = this.CellFormat.FontOr(baseFont);
            while (this.nextRow < this.rows.Count)
            {
                ListViewItem item = this.rows[this.nextRow];
                float needed = 0;
                Font groupFont = this.GroupHeaderFormat.FontOr(baseFont);
                bool newGroup = this.ListView.ShowGroups && item.Group != null && item.Group != this.lastGroup;
                if (newGroup) needed += groupFont.GetHeight(g) + 4;
                List<string> texts = columns.Select(c => c.Index < item.SubItems.Count ? item.SubItems[c.Index].Text : string.Empty).ToList();
                float h = this.RowHeight(g, texts, columns, scale, cellFont, this.CellFormat.CanWrap);
                if (y + needed + h > bottom && y > bounds.Top + 1 && this.nextRow > 0 && needed + h < bottom - bounds.Top)
                    break;
                if (newGroup)
                {
                    if (draw) g.DrawString(item.Group.Header, groupFont, this.GroupHeaderFormat.TextBrush, bounds.Left, y + 2);
                    y += groupFont.GetHeight(g) + 4;
                    this.lastGroup = item.Group;
                }
                if (draw) this.DrawRow(g, texts, columns, scale, bounds.Left, y, h, cellFont, this.CellFormat, false);
                y += h;
                this.nextRow++;
            }
        }

        private float RowHeight(Graphics g, List<string> texts, List<ColumnHeader> columns, float scale, Font font, bool wrap)
        {
            float h = font.GetHeight(g);
            if (wrap)
                for (int i = 0; i < columns.Count; i++)
                    h = Math.Max(h, g.MeasureString(texts[i] ?? string.Empty, font, (int)Math.Max(1, columns[i].Width * scale - 4)).Height);
            return h + 4;
        }

        // Text is drawn unclipped (trimmed to its cell still): Mono's printing surface loses the text clipped to a layout rectangle.
        private void DrawRow(Graphics g, List<string> texts, List<ColumnHeader> columns, float scale, float x, float y, float h, Font font, BlockFormat format, bool isTitle)
        {
            using (StringFormat sf = new StringFormat(StringFormatFlags.NoClip))
            {
                if (!format.CanWrap) sf.FormatFlags |= StringFormatFlags.NoWrap;
                sf.Trimming = StringTrimming.EllipsisCharacter;
                for (int i = 0; i < columns.Count; i++)
                {
                    float w = columns[i].Width * scale;
                    RectangleF cell = new RectangleF(x, y, w, h);
                    sf.Alignment = isTitle && this.AlwaysCenterListHeader ? StringAlignment.Center
                        : columns[i].TextAlign == HorizontalAlignment.Right ? StringAlignment.Far
                        : columns[i].TextAlign == HorizontalAlignment.Center ? StringAlignment.Center : StringAlignment.Near;
                    // This stub always frames every cell, including the column titles, in a thin
                    // gray line, whatever its BlockFormat holds. In the library, cell borders come
                    // from the BlockFormat's own border settings.
                    g.DrawRectangle(Pens.Gray, cell.X, cell.Y, cell.Width, cell.Height);
                    g.DrawString(texts[i] ?? string.Empty, font, format.TextBrush, RectangleF.Inflate(cell, -2, -2), sf);
                    x += w;
                }
            }
        }

        private void DrawTabbed(Graphics g, string text, Font font, Brush brush, RectangleF r)
        {
            string[] parts = text.Split('\t');
            StringAlignment[] aligns = { StringAlignment.Near, StringAlignment.Center, StringAlignment.Far };
            using (StringFormat sf = new StringFormat(StringFormatFlags.NoClip))
                for (int i = 0; i < parts.Length && i < 3; i++)
                {
                    sf.Alignment = parts.Length == 1 ? StringAlignment.Center : aligns[i];
                    g.DrawString(parts[i], font, brush, r, sf);
                }
        }
    }
}
