// Stand-in for Microsoft.Office.Interop.Word (Word automation through COM; neither COM nor Word exists under Mono).
// Plain classes that `new` and CreateObject("Word.Application") make. A document opened from a file is an Office
// Open XML file (.docx) read with DocumentFormat.OpenXml (a binary .doc or .dot can't be read by it, and it says
// so); SaveAs writes HTML for wdFormatHTML, else .docx. A new document is held here as paragraphs and tables with
// their colours, shading and borders; Visible = true writes it as .docx and hands it to the desktop's viewer.
// Line counts (ComputeStatistics) are estimated from the text length, the font size and the column width.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Word
{
    public interface _Application
    {
        void Quit(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument);
    }

    [ProgId("Word.Application")]
    public class Application : _Application
    {
        private bool visible;

        public Application()
        {
            Documents = new Documents(this);
        }

        public Documents Documents { get; private set; }
        /// <summary>
        /// ScreenUpdating and DisplayAlerts are only stored here and nothing in this stub reads
        /// them, while Word uses them to pause redrawing and hold back prompts.
        /// </summary>
        public bool ScreenUpdating { get; set; }
        public WdAlertLevel DisplayAlerts { get; set; }

        /// <summary>Showing the program shows its documents, each as a file in the desktop's viewer.</summary>
        public bool Visible
        {
            get { return visible; }
            set
            {
                visible = value;
                if (value)
                    foreach (Document document in Documents)
                        document.Show();
            }
        }

        /// <summary>The documents are already handed to the viewer when shown; there is no window to bring forward.</summary>
        public void Activate()
        {
        }

        /// <summary>
        /// SaveChanges, OriginalFormat and RouteDocument are ignored and nothing is saved: the list
        /// of documents is only emptied, unlike Word's Quit, which saves or discards by SaveChanges
        /// and ends the program.
        /// </summary>
        public void Quit(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument)
        {
            Documents.Clear();
        }
    }

    public class Documents : IEnumerable
    {
        private readonly Application application;
        private readonly List<Document> documents = new List<Document>();

        internal Documents(Application application)
        {
            this.application = application;
        }

        /// <summary>A new document; a template given is an Office Open XML file whose content comes first.</summary>
        public Document Add(object Template = null)
        {
            var document = new Document(application, null, Template as string);
            if (document.Template != null)
                WordFile.CheckReadable(document.Template);
            documents.Add(document);
            return document;
        }

        /// <summary>
        /// Only FileName is used; ReadOnly, Visible, the passwords and every other argument are
        /// ignored, where Word applies them when it opens the file.
        /// </summary>
        public Document Open(ref object FileName, ref object ConfirmConversions, ref object ReadOnly, ref object AddToRecentFiles,
            ref object PasswordDocument, ref object PasswordTemplate, ref object Revert, ref object WritePasswordDocument,
            ref object WritePasswordTemplate, ref object Format, ref object Encoding, ref object Visible, ref object OpenAndRepair,
            ref object DocumentDirection, ref object NoEncodingDialog, ref object XMLTransform)
        {
            var document = new Document(application, Path.GetFullPath((string)FileName), null);
            WordFile.CheckReadable(document.FilePath);
            documents.Add(document);
            return document;
        }

        internal void Clear()
        {
            documents.Clear();
        }

        internal void Remove(Document document)
        {
            documents.Remove(document);
        }

        public IEnumerator GetEnumerator()
        {
            return documents.GetEnumerator();
        }
    }

    public class Document
    {
        internal readonly List<Paragraph> Paragraphs = new List<Paragraph>();

        internal Document(Application application, string filePath, string template)
        {
            Application = application;
            FilePath = filePath;
            Template = template;
            Font = new Font();
            PageSetup = new PageSetup();
            Sections = new Sections();
            Tables = new Tables(this);
            Paragraphs.Add(new Paragraph(this, null));
        }

        internal string FilePath { get; private set; }
        internal string Template { get; private set; }
        internal Font Font { get; private set; }

        public Application Application { get; private set; }
        public PageSetup PageSetup { get; private set; }
        public Sections Sections { get; private set; }
        public Tables Tables { get; private set; }

        /// <summary>Closing drops the document unsaved; nothing is written for it when the program is shown.</summary>
        public void Close(object SaveChanges = null)
        {
            Application.Documents.Remove(this);
        }

        /// <summary>The whole document: its font is the document's font.</summary>
        public Range Range(object Start = null, object End = null)
        {
            // Start and End are ignored: the range is always the whole document, while Word gives
            // the characters from Start to End.
            return new Range(this, null);
        }

        public void SaveAs(ref object FileName, ref object FileFormat, ref object LockComments, ref object Password,
            ref object AddToRecentFiles, ref object WritePassword, ref object ReadOnlyRecommended, ref object EmbedTrueTypeFonts,
            ref object SaveNativePictureFormat, ref object SaveFormsData, ref object SaveAsAOCELetter, ref object Encoding,
            ref object InsertLineBreaks, ref object AllowSubstitutions, ref object LineEnding, ref object AddBiDiMarks)
        {
            // A document opened from a file is written back as that file's unchanged bytes, so
            // text set through its ranges is not saved, unlike Word; every argument but FileName
            // and FileFormat is ignored.
            byte[] docx = FilePath != null ? File.ReadAllBytes(FilePath) : WordFile.Write(this);
            if (FileFormat is WdSaveFormat format && format == WdSaveFormat.wdFormatHTML)
                File.WriteAllText((string)FileName, WordFile.ToHtml(docx, Path.GetFileNameWithoutExtension(FilePath ?? "Document")), System.Text.Encoding.UTF8);
            else
                File.WriteAllBytes((string)FileName, docx);
        }

        /// <summary>A document opened from a file shows that file; a new one is written to the temp folder first.</summary>
        internal void Show()
        {
            string file = FilePath;
            if (file == null)
            {
                file = Path.Combine(Path.GetTempPath(), "Document_" + Guid.NewGuid().ToString("N") + ".docx");
                File.WriteAllBytes(file, WordFile.Write(this));
            }
            StandIn.Shell.Show(file);
        }

        /// <summary>Text width in points, between the left and right margins (A4 paper).</summary>
        internal float TextWidth
        {
            get
            {
                float width = PageSetup.Orientation == WdOrientation.wdOrientLandscape ? PageSetup.PaperHeight : PageSetup.PaperWidth;
                return width - PageSetup.LeftMargin - PageSetup.RightMargin;
            }
        }
    }

    public class PageSetup
    {
        /// <summary>
        /// Fixed A4 sizes in points here; in Word the paper size is a settable property of
        /// PageSetup.
        /// </summary>
        internal const float PaperWidth = 595.3f, PaperHeight = 841.9f;

        public WdOrientation Orientation { get; set; }
        public float TopMargin { get; set; } = 72;
        public float BottomMargin { get; set; } = 72;
        public float LeftMargin { get; set; } = 72;
        public float RightMargin { get; set; } = 72;
    }

    public class Sections
    {
        private readonly Section section = new Section();

        /// <summary>A new document has one section.</summary>
        public Section this[int Index]
        {
            get
            {
                // Only index 1 exists in this stub, where a Word document can hold several
                // sections.
                if (Index != 1)
                    throw new ArgumentOutOfRangeException(nameof(Index));
                return section;
            }
        }
    }

    public class Section
    {
        internal readonly HeadersFooters FootersOf = new HeadersFooters();

        public HeadersFooters Footers { get { return FootersOf; } }
    }

    public class HeadersFooters
    {
        internal readonly HeaderFooter Primary = new HeaderFooter();

        public HeaderFooter this[WdHeaderFooterIndex Index]
        {
            // The index is ignored: every index gives the same footer here, while Word keeps
            // separate primary, first-page and even-page footers.
            get { return Primary; }
        }
    }

    public class HeaderFooter
    {
        public HeaderFooter()
        {
            PageNumbers = new PageNumbers();
        }

        public PageNumbers PageNumbers { get; private set; }
    }

    public class PageNumbers
    {
        internal bool Shown;

        /// <summary>
        /// Both arguments are ignored and only a flag is set here; Word adds a page number field
        /// placed by PageNumberAlignment.
        /// </summary>
        public void Add(object PageNumberAlignment = null, object FirstPage = null)
        {
            Shown = true;
        }
    }

    public class Tables
    {
        private readonly Document document;
        internal readonly List<Table> List = new List<Table>();

        internal Tables(Document document)
        {
            this.document = document;
        }

        /// <summary>A table of empty cells; the tables come before the document's own paragraphs.</summary>
        public Table Add(Range Range, int NumRows, int NumColumns)
        {
            var table = new Table(document, NumRows, NumColumns);
            List.Add(table);
            return table;
        }

        public Table this[int Index]
        {
            get { return List[Index - 1]; }
        }
    }

    public class Table
    {
        internal readonly List<Row> RowList = new List<Row>();

        internal Table(Document document, int rows, int columns)
        {
            Columns = columns;
            for (int i = 0; i < rows; i++)
                RowList.Add(new Row(document, columns));
            Rows = new Rows(RowList);
            Borders = new Borders();
        }

        internal int Columns { get; private set; }
        public Rows Rows { get; private set; }
        public Borders Borders { get; private set; }
    }

    public class Rows
    {
        private readonly List<Row> rows;

        internal Rows(List<Row> rows)
        {
            this.rows = rows;
        }

        public Row this[int Index]
        {
            get { return rows[Index - 1]; }
        }
    }

    public class Row
    {
        internal readonly List<Cell> CellList = new List<Cell>();

        internal Row(Document document, int columns)
        {
            for (int i = 0; i < columns; i++)
                CellList.Add(new Cell(document, this));
            Cells = new Cells(this);
        }

        public Cells Cells { get; private set; }
    }

    public class Cells
    {
        private readonly Row row;

        internal Cells(Row row)
        {
            this.row = row;
        }

        public Cell this[int Index]
        {
            get { return row.CellList[Index - 1]; }
        }

        /// <summary>The row's cells become one cell spanning them, holding their paragraphs in order.</summary>
        public void Merge()
        {
            Cell first = row.CellList[0];
            foreach (Paragraph moved in row.CellList.Skip(1).SelectMany(c => c.Paragraphs).Where(p => p.Text.Length > 0).ToList())
            {
                moved.Cell = first;
                first.Paragraphs.Add(moved);
            }
            first.Span = row.CellList.Sum(c => c.Span);
            row.CellList.RemoveRange(1, row.CellList.Count - 1);
        }
    }

    public class Cell
    {
        internal readonly List<Paragraph> Paragraphs = new List<Paragraph>();
        internal readonly Row Row;
        internal int Span = 1;
        private readonly Document document;

        internal Cell(Document document, Row row)
        {
            this.document = document;
            Row = row;
            Paragraphs.Add(new Paragraph(document, this));
        }

        public Range Range
        {
            get { return new Range(document, this); }
        }

        /// <summary>Width in points: the row shares the text width by the columns each cell spans.</summary>
        internal float Width
        {
            get { return document.TextWidth * Span / Row.CellList.Sum(c => c.Span); }
        }
    }

    public class Range
    {
        private readonly Document document;
        private readonly Cell cell;
        private readonly Paragraph single;

        /// <summary>All the paragraphs of a cell, or of the document when cell is null, or one paragraph of them.</summary>
        internal Range(Document document, Cell cell, Paragraph single = null)
        {
            this.document = document;
            this.cell = cell;
            this.single = single;
        }

        private List<Paragraph> Container
        {
            get { return cell != null ? cell.Paragraphs : document.Paragraphs; }
        }

        private List<Paragraph> Own
        {
            get { return single != null ? new List<Paragraph> { single } : Container; }
        }

        public Paragraphs Paragraphs
        {
            get { return new Paragraphs(this, Own); }
        }

        /// <summary>The whole document's font is the document's font; else the font of the range's paragraphs.</summary>
        public Font Font
        {
            get { return cell == null && single == null ? document.Font : new Font(Own.Select(p => p.Font)); }
        }

        public Shading Shading
        {
            get { return new Shading(Own.Select(p => p.Shading)); }
        }

        public ParagraphFormat ParagraphFormat
        {
            get { return new ParagraphFormat(new Borders(Own.Select(p => p.Borders))); }
        }

        /// <summary>The paragraphs' texts, each ended by its paragraph mark (\r), as Word gives them.</summary>
        public string Text
        {
            get { return string.Concat(Own.Select(p => p.Text + "\r")); }
            set { Replace(value); }
        }

        /// <summary>The clipboard's text takes the place of the range, one paragraph a line.</summary>
        public void Paste()
        {
            // Only the clipboard's plain text is taken, while Word's Paste also brings formatting
            // and pictures.
            Replace(System.Windows.Forms.Clipboard.GetText());
        }

        /// <summary>Lines (wdStatisticLines): each paragraph wraps at the width of its cell, or of the page.</summary>
        public int ComputeStatistics(WdStatistic Statistic)
        {
            // Statistic is ignored and every call counts lines, where Word returns the count the
            // argument names. Example: portrait A4 with 72-point margins gives 451.3 points; at
            // size 10, perLine is (int)(451.3 / 6) = 75, so a 160-character paragraph counts (160
            // + 74) / 75 = 3 lines.
            float width = cell != null ? cell.Width : document.TextWidth;
            int lines = 0;
            foreach (Paragraph paragraph in Own)
            {
                float size = paragraph.Font.Size > 0 ? paragraph.Font.Size : document.Font.Size > 0 ? document.Font.Size : 10;
                int perLine = Math.Max(1, (int)(width / (size * 0.6f)));
                lines += Math.Max(1, (paragraph.Text.Length + perLine - 1) / perLine);
            }
            return lines;
        }

        private void Replace(string text)
        {
            List<Paragraph> paragraphs = Container;
            int at = single != null ? paragraphs.IndexOf(single) : 0;
            foreach (Paragraph old in Own.ToList())
                paragraphs.Remove(old);
            string[] lines = text.Replace("\r\n", "\r").Replace('\n', '\r').TrimEnd('\r').Split('\r');
            paragraphs.InsertRange(at, lines.Select(line => new Paragraph(document, cell) { Text = line }));
        }

        /// <summary>A new empty paragraph after the range's last paragraph.</summary>
        internal Paragraph AddParagraph()
        {
            List<Paragraph> paragraphs = Container;
            List<Paragraph> own = Own;
            var added = new Paragraph(document, cell);
            paragraphs.Insert(own.Count > 0 ? paragraphs.IndexOf(own[own.Count - 1]) + 1 : paragraphs.Count, added);
            return added;
        }
    }

    public class Paragraphs : IEnumerable
    {
        private readonly Range range;
        private readonly List<Paragraph> paragraphs;

        internal Paragraphs(Range range, List<Paragraph> paragraphs)
        {
            this.range = range;
            this.paragraphs = paragraphs;
        }

        public Paragraph this[int Index]
        {
            get { return paragraphs[Index - 1]; }
        }

        public Paragraph Add(object Range = null)
        {
            return range.AddParagraph();
        }

        public IEnumerator GetEnumerator()
        {
            return paragraphs.ToList().GetEnumerator();
        }
    }

    public class Paragraph
    {
        internal string Text = "";
        internal readonly Font Font = new Font();
        internal readonly Shading Shading = new Shading();
        internal readonly Borders Borders = new Borders();
        internal Cell Cell;
        private readonly Document document;

        internal Paragraph(Document document, Cell cell)
        {
            this.document = document;
            Cell = cell;
        }

        public Range Range
        {
            get { return new Range(document, Cell, this); }
        }
    }

    /// <summary>A font, shading or border set on a range of several paragraphs is set on each of them.</summary>
    public abstract class StyleParts<T> where T : StyleParts<T>
    {
        internal readonly T[] Parts;

        internal StyleParts(IEnumerable<T> parts)
        {
            Parts = parts?.ToArray() ?? new T[0];
        }

        internal void Apply(Action<T> set)
        {
            set((T)this);
            foreach (T part in Parts)
                part.Apply(set);
        }
    }

    public class Font : StyleParts<Font>
    {
        private string name;
        private float size;
        private int color = (int)WdColor.wdColorAutomatic;

        internal Font(IEnumerable<Font> parts = null) : base(parts)
        {
        }

        public string Name { get { return name; } set { Apply(f => f.name = value); } }
        public float Size { get { return size; } set { Apply(f => f.size = value); } }
        public int Color { get { return color; } set { Apply(f => f.color = value); } }
    }

    public class Shading : StyleParts<Shading>
    {
        private int color = (int)WdColor.wdColorAutomatic;

        internal Shading(IEnumerable<Shading> parts = null) : base(parts)
        {
        }

        public int BackgroundPatternColor { get { return color; } set { Apply(s => s.color = value); } }
    }

    public class ParagraphFormat
    {
        internal ParagraphFormat(Borders borders)
        {
            Borders = borders;
        }

        public Borders Borders { get; private set; }
    }

    public class Borders : StyleParts<Borders>
    {
        internal readonly Dictionary<WdBorderType, Border> Sides = new Dictionary<WdBorderType, Border>();
        private int top, left, bottom, right;
        private bool shadow;

        internal Borders(IEnumerable<Borders> parts = null) : base(parts)
        {
        }

        public Border this[WdBorderType Index]
        {
            get
            {
                if (Parts.Length > 0)
                    return new Border(Parts.Select(p => p[Index]));
                if (!Sides.TryGetValue(Index, out Border border))
                    Sides[Index] = border = new Border();
                return border;
            }
        }

        /// <summary>Space between the text and the border, in points.</summary>
        public int DistanceFromTop { get { return top; } set { Apply(b => b.top = value); } }
        public int DistanceFromLeft { get { return left; } set { Apply(b => b.left = value); } }
        public int DistanceFromBottom { get { return bottom; } set { Apply(b => b.bottom = value); } }
        public int DistanceFromRight { get { return right; } set { Apply(b => b.right = value); } }
        public bool Shadow { get { return shadow; } set { Apply(b => b.shadow = value); } }
    }

    public class Border : StyleParts<Border>
    {
        private WdLineStyle lineStyle;
        private WdLineWidth lineWidth = WdLineWidth.wdLineWidth050pt;
        private int color = (int)WdColor.wdColorAutomatic;

        internal Border(IEnumerable<Border> parts = null) : base(parts)
        {
        }

        public WdLineStyle LineStyle { get { return lineStyle; } set { Apply(b => b.lineStyle = value); } }
        public WdLineWidth LineWidth { get { return lineWidth; } set { Apply(b => b.lineWidth = value); } }
        public int Color { get { return color; } set { Apply(b => b.color = value); } }
    }

    public enum WdAlertLevel
    {
        wdAlertsNone = 0,
        wdAlertsAll = -1
    }

    public enum WdBorderType
    {
        wdBorderTop = -1,
        wdBorderLeft = -2,
        wdBorderBottom = -3,
        wdBorderRight = -4,
        wdBorderHorizontal = -5,
        wdBorderVertical = -6
    }

    public enum WdLineStyle
    {
        wdLineStyleNone = 0,
        wdLineStyleSingle = 1
    }

    /// <summary>Widths in eighths of a point.</summary>
    public enum WdLineWidth
    {
        wdLineWidth025pt = 2,
        wdLineWidth050pt = 4
    }

    public enum WdOrientation
    {
        wdOrientPortrait = 0,
        wdOrientLandscape = 1
    }

    public enum WdHeaderFooterIndex
    {
        wdHeaderFooterPrimary = 1
    }

    public enum WdStatistic
    {
        wdStatisticLines = 1
    }

    public enum WdSaveFormat
    {
        wdFormatHTML = 8
    }

    public enum WdSaveOptions
    {
        wdDoNotSaveChanges = 0
    }

    public enum WdColor
    {
        wdColorAutomatic = -16777216
    }
}
