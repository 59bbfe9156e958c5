/*
 * Declares plain option enums; the Trs enums marked Serializable each start with None, so a field
 * that is never set reads as None.
 */
using System;

namespace GarbeNex
{
    public enum ExportationType { Excel, EPPlus };
}
namespace GarbeNex.Enumerations
{
    [Serializable]
    public enum TrsPeriodType
    {
        None, Day, WorkingWeek, Week, Month
    };
    [Serializable]
    public enum TrsCategoryType
    {
        None, TF, DOAP, DOAI, TC, TS, TM
    };

    [Serializable]
    public enum TrsItemType
    {
        None,

        /// <summary>
        /// The network.
        /// </summary>
        Server,

        /// <summary>
        /// The workshop.
        /// </summary>
        Workshop,

        /// <summary>
        /// The machine.
        /// </summary>
        Machine
    };

    /// <summary>
    /// Unlike the enums above it, this enum has no None member, so its default value 0 is Tu.
    /// </summary>
    public enum TrsGraphBarType
    {
        Tu, Tn, Tf, Tr, To, Tt
    }
}
