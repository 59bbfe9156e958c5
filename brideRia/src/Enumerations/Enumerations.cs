/*
 * Declares two enums; an unset value of either defaults to its first member, Ica or FALSE.
 */
namespace brideRia.Enumerations
{
    public enum RightType { Ica, Usr, Com, Dnc, Mde, Mms, Tms, Idb, Dpc };
    public enum UserType { FALSE, TRUE, AD };
}
