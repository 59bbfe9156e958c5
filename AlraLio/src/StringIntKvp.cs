using System.Collections.Generic;
using System.Windows.Forms;
using brideRia;


namespace AlraLio
{
    /// <summary>
    /// Lets a ComboBox list a string/int pair; the chosen Value is read back through Pair.
    /// </summary>
    class StringIntKvp
    {
        public KeyValuePair<string, int> Pair { get; set; }

        public StringIntKvp(KeyValuePair<string, int> pair)
        {
            this.Pair = pair;
        }

        //Must override ToString() to ensure the ComboBox displays the real value
        public override string ToString()
        {
            return Pair.Key;
        }

    }
}
