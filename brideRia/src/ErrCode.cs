/*
 * Severity of an error: none, fatal or minor.
 */
namespace brideRia
{
    internal enum ErrCode
    {
        None,
        Fatal,
        Minor
    }
}
