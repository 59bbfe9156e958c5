namespace GarbeNex
{
    using System.Drawing;

    /// <summary>
    /// TRS Category
    /// </summary>
    public class TrsCategory
    {
        /// <summary>
        /// Gets or sets a value indicating whether this instance is sub state.
        /// </summary>       
        public bool IsSubState { get; set; }

        /// <summary>
        /// Gets or sets the code.
        /// </summary>
        public int Code { get; set; }
       
        /// <summary>
        /// Gets or sets the cause.
        /// </summary>
        public int Cause { get; set; }
       
        /// <summary>
        /// Gets or sets the color.
        /// </summary>
        public Color Color { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the category.
        /// </summary>
        public Enumerations.TrsCategoryType Category { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="TrsCategory" /> class.
        /// </summary>
        /// <param name="isSubState">if set to <c>true</c> [is sub state].</param>
        /// <param name="code">The code.</param>
        /// <param name="cause">The cause.</param>
        /// <param name="name">The name.</param>
        /// <param name="color">The color.</param>
        /// <param name="category">The category.</param>
        public TrsCategory(bool isSubState, int code, int cause, string name, Color color, Enumerations.TrsCategoryType category = Enumerations.TrsCategoryType.None)
        {
            // Category defaults to None when it is not given. GetCodeConfig only adds sub-states
            // that have a category other than None.
            this.IsSubState = isSubState;
            this.Code = code;
            this.Cause = cause;
            this.Name = name;
            this.Color = color;
            this.Category = category;
        }
    }
}
