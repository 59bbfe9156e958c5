using System;
using System.Collections.Generic;
using System.Linq;

using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// This class optimizes the process to check the link files
    /// With a large count of files in DOC/IMG directory, the check
    /// could take several minutes.
    /// 
    /// Now the process is very quick.
    /// 
    /// Uses a map and a binary search instead.
    /// </summary>
    class DirectoryFiles
    {
        #region Members

        /// <summary>
        /// The sorted array of filenames
        /// </summary>
        private readonly string[] filenames;

        #endregion
        #region Constructors

        /// <summary>
        /// Names are sorted ordinal, ignoring case, to match the comparer that BinarySearch uses in
        /// Contains.
        /// </summary>
        public DirectoryFiles(IEnumerable<FileData> fileDatas)
        {
            List<string> filenameList = new List<string>();
            foreach(var fileData in fileDatas)
            {
                filenameList.Add(fileData.Name);
            }            
            filenames = filenameList.ToArray();
            Array.Sort(filenames, StringComparer.OrdinalIgnoreCase);
        }

        #endregion
        #region Public members

        /// <summary>
        /// Says whether or not the value is present in this object
        /// </summary>
        /// <param name="value">Value to lookup</param>
        /// <returns>True if the value is found, otherwise False</returns>
        public bool Contains(string value)
        {
            // Attached files are named "<program>_<suffix>", so the search looks for any name
            // starting with the value.
            string searckKey = value + "_";
            
            // A new comparer is made per lookup, because it needs to know which argument is the
            // search key.
            DirectoryFileComparer comp = new DirectoryFileComparer(value);
            return Array.BinarySearch(filenames, searckKey, comp) >= 0;
        }
        #endregion
    }

    /// <summary>
    /// Comparer used by a DirectoryFile object
    /// </summary>
    class DirectoryFileComparer : IComparer<string>
    {
        #region Members
        private readonly string value;
        private readonly StringComparer strCmp = StringComparer.OrdinalIgnoreCase;
        #endregion
        #region Constructors

        public DirectoryFileComparer(string value)
        {
            this.value = value;
        }
        #endregion
        #region IComparer<string> implementation

        /// <summary>
        /// Prefix matches compare as equal, so the binary search finds any file starting with the
        /// key. If the ordinal compare gives 0 without a prefix match, the result is pushed to ±2
        /// so the search keeps moving instead of stopping on a false equality.
        /// </summary>
        public int Compare(string x, string y)
        {
            int rc;
            if (x == null || y == null)
            {
                if (x == null && y == null)
                {
                    rc = 0;
                } else if (x == null)
                {
                    rc = -1;
                }
                else
                {
                    rc = +1;
                }                
            }
            //x is the Key to be found
            else if (x == value)
            {
                /*if value="A" when looking for filename "A_Abc.png", the filename will be smaller than the key
                 * Example: "A" < "A_aaa.png", the binary search doesn't check "A_aaa.png"
                 * The replacement of binary search by Linq is a solution but a high performance cost
                 * */
                if (y.StartsWith(x, StringComparison.OrdinalIgnoreCase))
                {
                    //workaround where both are equals but different sizes
                    rc = 0;
                }
                else {
                    //otherwise normal comparison
                    rc = strCmp.Compare(x,y);
                    if (rc == 0)
                    {
                        /*
                         *  A_Abc.png <>      A
                         *  A_aaa.png <> A
                         *  A_zzz.png < A
                         *  
                         * otherwise in example: "A" is equals to A_aaa.png so the item "A_Abc.png" will not be detected.
                         * So we need to upgrade the return result value to avoid binary search to search in prefixe of "A_Abc.png" that is
                         * 
                         * A_aaa.png < A_Abc.png > A since A_aaa.png is equals to A (rc == 0 from above) and "A_Abc.png" is greater than A.
                         */
                        return -2;
                    }
                }                
            }
            else {
                if (x.StartsWith(y, StringComparison.OrdinalIgnoreCase))
                {
                    //workaround where both are equals but different sizes
                    rc = 0;
                }
                else
                {
                    //otherwise normal comparison
                    rc = strCmp.Compare(x, y);
                    if (rc == 0)
                    {
                        /*
                         *  A_Abc.png <> A     = 
                         *  A_aaa.png <> A     = same results as above
                         *  A_zzz.png < A      =
                         * */
                        return +2;
                    }
                }
            }
            return rc;
        }
        #endregion
    }
}
