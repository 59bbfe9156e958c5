/*
 * Declares RunMode; None comes last, so an unset RunMode defaults to TEM, not None.
 */
namespace brideRia
{
    public enum RunMode { TEM, ATELIER, None }
}
