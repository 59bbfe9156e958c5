/*
 * Stores a column and row and derives X and Y by subtracting one from each.
 */
namespace TmsnetPlugin
{
    internal struct CellPoint
    {
        readonly int col;
        readonly int row;
        
        public CellPoint(int col, int row)
        {
            this.col = col;
            this.row = row;
        }

        /// <summary>
        /// Column 1 gives X 0; nothing checks the range, so column 0 gives -1.
        /// </summary>
        public int X => col - 1;
        public int Y => row - 1;

        public int Row => row;
        public int Col => col;
    }
}
