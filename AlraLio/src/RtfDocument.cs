using System;
using System.Text;


namespace AlraLio
{

    /// <summary>
    /// Represents a rich text format as a string.
    /// </summary>
    class RtfDocument
    {

        private StringBuilder header = new StringBuilder();
        private StringBuilder body = new StringBuilder();

        /// <summary>
        /// Build the rich text format with control text.
        /// </summary>
        /// <param name="text">the control text.</param>
        /// <returns>this instance.</returns>
        public RtfDocument AddControlText(string text)
        {
            this.body.Append(text);
            return this;
        }

        /// <summary>
        /// Build the rich text format with control.
        /// </summary>
        /// <param name="control">the control.</param>
        /// <returns>this instance.</returns>
        public RtfDocument AddControl(string control)
        {
            // The trailing space ends the control word so following text is not read as part of
            // it.
            this.body.Append('\\').Append(control).Append(' ');
            return this;
        }

        /// <summary>
        /// Build the rich text format with the parameter text in the document.
        /// </summary>
        /// <param name="text">the text to add.</param>
        /// <returns>this instance.</returns>
        public RtfDocument AddText(string text)
        {
            this.body.Append(Encode(text));
            return this;
        }

        public RtfDocument AddHeaderText(string text)
        {
            this.header.Append(text);
            return this;
        }

        /// <summary>
        /// Build the rieh text documennt with a new line.
        /// </summary>
        /// <returns>this instance.</returns>
        public RtfDocument AddNewLine()
        {
            this.body.Append("\n");
            return this;
        }
        
        private string Encode(string text)
        {
            if (text == null) { return string.Empty; }
            StringBuilder encode = new StringBuilder(256);
            foreach (char ch in text)
            {
                if (ch < 0x14 || ch >= 0x80)
                {
                    Int32 code = Convert.ToInt32(ch);
                    encode.Append("\\u").Append(code).Append('?');
                }
                else
                {
                    switch (ch)
                    {
                        // These characters are RTF syntax, so they are backslash-escaped to appear
                        // literally.
                        case '\\':
                        case '{':
                        case '}':
                            encode.Append('\\').Append(ch);
                            break;
                        default:
                            encode.Append(ch);
                            break;
                    }
                }
            }
            return encode.ToString();
        }

        /// <summary>
        /// Builds and returns the rich text format in a string.
        /// </summary>
        public string Rtf
        {
            get { return GetRtf(); }
        }

        private string GetRtf()
        {
            StringBuilder rtf = new StringBuilder(4048);

            // The header is written before the body, inside the single group that the final '}'
            // closes.
            rtf.Append(@"{\rtf1 ");
            rtf.Append(header);
            rtf.Append(body);

            rtf.Append('}');

            return rtf.ToString();
        }

    }

}
