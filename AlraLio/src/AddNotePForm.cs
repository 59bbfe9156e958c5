using System.Windows.Forms;

namespace AlraLio
{
    public partial class AddNotePForm : Form
    {
        #region Project's Properties

        public object ObjAppartenance { get; set; }

        /// <summary>
        /// Constructor using when user want to modify a Note
        /// </summary>
        /// <param name="obj"></param>
        public AddNotePForm(object obj)
        {
            InitializeComponent();

        }

        #endregion
    }
}
