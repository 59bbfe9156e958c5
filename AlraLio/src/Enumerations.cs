/*
 * Enumerations for send mode, alarm level and type, error codes, a flag mask and tree kinds.
 */
namespace AlraLio
{
    public enum SendMode
    {
        aucun,
        sms,
        mail
    }

    public enum AlarmLevel
    {
        /// <summary>
        /// Numbering starts at 1, so moyen is 2, eleve is 3, and 0 names no level.
        /// </summary>
        faible = 1,
        moyen,
        eleve
    }

    public enum AlarmType
    {
        aucune,
        unique,
        ouverture
    }

    internal enum ErrCode
    {
        None,
        Fatal,
        Minor
    }

    internal enum RestrictiveMask
    {
        DOCUMENTATION = 1,
        STANDARD = 2,
        LOGBOOK = 4
    }
}

namespace AlraLio.Enumerations
{
    public enum TreeType
    {
        Location = 1,
        Organisation = 2,
        Technique = 3,
    }
}
