using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Ajoute à un menu les entrées des types de note personnalisés et les retire ensuite,
    /// sans toucher aux entrées fixes du menu.
    /// </summary>
    internal class CustomMenuManager
    {
        private readonly ToolStripMenuItem parent;
        private readonly List<ToolStripItem> added = new List<ToolStripItem>();

        internal CustomMenuManager(ToolStripMenuItem parent)
        {
            this.parent = parent;
        }

        internal void AddSeparator()
        {
            Add(new ToolStripSeparator());
        }

        internal void AddMenu(string text, object tag, EventHandler onClick)
        {
            ToolStripMenuItem item = new ToolStripMenuItem(text) { Tag = tag };
            item.Click += onClick;
            Add(item);
        }

        internal void RemoveMenus()
        {
            foreach (ToolStripItem item in added)
            {
                parent.DropDownItems.Remove(item);
                item.Dispose();
            }
            added.Clear();
        }

        private void Add(ToolStripItem item)
        {
            parent.DropDownItems.Add(item);
            added.Add(item);
        }
    }
}
