namespace GarbeNex
{
    using System;

    /// <summary>
    /// Token class
    /// </summary>
    public class Token
    {
        /// <summary>
        /// The token name
        /// </summary>
        public readonly string Name;

        /// <summary>
        /// The token's value
        /// </summary>
        public readonly string Value;

        /// <summary>
        /// The token's index
        /// </summary>
        public readonly int Index;

        /// <summary>
        /// Initializes a new instance of the <see cref="Token"/> class.
        /// </summary>
        /// <param name="name">The token name</param>
        /// <param name="value">The token's value</param>
        /// <param name="index">The token's index</param>
        public Token(string name, string value, int index)
        {
            // The three values are stored exactly as given, with no validation.
            this.Name = name;
            this.Value = value;
            this.Index = index;
        }
    }
}
