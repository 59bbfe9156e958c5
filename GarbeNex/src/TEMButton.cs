namespace GarbeNex
{
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// TEM button
    /// </summary>
    public class TEMButton : CheckBox
    {
        #region Variables

        /// <summary>
        /// T Code
        /// </summary>
        private int fCodeT;

        /// <summary>
        /// T Code 
        /// </summary>
        private int fCodeTOff;

        /// <summary>
        /// Color of selected border
        /// </summary>
        private Color fCodeTBorderColor;
        #endregion

        #region Properties

        /// <summary>
        /// T Code
        /// </summary>
        public int CodeT
        {
            get
            {
                return fCodeT;
            }
        }

        /// <summary>
        /// T Code minus 1 
        /// </summary>
        public int CodeTOff
        {
            get
            {
                return fCodeTOff;
            }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TEMButton"/> class.
        /// </summary>
        /// <param name="codeT">T Code</param>
        /// <param name="codeTOff">T Code minus 1</param>
        /// <param name="codeTBorderColor">Border color of a selected button</param>
        public TEMButton(int codeT, int codeTOff, Color codeTBorderColor)
        {
            // The checked back colour is set to the normal control colour, so the selection shows
            // only through the border and the BackColor set from outside.
            FlatAppearance.CheckedBackColor = Color.FromName("Control");
            FlatAppearance.BorderSize = 5;
            FlatAppearance.BorderColor = Color.Black;
            FlatStyle = FlatStyle.Standard;
            TextAlign = ContentAlignment.BottomCenter;
            TextImageRelation = TextImageRelation.ImageAboveText;
            Appearance = Appearance.Button;
            // Buttons are 90x90 with the image above the text.
            Size = new Size(90, 90);

            fCodeT = codeT;
            fCodeTOff = codeTOff;
            fCodeTBorderColor = codeTBorderColor;
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Check the button
        /// </summary>
        public void Check()
        {
            // Check and UnCheck set the border together with Checked, so that look and state
            // change together.
            FlatAppearance.BorderColor = fCodeTBorderColor;
            FlatAppearance.BorderSize = 7;
            Checked = true;
        }

        /// <summary>
        /// UnCheck the button
        /// </summary>
        public void UnCheck()
        {
            FlatAppearance.BorderColor = Color.Black;
            FlatAppearance.BorderSize = 1;
            Checked = false;
        }
        #endregion
    }
}
