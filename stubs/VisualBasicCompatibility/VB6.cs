// Stand-in for Microsoft.VisualBasic.Compatibility (the VB6 upgrade helpers, not in Mono): the control arrays
// and ShowForm that DncnetEdit calls, on plain WinForms.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>VB6 helpers called through the namespace (a VB module).</summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class Support
    {
        /// <summary>Modal = 1 shows the form as a dialog owned by ownerForm; else shows it modeless.</summary>
        public static void ShowForm(Form form, int modal = 0, object ownerForm = null)
        {
            if (modal == 1) form.ShowDialog(ownerForm as IWin32Window);
            else { if (ownerForm is Form f && !form.IsMdiChild) form.Owner = f; form.Show(); }
        }
    }

    /// <summary>A VB6 control array: controls stored by index.</summary>
    public class BaseControlArray<T> : Component, ISupportInitialize where T : class
    {
        readonly SortedDictionary<short, T> items = new SortedDictionary<short, T>();
        public BaseControlArray() { }
        public BaseControlArray(IContainer container) { container?.Add(this); }
        public void SetIndex(T item, short index) { items[index] = item; }
        public short GetIndex(T item)
        {
            foreach (var kv in items) if (ReferenceEquals(kv.Value, item)) return kv.Key;
            return -1;
        }
        public T this[short index] => items.TryGetValue(index, out var v) ? v : null;
        public int Count => items.Count;
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class MenuItemArray : BaseControlArray<MenuItem>
    {
        public MenuItemArray() { }
        public MenuItemArray(IContainer container) : base(container) { }
    }

    public class LabelArray : BaseControlArray<Label>
    {
        public LabelArray() { }
        public LabelArray(IContainer container) : base(container) { }
    }
}
