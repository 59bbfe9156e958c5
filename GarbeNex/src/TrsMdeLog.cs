/*
 * Copies one DataRow into read-only integer properties. Columns T1 to T12, T14 and T15 are always
 * read. T51 is read only when bonusNightProd or nightTrs is set, and T100 is the sum of columns
 * T52 to T62, T64 and T65, read only when nightTrs is set. When a value is not read it stays 0,
 * and the columns it would use are not accessed.
 */
namespace GarbeNex
{
    using System.Data;

    public class TrsMdeLog
    {
        /// <summary>
        /// Get T1
        /// </summary>
        public int T1 => fT1;
        private int fT1;

        /// <summary>
        /// Get T2
        /// </summary>
        public int T2 => fT2;
        private int fT2;

        /// <summary>
        /// Get T3
        /// </summary>
        public int T3 => fT3;
        private int fT3;

        /// <summary>
        /// Get T4
        /// </summary>
        public int T4 => fT4;
        private int fT4;

        /// <summary>
        /// Get T5
        /// </summary>
        public int T5 => fT5;
        private int fT5;

        /// <summary>
        /// Get T6
        /// </summary>
        public int T6 => fT6;
        private int fT6;

        /// <summary>
        /// Get T7
        /// </summary>
        public int T7 => fT7;
        private int fT7;

        /// <summary>
        /// Get T8
        /// </summary>
        public int T8 => fT8;
        private int fT8;

        /// <summary>
        /// Get T9
        /// </summary>
        public int T9 => fT9;
        private int fT9;

        /// <summary>
        /// Get T10
        /// </summary>
        public int T10 => fT10;
        private int fT10;

        /// <summary>
        /// Get T11
        /// </summary>
        public int T11  => fT11;
        private int fT11;

        /// <summary>
        /// Get T12
        /// </summary>
        public int T12 => fT12;
        private int fT12;

        /// <summary>
        /// Get T14
        /// </summary>
        public int T14 => fT14;
        private int fT14;

        /// <summary>
        /// Get T15
        /// </summary>
        public int T15 => fT15;
        private int fT15;

        /// <summary>
        /// Get T51
        /// </summary>
        public int T51 => fT51;
        private int fT51;

        /// <summary>
        /// Get T100
        /// </summary>
        public int T100 => fT100;
        private int fT100;

        /// <summary>
        /// Convert.ToInt32 throws on a DBNull value or on text that is not numeric, and the indexer
        /// throws when a column is missing. In both cases no object is created.
        /// </summary>
        public TrsMdeLog(DataRow dataRow, bool bonusNightProd, bool nightTrs)
        {
            fT1 = System.Convert.ToInt32(dataRow["T1"]);
            fT2 = System.Convert.ToInt32(dataRow["T2"]);
            fT3 = System.Convert.ToInt32(dataRow["T3"]);
            fT4 = System.Convert.ToInt32(dataRow["T4"]);
            fT5 = System.Convert.ToInt32(dataRow["T5"]);
            fT6 = System.Convert.ToInt32(dataRow["T6"]);
            fT7 = System.Convert.ToInt32(dataRow["T7"]);
            fT8 = System.Convert.ToInt32(dataRow["T8"]);
            fT9 = System.Convert.ToInt32(dataRow["T9"]);
            fT10 = System.Convert.ToInt32(dataRow["T10"]);
            fT11 = System.Convert.ToInt32(dataRow["T11"]);
            fT12 = System.Convert.ToInt32(dataRow["T12"]);
            fT14 = System.Convert.ToInt32(dataRow["T14"]);
            fT15 = System.Convert.ToInt32(dataRow["T15"]);
            // Either flag is enough for T51 to be read; with both flags false, the column does not
            // need to exist.
            fT51 = bonusNightProd || nightTrs ? System.Convert.ToInt32(dataRow["T51"]) : 0;
            // With nightTrs set, T52 = 10 and T53 = 5, and the other summed columns at 0, T100 is
            // 15. Column T63 is not part of the sum.
            fT100 = nightTrs ? System.Convert.ToInt32(dataRow["T52"]) + System.Convert.ToInt32(dataRow["T53"]) + System.Convert.ToInt32(dataRow["T54"]) +
                    System.Convert.ToInt32(dataRow["T55"]) + System.Convert.ToInt32(dataRow["T56"]) + System.Convert.ToInt32(dataRow["T57"]) +
                    System.Convert.ToInt32(dataRow["T58"]) + System.Convert.ToInt32(dataRow["T59"]) + System.Convert.ToInt32(dataRow["T60"]) + 
                    System.Convert.ToInt32(dataRow["T61"]) + System.Convert.ToInt32(dataRow["T62"]) + System.Convert.ToInt32(dataRow["T64"]) +
                    System.Convert.ToInt32(dataRow["T65"]) : 0;
        }
    }
}
