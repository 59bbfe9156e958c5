/*
 * Strips an inline block of measurement settings from a line of text, or drops the line entirely.
 * MatchComment reports the "I-AV=" marker only when " DTA=", " VDC=" and " FCP=" follow it in that
 * order. FilterContent then removes that block, either together with the configured begin and end
 * delimiters or from a preceding space up to the end delimiter. A line that starts with the
 * delimited "ICAML3=ON" setting yields null.
 */
using System;

namespace DncnetPlugin
{
    internal class ContentFilterForMicroVu
    {
        private const String MARKER = "I-AV=";
        private const String DTA_PATTERN = " DTA=";
        private const String VDC_PATTERN = " VDC=";
        private const String FCP_PATTERN = " FCP=";

        private readonly String beginComment;
        private readonly int beginCommentLen;
        private readonly String endComment;
        private readonly int endCommentLen;
        private readonly String markerCorrection3D;

        public ContentFilterForMicroVu(String beginComment, String endComment)
        {
            this.beginComment = beginComment;
            if (String.IsNullOrEmpty(this.beginComment))
            {
                this.beginCommentLen = 0;
            }
            else
            {
                this.beginCommentLen = this.beginComment.Length;
            }

            this.endComment = endComment;
            if (String.IsNullOrEmpty(this.endComment))
            {
                this.endCommentLen = 0;
            }
            else
            {
                this.endCommentLen = this.endComment.Length;
            }

            // For example, the delimiters "(" and ")" give "(ICAML3=ON)"; a null delimiter
            // concatenates as empty.
            this.markerCorrection3D = beginComment + "ICAML3=ON" + endComment;
        }

        public String FilterContent(String text)
        {
            String retVal = text;
            if (!String.IsNullOrEmpty(text))
            {
                int commentIndex = this.MatchComment(text);

                // A marker at index 0 has nothing before it to remove, so only later positions are
                // handled.
                if (commentIndex >= 1)
                {
                    int startIndex = commentIndex - this.beginCommentLen;

                    if (startIndex >= 0 && text.Substring(startIndex, this.beginCommentLen) == this.beginComment)
                    {
                        int indexOf = text.IndexOf(this.endComment, commentIndex);
                        if (indexOf > commentIndex)
                        {
                            // Removes everything from the begin delimiter through the end
                            // delimiter. With "(" and ")", the text "X (I-AV=1 DTA=2 VDC=3 FCP=4)
                            // Y" has its marker at 3, start 2 and ")" at 27, so 26 characters go
                            // and "X  Y" remains.
                            retVal = text.Remove(startIndex, indexOf - startIndex + this.endCommentLen);
                        }
                    }
                    else if (text[commentIndex - 1] == ' ')
                    {
                        startIndex = commentIndex - 1;
                        int indexOf = text.IndexOf(this.endComment, commentIndex);
                        if (indexOf > commentIndex)
                        {
                            // Here the end delimiter itself is kept, so "A I-AV=1 DTA=2 VDC=3
                            // FCP=4)" becomes "A)". An empty end delimiter is found at
                            // commentIndex itself, so no removal happens in either branch.
                            retVal = text.Remove(startIndex, indexOf - startIndex);
                        }
                    }
                }

                // This searches the original text, not retVal, and ignores case; only a match at
                // the very start discards the line.
                commentIndex = text.IndexOf(this.markerCorrection3D, StringComparison.OrdinalIgnoreCase);
                if (commentIndex == 0)
                {
                    retVal = null;
                }
            }

            return retVal;
        }

        private int MatchComment(String text)
        {
            int retVal = -1;

            try
            {
                int index = text.IndexOf(MARKER);
                if (index >= 0)
                {
                    index = text.IndexOf(DTA_PATTERN, index);
                    if (index >= 0)
                    {
                        index = text.IndexOf(VDC_PATTERN, index);
                        if (index >= 0)
                        {
                            index = text.IndexOf(FCP_PATTERN, index);
                            if (index >= 0)
                            {
                                // Returns the position of the first marker, searched again from
                                // the start of the text.
                                retVal = text.IndexOf(MARKER);
                            }
                        }
                    }
                }
            }
            catch (System.Exception)
            {
                retVal = -1;
            }

            return retVal;
        }
    }
}
