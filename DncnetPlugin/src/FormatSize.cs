/*
 * Formats a byte count as thousands with two decimals and a unit suffix, "ko" for French and "kB"
 * otherwise, answering only when asked through this same provider instance.
 */
using syreTix;
using System;

namespace DncnetPlugin
{
    internal sealed class FormatSize : IFormatProvider, ICustomFormatter
    {
        private readonly Language language;

        public FormatSize(Language language)
        {
            this.language = language;
        }

        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            if (!Equals(formatProvider))
                return null;

            long fSize = (long)arg;
            var fSizeFormat = language.Lang == LangDef.Francais ? "#,0.00 ko" : "#,0.00 kB";

            // Divides by 1000.0 in floating point to keep the fraction, so 1536 gives 1.54 kB,
            // with separators taken from the current culture.
            return (fSize / 1000.0).ToString(fSizeFormat);
        }

        public object GetFormat(Type formatType)
        {
            return formatType == typeof(ICustomFormatter)
                ? this
                : null;
        }
    }
}
