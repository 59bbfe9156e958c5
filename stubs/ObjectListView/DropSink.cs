// Stand-in for the ObjectListView library's drag and drop (BrightIdeasSoftware, not served here):
// the dragged models and a drop sink that tells where over the list they would land.
using System;
using System.Collections;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    /// <summary>What an ObjectListView drags: the list and its selected models.</summary>
    public class OLVDataObject : DataObject
    {
        /// <summary>The drag in progress in this process (DoDragDrop may hand the sink a copy of the data).</summary>
        internal static OLVDataObject Current;

        public OLVDataObject(ObjectListView olv, IList modelObjects)
        {
            this.ListView = olv;
            this.ModelObjects = modelObjects;
            this.SetData(typeof(OLVDataObject), this);
            this.SetText(string.Join(Environment.NewLine, modelObjects.Cast<object>().Select(m => Convert.ToString(m))));
            Current = this;
        }

        public ObjectListView ListView { get; private set; }
        public IList ModelObjects { get; private set; }

        internal static OLVDataObject From(IDataObject data)
        {
            OLVDataObject olvData = data == null ? null : data.GetData(typeof(OLVDataObject)) as OLVDataObject;
            return olvData ?? Current;
        }
    }

    public interface IDropSink
    {
        ObjectListView ListView { get; set; }
        void Enter(DragEventArgs args);
        void Over(DragEventArgs args);
        void Drop(DragEventArgs args);
        void Leave();
    }

    /// <summary>
    /// Drops models on an item, between items (top or bottom quarter of a row, when CanDropBetween) or on
    /// the background; the list's ModelCanDrop handlers decide the effect, ModelDropped does the move.
    /// </summary>
    public class SimpleDropSink : IDropSink
    {
        private readonly ToolTip infoTip = new ToolTip();
        private string shownInfo;

        public ObjectListView ListView { get; set; }
        public bool CanDropBetween { get; set; }
        public bool CanDropOnItem { get; set; } = true;
        public bool CanDropOnBackground { get; set; } = true;

        public virtual void Enter(DragEventArgs args)
        {
            this.Over(args);
        }

        public virtual void Over(DragEventArgs args)
        {
            ModelDropEventArgs e = this.MakeArgs(args);
            args.Effect = e == null ? DragDropEffects.None : e.Effect;
            this.ShowInfo(e == null ? null : e.InfoMessage);
        }

        public virtual void Drop(DragEventArgs args)
        {
            this.ShowInfo(null);
            ModelDropEventArgs e = this.MakeArgs(args);
            if (e == null || e.Effect == DragDropEffects.None)
                return;
            this.ListView.OnModelDropped(e);
        }

        public virtual void Leave()
        {
            this.ShowInfo(null);
        }

        /// <summary>Works out the target of the mouse position and asks ModelCanDrop; null when nothing is dragged.</summary>
        protected ModelDropEventArgs MakeArgs(DragEventArgs args)
        {
            OLVDataObject data = OLVDataObject.From(args.Data);
            if (data == null || this.ListView == null)
                return null;
            Point p = this.ListView.PointToClient(new Point(args.X, args.Y));
            OLVListItem item = this.ListView.GetItemAt(p.X, p.Y) as OLVListItem;
            DropTargetLocation location = DropTargetLocation.None;
            if (item == null)
            {
                if (this.CanDropOnBackground) location = DropTargetLocation.Background;
            }
            else
            {
                Rectangle r = item.Bounds;
                int quarter = Math.Max(1, r.Height / 4);
                if (this.CanDropBetween && p.Y < r.Top + quarter)
                    location = DropTargetLocation.AboveItem;
                else if (this.CanDropBetween && p.Y >= r.Bottom - quarter)
                    location = DropTargetLocation.BelowItem;
                else if (this.CanDropOnItem)
                    location = DropTargetLocation.Item;
            }
            ModelDropEventArgs e = new ModelDropEventArgs
            {
                ListView = this.ListView, SourceListView = data.ListView, SourceModels = data.ModelObjects,
                DropTargetItem = location == DropTargetLocation.Background ? null : item,
                TargetModel = location == DropTargetLocation.Background || item == null ? null : item.RowObject,
                DropTargetLocation = location, Effect = DragDropEffects.None, MouseX = p.X, MouseY = p.Y
            };
            if (location != DropTargetLocation.None)
                this.ListView.OnModelCanDrop(e);
            return e;
        }

        private void ShowInfo(string message)
        {
            if (message == this.shownInfo || this.ListView == null)
                return;
            this.shownInfo = message;
            if (string.IsNullOrEmpty(message))
                this.infoTip.Hide(this.ListView);
            else
            {
                Point p = this.ListView.PointToClient(Cursor.Position);
                this.infoTip.Show(message, this.ListView, p.X + 16, p.Y + 16);
            }
        }
    }
}
