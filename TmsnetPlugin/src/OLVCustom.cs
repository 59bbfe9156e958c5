/*
 * Extends ObjectListView with settable menu-label strings, a Lang translator slot, a custom
 * right-click header menu and an optional double-click delegate. The header menu starts with a
 * disabled title, adds the library's sort items when the column allows sorting, and ends with a
 * Select Columns entry that opens the library's column dialog. When
 * DoubleClickKeepMouseCoordinates is set, left double clicks are passed to it with the pointer
 * position.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Security.Permissions;

using Microsoft.Win32;
using BrightIdeasSoftware;
using TmsnetPlugin;
using TmsnetPlugin.Models;
using Action = TmsnetPlugin.Models.Action;

public class OLVCustom : BrightIdeasSoftware.ObjectListView
{

    #region UI related code

    public delegate void Handler(object sender, MouseEventArgs e);
    /// <summary>
    /// When set, left double-click messages go to this delegate and the list's own double-click
    /// handling is skipped.
    /// </summary>
    public Handler DoubleClickKeepMouseCoordinates;
    /// <summary>
    /// Shown with a colon appended as the disabled title of the right-click menu, so by default the
    /// menu starts with "Tool List:".
    /// </summary>
    string selectColumnsMenuLabel = "Tool List";
    string removeColumnMenuLabel = "&Remove This Column";
    string columnSelectMenuLabel = "&Select Columns...";
    string menuLabelSortAscending = "Sort A";
    string menuLabelSortDescending = "Sort D";
    string menuLabelGroupBy = "Group By '{0}'";
    string menuLabelUnsort = "No sorting";
    string menuLabelTurnOffGroups = "Turn Off Groups";
    string menuLabelLockGroupingOn = "Lock Grouping On";
    string menuLabelUnlockGroupingOn = "Unlock Grouping";
    string menuLabelColumns = "Columns";
    string menuLabelSelectColumns = "Select Columns...";
    ToolStripMenuItem menuItemSortAsc = null;
    ToolStripMenuItem menuItemSortDesc = null;
    ToolStripMenuItem menuItemGroupBy = null;
    ToolStripMenuItem menuItemSortNothing = null;
    ToolStripMenuItem menuItemShowGroups = null;
    ToolStripMenuItem menuItemShowGroupsLocked = null;
    ToolStripMenuItem menuItemMoreStuff = null;
    /// <summary>
    /// Replaced each time a header menu is built, so it always refers to the item in the most
    /// recent menu.
    /// </summary>
    ToolStripMenuItem menuItemSelectColumns = null;

    /// <summary>
    /// Set by CtlToolList.Translate to the shared translator.
    /// </summary>
    public Translate Lang { get; set; }

    public string SelectColumnsMenuLabel
    {
        get
        {
            return selectColumnsMenuLabel;
        }
        set
        {
            selectColumnsMenuLabel = value;
            return;
        }
    }

    public string RemoveColumnMenuLabel
    {
        get
        {
            return removeColumnMenuLabel;
        }
        set
        {
            removeColumnMenuLabel = value;
            return;
        }
    }

    public string ColumnSelectMenuLabel
    {
        get
        {
            return columnSelectMenuLabel;
        }
        set
        {
            columnSelectMenuLabel = value;
            return;
        }
    }

    public String MenuLabelSortAscending
    {
        get
        {
            return menuLabelSortAscending;
        }
        set
        {
            menuLabelSortAscending = value;
            return;
        }
    }

    public String MenuLabelSortDescending
    {
        get
        {
            return menuLabelSortDescending;
        }
        set
        {
            menuLabelSortDescending = value;
            return;
        }
    }

    public String MenuLabelGroupBy
    {
        get
        {
            return menuLabelGroupBy;
        }
        set
        {
            menuLabelGroupBy = value;
            return;
        }
    }

    public String MenuLabelUnsort
    {
        get
        {
            return menuLabelUnsort;
        }
        set
        {
            menuLabelUnsort = value;
            return;
        }
    }

    public String MenuLabelTurnOffGroups
    {
        get
        {
            return menuLabelTurnOffGroups;
        }
        set
        {
            menuLabelTurnOffGroups = value;
            return;
        }
    }

    public String MenuLabelLockGroupingOn
    {
        get
        {
            return menuLabelLockGroupingOn;
        }
        set
        {
            menuLabelLockGroupingOn = value;
            return;
        }
    }

    public String MenuLabelUnlockGroupingOn
    {
        get
        {
            return menuLabelUnlockGroupingOn;
        }
        set
        {
            menuLabelUnlockGroupingOn = value;
            return;
        }
    }

    public String MenuLabelColumns
    {
        get
        {
            return menuLabelColumns;
        }
        set
        {
            menuLabelColumns = value;
            return;
        }
    }

    public String MenuLabelSelectColumns
    {
        get
        {
            return menuLabelSelectColumns;
        }
        set
        {
            menuLabelSelectColumns = value;
            return;
        }
    }
    #endregion

    #region UI events

    /// <summary>
    /// Handle the double click flags on this listview.
    /// </summary>
    /// <param name="m"></param>
    protected override bool HandleLButtonDblClick(ref Message m)
    {
        // LParam packs the client x coordinate in its low 16 bits and y in its high 16 bits; for
        // example, 0x00320014 gives x = 20 and y = 50. Returning true marks the message as
        // handled.
        if (DoubleClickKeepMouseCoordinates != null)
        {
            MouseEventArgs ea = new MouseEventArgs(MouseButtons.Left, 2, m.LParam.ToInt32() & 0xFFFF, m.LParam.ToInt32() >> 16, 0);
            DoubleClickKeepMouseCoordinates(this, ea);
            return true;
        }
        else
        {
            return base.HandleLButtonDblClick(ref m);
        }
    }

    /// <summary>
    /// Make a right click menu
    /// </summary>
    public override ContextMenuStrip MakeRightClickCommandMenu(int columnIndex)
    {
        // The clicked column decides whether the library's sort items are offered.
        OLVColumn rightClickedColumn = this.GetColumn(columnIndex);

        ContextMenuStrip contextMenuStrip = new ContextMenuStrip();
        // The title item is disabled so it can't be clicked.
        contextMenuStrip.Items.Add(selectColumnsMenuLabel + ":").Enabled = false;

        if (this.CanShowSortMenu(rightClickedColumn))
        {
            this.AddSortMenuItems(contextMenuStrip, rightClickedColumn);
        }


        bool anyHideableDisplayedColumns = false;
        bool anyHideableNonDisplayedColumns = false;
        // AllColumns includes hidden columns, so a Select Columns entry is offered even when every
        // hideable column is currently hidden; columns that can't be hidden are ignored.
        foreach (OLVColumn col in this.AllColumns)
        {
            if (!col.CanBeHidden)
                continue;

            if (col.IsVisible)
                anyHideableDisplayedColumns = true;
            else
                anyHideableNonDisplayedColumns = true;
        }

        // Are there enough columns to even allow the user to choose?
        if (this.SelectColumnsOnRightClick && (anyHideableDisplayedColumns || anyHideableNonDisplayedColumns))
        {
            // A new item and handler are created for each menu because a new ContextMenuStrip is
            // built on every right click.
            menuItemSelectColumns = new ToolStripMenuItem();
            menuItemSelectColumns.Text = menuLabelSelectColumns;
            menuItemSelectColumns.Click += new EventHandler(MenuItemSelectColumnsClick);
            contextMenuStrip.Items.Add(menuItemSelectColumns);
        }

        return contextMenuStrip;
    }

    /// <summary>
    /// Handle double click
    /// </summary>
    /// <param name="e"></param>
    protected override void OnDoubleClick(EventArgs e)
    {
        // The base event is raised first, and the delegate runs only when the event arguments
        // carry mouse data, since it needs the coordinates.
        base.OnDoubleClick(e);
        if (DoubleClickKeepMouseCoordinates != null)
        {
            MouseEventArgs ea = e as MouseEventArgs;
            if (ea != null)
            {
                DoubleClickKeepMouseCoordinates(this, ea);
            }
        }
        return;
    }

    void MenuItemSelectColumnsClick(object sender, EventArgs e)
    {
        // Opens the library's column-selection dialog for this list.
        this.ShowColumnSelectForm(this);
    }
    #endregion
}
