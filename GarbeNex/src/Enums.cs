/*
 * Declares the program's option enums; no member has an explicit value, so each value is its
 * position counting from zero.
 */
namespace GarbeNex
{
    public enum FilterType { None, Consolid, Filter };
    public enum DrawType { Machine, GroupeOneDay, GroupeTwoDays }
	public enum Availability { Displayable, Filterable, None }
    public enum PointAvailability { Displayable, Editable, None }
    public enum ErrCode { None, Fatal, Minor};
    public enum TypeOfLog { Rebut, Pieces };
}
