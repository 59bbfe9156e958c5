// Stand-in for the ObjectListView library's filters and renderers (BrightIdeasSoftware, not served here):
// text filters over the shown cell texts and a renderer that highlights the matched text.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public interface IModelFilter
    {
        bool Filter(object modelObject);
    }

    /// <summary>Keeps the models for which a predicate holds.</summary>
    public class ModelFilter : IModelFilter
    {
        public ModelFilter(Predicate<object> predicate) { this.Predicate = predicate; }
        public Predicate<object> Predicate { get; set; }
        public virtual bool Filter(object modelObject) { return this.Predicate == null || this.Predicate(modelObject); }
    }

    /// <summary>Keeps the models one of whose shown cells contains / starts with / matches a text.</summary>
    public class TextMatchFilter : IModelFilter
    {
        private enum MatchKind { Contains, Prefix, Regex }

        private readonly MatchKind kind;
        private readonly string text;
        private readonly System.Text.RegularExpressions.Regex regex;

        private TextMatchFilter(ObjectListView olv, string text, MatchKind kind)
        {
            this.ListView = olv;
            this.text = text ?? string.Empty;
            this.kind = kind;
            if (kind == MatchKind.Regex)
            {
                try { this.regex = new System.Text.RegularExpressions.Regex(this.text, RegexOptions.IgnoreCase); }
                catch (ArgumentException) { this.regex = new System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(this.text), RegexOptions.IgnoreCase); }
            }
        }

        public ObjectListView ListView { get; private set; }

        /// <summary>
        /// Takes a single text; the library's Contains, Prefix and Regex factories take params
        /// string[] so that they can match any of several texts.
        /// </summary>
        public static TextMatchFilter Contains(ObjectListView olv, string text) { return new TextMatchFilter(olv, text, MatchKind.Contains); }
        public static TextMatchFilter Prefix(ObjectListView olv, string text) { return new TextMatchFilter(olv, text, MatchKind.Prefix); }
        public static TextMatchFilter Regex(ObjectListView olv, string text) { return new TextMatchFilter(olv, text, MatchKind.Regex); }

        public bool Filter(object modelObject)
        {
            if (this.text.Length == 0 || this.ListView == null)
                return true;
            foreach (OLVColumn column in this.ListView.Columns.OfType<OLVColumn>())
                if (column.Searchable && this.FindAllMatchedRanges(column.GetStringValue(modelObject)).Any())
                    return true;
            return false;
        }

        /// <summary>Where the text matches inside a cell text (start, length).</summary>
        public IEnumerable<KeyValuePair<int, int>> FindAllMatchedRanges(string cellText)
        {
            if (string.IsNullOrEmpty(cellText) || this.text.Length == 0)
                yield break;
            // The Prefix and Contains cases use current-culture, case-insensitive comparison. The
            // library's filter has a StringComparison property for this, which defaults to
            // invariant-culture ignore-case.
            switch (this.kind)
            {
                case MatchKind.Prefix:
                    if (cellText.StartsWith(this.text, StringComparison.CurrentCultureIgnoreCase))
                        yield return new KeyValuePair<int, int>(0, this.text.Length);
                    break;
                case MatchKind.Contains:
                    int index = cellText.IndexOf(this.text, StringComparison.CurrentCultureIgnoreCase);
                    while (index >= 0)
                    {
                        yield return new KeyValuePair<int, int>(index, this.text.Length);
                        index = cellText.IndexOf(this.text, index + this.text.Length, StringComparison.CurrentCultureIgnoreCase);
                    }
                    break;
                default:
                    foreach (Match m in this.regex.Matches(cellText))
                        if (m.Length > 0) yield return new KeyValuePair<int, int>(m.Index, m.Length);
                    break;
            }
        }
    }

    /// <summary>Draws a cell of an owner-drawn list.</summary>
    public interface IRenderer
    {
        /// <summary>
        /// This stub's renderer has only this one method. The library's IRenderer declares
        /// RenderItem, RenderSubItem, HitTest and GetEditRectangle instead.
        /// </summary>
        void Render(DrawListViewSubItemEventArgs e, OLVColumn column, object rowObject);
    }

    /// <summary>Draws the cell text with the parts its filter matches on a highlight background.</summary>
    public class HighlightTextRenderer : IRenderer
    {
        public HighlightTextRenderer(TextMatchFilter filter)
        {
            this.Filter = filter;
        }

        public TextMatchFilter Filter { get; set; }
        public Color FillColor { get; set; } = Color.FromArgb(120, Color.Yellow);

        public void Render(DrawListViewSubItemEventArgs e, OLVColumn column, object rowObject)
        {
            bool selected = e.Item.Selected;
            using (Brush back = new SolidBrush(selected ? SystemColors.Highlight : e.SubItem.BackColor))
                e.Graphics.FillRectangle(back, e.Bounds);
            string text = e.SubItem.Text ?? string.Empty;
            Font font = e.SubItem.Font ?? e.Item.Font;
            Rectangle bounds = Rectangle.Inflate(e.Bounds, -2, 0);
            TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix | TextFormatFlags.NoPadding;
            if (this.Filter != null)
                using (Brush fill = new SolidBrush(this.FillColor))
                    foreach (KeyValuePair<int, int> range in this.Filter.FindAllMatchedRanges(text))
                    {
                        int x = TextRenderer.MeasureText(e.Graphics, text.Substring(0, range.Key), font, bounds.Size, flags).Width;
                        int w = TextRenderer.MeasureText(e.Graphics, text.Substring(range.Key, range.Value), font, bounds.Size, flags).Width;
                        // Highlights are plain filled rectangles with no frame. The library's
                        // renderer draws them as framed, rounded rectangles by default.
                        e.Graphics.FillRectangle(fill, new Rectangle(bounds.X + (range.Key == 0 ? 0 : x), bounds.Y + 1, w, bounds.Height - 2));
                    }
            TextRenderer.DrawText(e.Graphics, text, font, bounds, selected ? SystemColors.HighlightText : e.SubItem.ForeColor, flags);
        }
    }
}
