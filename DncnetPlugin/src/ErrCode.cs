/*
 * Internal error severity levels, where None is the default value, zero.
 */
namespace DncnetPlugin
{
    internal enum ErrCode
    {
        None,
        Fatal,
        Minor
    }
}
