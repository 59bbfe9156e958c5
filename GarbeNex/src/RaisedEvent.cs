/*
 * Names the mouse actions that an event can report, in one enum.
 */
namespace GarbeNex
{
    public enum RaisedEvent { MouseDown, MouseUp, MouseMove, MouseClick };
}
