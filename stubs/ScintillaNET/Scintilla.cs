// Stand-in for ScintillaNET 3.x (the Scintilla editor control; not served, and its native editor is Windows-only):
// the members DncnetEdit calls, on a WinForms RichTextBox. Positions are character indexes of Text (a CR LF counts
// two, as in Mono's RichTextBox); styles colour ranges of the text. Undo and redo are Scintilla's own (Mono's RichTextBox
// undo mixes up edits): every text change is one action, adjacent typing or backspacing joins the action before it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace ScintillaNET
{
    public enum CopyFormat { Text, Rtf, Html }

    public class UpdateUIEventArgs : EventArgs { }

    public class Scintilla : RichTextBox
    {
        const int WM_PAINT = 0x000F;
        const int SCI_TEXTHEIGHT = 2279;
        List<int> lineStarts;
        int stylingPos;
        bool styling, undoing;
        string lastText = "";
        readonly List<Edit> undoStack = new List<Edit>(), redoStack = new List<Edit>();

        class Edit { public int Pos; public string Removed, Inserted; }

        public Scintilla()
        {
            DetectUrls = false;
            WordWrap = false;
            HideSelection = false;
            Styles = new StyleCollection();
            Selections = new SelectionCollection(this);
            Lines = new LineCollection(this);
            Margins = new MarginCollection();
        }

        public event EventHandler<UpdateUIEventArgs> UpdateUI;
        public event EventHandler<EventArgs> Painted;

        public StyleCollection Styles { get; }
        public SelectionCollection Selections { get; }
        public new LineCollection Lines { get; }
        public MarginCollection Margins { get; }

        public int CurrentPosition
        {
            get => SelectionStart;
            set => Select(value, 0);
        }

        public int CurrentLine => LineFromPosition(SelectionStart);

        public int FirstVisibleLine => IsHandleCreated ? GetLineFromCharIndex(GetCharIndexFromPosition(new Point(1, 1))) : 0;

        public int LinesOnScreen => Math.Max(1, ClientSize.Height / LineHeight);

        int LineHeight => Math.Max(1, Font.Height);

        /// <summary>Scrolls the view by the given number of lines (columns are not scrolled: no wrap, no horizontal offset kept).</summary>
        public void LineScroll(int lines, int columns)
        {
            if (lines == 0) return;
            int target = Math.Max(0, Math.Min(Lines.Count - 1, FirstVisibleLine + lines));
            int selStart = SelectionStart, selLength = SelectionLength;
            styling = true;
            try
            {
                // Showing the end first makes the caret scroll bring the target line to the top.
                if (lines > 0) { Select(TextLength, 0); ScrollToCaret(); }
                Select(Lines[target].Position, 0);
                ScrollToCaret();
                // Mono's Select scrolls back to the caret: the scroll bar is put back where the target line left it.
                var vscroll = (ScrollBar)typeof(TextBoxBase).GetField("vscroll", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(this);
                int top = vscroll.Value;
                Select(selStart, selLength);
                vscroll.Value = top;
            }
            finally { styling = false; }
            OnUpdateUI();
        }

        public int LineFromPosition(int position)
        {
            var starts = LineStarts;
            int i = starts.BinarySearch(Math.Max(0, position));
            return i >= 0 ? i : ~i - 1;
        }

        internal List<int> LineStarts
        {
            get
            {
                if (lineStarts != null) return lineStarts;
                var text = Text;
                var starts = new List<int> { 0 };
                for (int i = 0; i < text.Length; i++)
                {
                    if (text[i] == '\r' && i + 1 < text.Length && text[i + 1] == '\n') i++;
                    if (text[i] == '\n' || text[i] == '\r') starts.Add(i + 1);
                }
                return lineStarts = starts;
            }
        }

        /// <summary>Starts a styling run at position (SetStyling continues from there).</summary>
        public void StartStyling(int position) { stylingPos = position; }

        /// <summary>Gives the next length characters the style's colours and moves on.</summary>
        public void SetStyling(int length, int style)
        {
            int start = Math.Max(0, Math.Min(stylingPos, TextLength));
            int len = Math.Max(0, Math.Min(length, TextLength - start));
            stylingPos = start + len;
            if (len == 0) return;
            var st = Styles[style];
            int selStart = SelectionStart, selLength = SelectionLength;
            bool modified = Modified;
            styling = true;
            try
            {
                Select(start, len);
                SelectionColor = st.ForeColor;
                if (st.BackColorSet) SelectionBackColor = st.BackColor;
                Select(selStart, selLength);
            }
            finally { styling = false; Modified = modified; }
        }

        /// <summary>Sends a Scintilla message; only SCI_TEXTHEIGHT (line height in pixels) is answered.</summary>
        public IntPtr DirectMessage(int msg, IntPtr wParam, IntPtr lParam)
        {
            if (msg == SCI_TEXTHEIGHT) return new IntPtr(LineHeight);
            throw new NotSupportedException("Scintilla message " + msg);
        }

        public void Copy(CopyFormat format)
        {
            if (format == CopyFormat.Text) { if (SelectionLength > 0) Clipboard.SetText(SelectedText); }
            else base.Copy();
        }

        public new void Undo() => UndoRedo(undoStack, redoStack);
        public new void Redo() => UndoRedo(redoStack, undoStack);

        // Takes back the last action of from (or does it again) and keeps it in to.
        void UndoRedo(List<Edit> from, List<Edit> to)
        {
            if (from.Count == 0 || ReadOnly) return;
            var edit = from[from.Count - 1];
            from.RemoveAt(from.Count - 1);
            undoing = true;
            try
            {
                Select(edit.Pos, edit.Inserted.Length);
                SelectedText = edit.Removed;
                Select(edit.Pos + edit.Removed.Length, 0);
            }
            finally { undoing = false; }
            lastText = Text;
            to.Add(new Edit { Pos = edit.Pos, Removed = edit.Inserted, Inserted = edit.Removed });
        }

        // Records the change since lastText as an action (the first and last characters that differ).
        void RecordEdit()
        {
            string text = Text, old = lastText;
            lastText = text;
            int p = 0, s = 0;
            while (p < old.Length && p < text.Length && old[p] == text[p]) p++;
            while (s < old.Length - p && s < text.Length - p && old[old.Length - 1 - s] == text[text.Length - 1 - s]) s++;
            var edit = new Edit { Pos = p, Removed = old.Substring(p, old.Length - p - s), Inserted = text.Substring(p, text.Length - p - s) };
            if (edit.Removed.Length == 0 && edit.Inserted.Length == 0) return;
            redoStack.Clear();
            var last = undoStack.Count > 0 ? undoStack[undoStack.Count - 1] : null;
            if (last != null && last.Removed.Length == 0 && edit.Removed.Length == 0 && p == last.Pos + last.Inserted.Length)
                last.Inserted += edit.Inserted;
            else if (last != null && last.Inserted.Length == 0 && edit.Inserted.Length == 0 && p + edit.Removed.Length == last.Pos)
            { last.Removed = edit.Removed + last.Removed; last.Pos = p; }
            else undoStack.Add(edit);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            lineStarts = null;
            if (!styling && !undoing) RecordEdit();
            base.OnTextChanged(e);
            if (!styling) OnUpdateUI();
        }

        protected override void OnSelectionChanged(EventArgs e)
        {
            base.OnSelectionChanged(e);
            if (!styling) OnUpdateUI();
        }

        protected override void OnVScroll(EventArgs e)
        {
            base.OnVScroll(e);
            if (!styling) OnUpdateUI();
        }

        protected virtual void OnUpdateUI() => UpdateUI?.Invoke(this, new UpdateUIEventArgs());

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg == WM_PAINT) Painted?.Invoke(this, EventArgs.Empty);
        }
    }

    public class Style
    {
        Color backColor = Color.White;
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get => backColor; set { backColor = value; BackColorSet = true; } }
        internal bool BackColorSet { get; private set; }
        public string Font { get; set; } = "Courier New";
        public int Size { get; set; } = 9;
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
    }

    public class StyleCollection
    {
        readonly Style[] styles = new Style[256];
        public int Count => styles.Length;
        public Style this[int index] => styles[index] ?? (styles[index] = new Style());
    }

    public class Selection
    {
        readonly Scintilla owner;
        internal Selection(Scintilla owner) { this.owner = owner; }
        public int Start
        {
            get => owner.SelectionStart;
            set { int end = Math.Max(value, End); owner.Select(value, end - value); }
        }
        public int End
        {
            get => owner.SelectionStart + owner.SelectionLength;
            set { int start = Math.Min(Start, value); owner.Select(start, value - start); }
        }
    }

    /// <summary>One main selection: like Scintilla, an index out of range is clamped to it.</summary>
    public class SelectionCollection
    {
        readonly Selection main;
        internal SelectionCollection(Scintilla owner) { main = new Selection(owner); }
        public int Count => 1;
        public Selection this[int index] => main;
    }

    public class Line
    {
        readonly Scintilla owner;
        internal Line(Scintilla owner, int index) { this.owner = owner; Index = index; }
        public int Index { get; }
        public int Position => owner.LineStarts[Index];
        /// <summary>Position after the line's end of line.</summary>
        public int EndPosition => Index + 1 < owner.LineStarts.Count ? owner.LineStarts[Index + 1] : owner.TextLength;
        /// <summary>The line's text with its end of line.</summary>
        public string Text => owner.Text.Substring(Position, EndPosition - Position);
    }

    public class LineCollection
    {
        readonly Scintilla owner;
        internal LineCollection(Scintilla owner) { this.owner = owner; }
        public int Count => owner.LineStarts.Count;
        public Line this[int index]
        {
            get
            {
                if (index < 0 || index >= Count) throw new ArgumentOutOfRangeException(nameof(index));
                return new Line(owner, index);
            }
        }
    }

    public class Margin
    {
        public int Width { get; set; }
    }

    public class MarginCollection
    {
        readonly Margin[] margins = { new Margin(), new Margin(), new Margin(), new Margin(), new Margin() };
        public int Count => margins.Length;
        public Margin this[int index] => margins[index];
    }
}
