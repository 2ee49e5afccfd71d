// Stand-in for the XArrayDB component (ProgId "XArrayDBObject.XArrayDB"): a two-dimensional array of values
// with its own row (dimension 1) and column (dimension 2) bounds; ReDim keeps the values inside the new bounds.
// Callers use it late-bound, so only the members they call are here.
using System;
using System.Runtime.InteropServices;

namespace XArrayDBObject
{
    [ProgId("XArrayDBObject.XArrayDB")]
    public class XArrayDB
    {
        private object[,] cells = new object[0, 0];
        private int rowLow, colLow;

        public void ReDim(int rowLower, int rowUpper, int colLower, int colUpper)
        {
            var n = new object[Math.Max(0, rowUpper - rowLower + 1), Math.Max(0, colUpper - colLower + 1)];
            for (int r = Math.Max(rowLower, rowLow); r <= Math.Min(rowUpper, UpperBound(1)); r++)
                for (int c = Math.Max(colLower, colLow); c <= Math.Min(colUpper, UpperBound(2)); c++)
                    n[r - rowLower, c - colLower] = cells[r - rowLow, c - colLow];
            cells = n;
            rowLow = rowLower;
            colLow = colLower;
        }

        public int LowerBound(int dimension) { return dimension == 1 ? rowLow : colLow; }

        public int UpperBound(int dimension) { return LowerBound(dimension) + Count(dimension) - 1; }

        public int Count(int dimension) { return cells.GetLength(dimension - 1); }

        [System.Runtime.CompilerServices.IndexerName("Value")]
        public object this[int row, int col]
        {
            get { return cells[row - rowLow, col - colLow]; }
            set { cells[row - rowLow, col - colLow] = value; }
        }

        /// <summary>Adds count empty rows after the last one.</summary>
        public void AppendRows(int count = 1)
        {
            ReDim(rowLow, UpperBound(1) + count, colLow, UpperBound(2));
        }

        public void Clear()
        {
            cells = new object[Count(1), Count(2)];
        }
    }
}
