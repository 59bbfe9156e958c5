using System.Collections.Generic;

namespace LorroTro
{
    /// <summary>
    ///     Simplest class to have a KeyValuePair's key as a string Display (Ex: Cb)
    /// </summary>
    internal class StringIntKvp
    {
        public KeyValuePair<string, int> Pair { get; set; }
        public StringIntKvp(KeyValuePair<string, int> pair)
        {
            this.Pair = pair;
        }

        public override string ToString()
        {
            // The displayed text is the key alone, so two pairs with equal keys look identical in
            // a list and only Pair.Value tells them apart.
            return Pair.Key;
        }
    }
}
