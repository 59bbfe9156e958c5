/*
 * Display-mode flags and historic search options.
 */
using System;

namespace DncnetPlugin
{
    /// <summary>
    /// Powers of two let modes combine, so InfoFile | Historic equals 3.
    /// </summary>
    [Flags]
    public enum DataDisplayModes
    {
        None = 0,
        InfoFile = 1,
        Historic = 2
    }

    public enum SearchHistoricOptions
    {
        LARGE,
        STRICT
    }
}
