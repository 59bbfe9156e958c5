// Stand-in for Microsoft.Office.Core (office.dll, Office's shared types; no COM or Office under Mono): the
// tri-state flag the PowerPoint calls take. Office's own values: true is -1.
namespace Microsoft.Office.Core
{
    public enum MsoTriState
    {
        msoTrue = -1,
        msoFalse = 0
    }
}
