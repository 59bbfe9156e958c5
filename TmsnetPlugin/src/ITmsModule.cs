using System.Windows.Forms;
using BrightIdeasSoftware;

namespace TmsnetPlugin
{
    /// <summary>
    /// A view module of the main interface: its request, its list columns and the action of its
    /// buttons. Implementations need a public constructor (Init, Language).
    /// </summary>
    public interface ITmsModule
    {
        string Name { get; }
        object GetRequest();
        DialogResult Process(string name, object model);
        void BuildListView(ObjectListView olv);
        void Translate(ObjectListView olv, string languageCode);
        void FormatRow(ObjectListView olv, FormatRowEventArgs eventArgs);
        void FormatCell(ObjectListView olv, FormatCellEventArgs eventArgs);
        void BeforeCreatingGroups(ObjectListView olv, CreateGroupsEventArgs eventArgs);
    }

    /// <summary>
    /// A control that shows a file from its path.
    /// </summary>
    public interface IPreview
    {
        void Preview(string path);
    }
}
