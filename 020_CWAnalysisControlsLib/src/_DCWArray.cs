using System.Runtime.InteropServices;

namespace CWAnalysisControlsLib
{
    /// <summary>
    /// This is the dual interface that CWArrayClass implements. Each DispId must stay equal to the
    /// matching DispId on CWArrayClass and in the type library, because late-bound callers dispatch
    /// by these numbers, not by name. Every array and scalar crosses as a VARIANT
    /// (UnmanagedType.Struct), so shapes and element types are checked only by the control at call
    /// time, not by the C# compiler. Parameters marked ref with In and Out, as in ClearArray and
    /// SetArray, are written back to the caller's variable. Result values come back only through
    /// the return value or those ref parameters.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual)]
    [Guid("E8246FE1-273F-11D1-ABF3-0004AC2C0C56")]
    [ComVisible(true)]
    public interface _DCWArray
    {
        /// <summary>
        /// Returns the dimension of InputArray
        /// Matrix is used for this function. (Input & Output)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        [DispId(1)]
        int ArrayDims([MarshalAs(UnmanagedType.Struct), In]  object InputArray);

        /// <summary>
        /// Contains the dimension sizes for each channel in an interleaved matrix.
        /// Matrix is used for this function. (Input & Output)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        [DispId(2)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ArrayDimSizes([MarshalAs(UnmanagedType.Struct), In]  object InputArray);

        /// <summary>
        /// Returns elements of an array with indices given by IndexArray
        /// Matrix is used for this function. (Input & Output)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Indexes of elements in <paramref name="InputArray" /> to be returned.</param>
        [DispId(3)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object IndexArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray, [MarshalAs(UnmanagedType.Struct), In]  object IndexArray);

        /// <summary>
        /// Input is 1-D Array (vector) of N channels.
        /// Output is 1-D Array (vector) where channels have been placed in
        /// successive elements of the array. E.g. Input two arrays x(1),x(2),...x(n) and y(1),y(2),...y(n)
        /// and output z=x(1),y(1),x(2),y(2),x(3) etc. Note this is not the transpose and is applicable
        /// to arrays of channel dimensions other than 2.
        /// Matrix is used for this function. (Input & Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArrays">1-D Array containing 1-D channel arrays</param>
        [DispId(4)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Interleave1D([MarshalAs(UnmanagedType.Struct), In]  object InputArrays);

        /// <summary>
        /// Returns maximum of a 1D, 2D or 3D array.
        /// </summary>
        /// <param name="InputArray">Input array.</param>
        [DispId(5)]
        double MaxArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray);

        /// <summary>
        /// Returns minimum of a 1D, 2D, or 3D array.
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array of at least 1 dimension.</param>
        [DispId(6)]
        double MinArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray);

        /// <summary>
        /// Alias for IndexArray.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Indices of values in Inputarray to be output</param>
        [DispId(7)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object SubsetArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray, [MarshalAs(UnmanagedType.Struct), In]  object IndexArray);

        /// <summary>
        /// Returns Array    Z=X+Y    Add a channel to another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">First term in sum </param>
        /// <param name="y">Second term in sum </param>
        [DispId(8)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object AddArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object y);

        /// <summary>
        /// Concatenate 1-D arrays (vectors)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArrays">n x m array where n= the number of channels and m is the length of each channel vector</param>
        [DispId(9)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object BuildArray([MarshalAs(UnmanagedType.Struct), In]  object InputArrays);

        /// <summary>
        /// Returns maximum/imax and minimum/imin with corresponding indices a 1-D array.
        /// </summary>
        /// <param name="x">Input array.</param>
        /// <param name="max">Maximum value in x.</param>
        /// <param name="imax">Index of maximum value in x.</param>
        /// <param name="min">Minimum value in x.</param>
        /// <param name="imin">Index of minimum value in x.</param>
        [DispId(10)]
        void MaxMin1D([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct)] ref object max, [MarshalAs(UnmanagedType.Struct)] ref object imax, [MarshalAs(UnmanagedType.Struct)] ref object min, [MarshalAs(UnmanagedType.Struct)] ref object imin);

        /// <summary>
        /// Select subset of elements in a vector given a starting index and a length.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input vector </param>
        /// <param name="Index">Start index for desired data in x </param>
        /// <param name="Length">Length of desired subset for output. </param>
        [DispId(11)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Subset1D([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object Index, [MarshalAs(UnmanagedType.Struct), In]  object Length);

        /// <summary>
        /// Returns Array    Z=X-Y    Subtract a channel from another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">A matrix</param>
        /// <param name="y">Another matrix</param>
        [DispId(12)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object SubArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object y);

        /// <summary>
        /// Returns Array    Z=X*Y    Multiply one cwmatrix by another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Multiplicand.</param>
        /// <param name="y">Multiplier.</param>
        [DispId(13)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object MulArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object y);

        /// <summary>
        /// Divide two matrices.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Divisor</param>
        /// <param name="y">Dividend</param>
        [DispId(14)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object DivArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object y);

        /// <summary>
        /// Returns Array    Z=X    where   z(i,j)=abs(x(i,j))
        /// cwmatrix is used
        /// </summary>
        /// <param name="x">Input array.</param>
        [DispId(15)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object AbsArray([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Negates each element of an array.
        /// </summary>
        /// <param name="x">Input matrix</param>
        [DispId(16)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object NegArray([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Apply linear gray scale evaluation. Basic mapping function is a line, y=ax+b
        /// where y is a value from 0 to 255
        /// where x is a bin value 
        /// where a is defined by:
        /// a=(1.0-(Range)+R*(Range))/(Xupperbin-Xlowerbin)
        /// and b is defined by: 
        /// b=255*((1+R)*Range/2.0)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">input matrix </param>
        /// <param name="a">a=(1.0-(Range)+R*(Range))/(Xupperbin-Xlowerbin)</param>
        /// <param name="b">b=255*((1+R)*Range/2.0)</param>
        [DispId(17)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object LinEvArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object a, [MarshalAs(UnmanagedType.Struct), In]  object b);

        /// <summary>
        /// Returns Array    Z=a+bx+cx^2+dx^3+...  a,b,c,d,...are the Coeffs
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Independent variable array.</param>
        /// <param name="Coeffs">Constants a,b,c,... of series.</param>
        [DispId(18)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object PolyEvArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object Coeffs);

        /// <summary>
        /// Returns Array    Z=a+bx    Add constant & Scale by a constant.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input variable </param>
        /// <param name="Offset">Offset </param>
        /// <param name="ScaleConst">Scale constant</param>
        [DispId(19)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ScaleArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  ref  object Offset, [MarshalAs(UnmanagedType.Struct), In]  ref  object ScaleConst);

        /// <summary>
        /// Returns Array    Z=b*x
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input variable</param>
        /// <param name="ScaleConst">Scale constant</param>
        [DispId(20)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object QScaleArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  ref  object ScaleConst);

        /// <summary>
        /// Limit the upper & lower range of an array
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be clipped</param>
        /// <param name="Upper">Upper limit of Array</param>
        /// <param name="Lower">Lower limit of Array</param>
        [DispId(21)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ClipArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object Upper, [MarshalAs(UnmanagedType.Struct), In]  object Lower);

        /// <summary>
        /// Returns Array    Z=X    Copy Array contents
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be copied.</param>
        [DispId(22)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object CopyArray([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Z=(X-Ave)/sDev    Normalize an array with a mean value and standard deviation.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be normalized </param>
        /// <param name="ave">Mean </param>
        /// <param name="sDev">Standard deviation</param>
        [DispId(23)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object NormalizeArray([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  ref  object ave, [MarshalAs(UnmanagedType.Struct), In]  ref  object sDev);

        /// <summary>
        /// Returns Array    Z=X    1-D Array is reversed.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array that is to be reversed. </param>
        [DispId(24)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Reverse1D([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Shift an array to right or left by n spaces.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array.</param>
        /// <param name="Shifts">Number of spaces to shift. </param>
        [DispId(25)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Shift1D([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object Shifts);

        /// <summary>
        /// Sorts an array in ascending or descending order and returns the a sorted array.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array of at least 1 dimension.</param>
        /// <param name="Direction">=0 for ascending order.=1 for descending order.</param>
        [DispId(26)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Sort1D([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct), In]  object Direction);

        /// <summary>
        /// 2-Dimensional transpose
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input 2-Dimensional array</param>
        [DispId(27)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object Transpose2D([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Sum of an array
        /// </summary>
        /// <param name="x">Array that is to be summed.</param>
        [DispId(28)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object SumArray([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Product of all the values in an array or matrix.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input array.</param>
        [DispId(29)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ProdArray([MarshalAs(UnmanagedType.Struct), In]  object x);

        /// <summary>
        /// Reshape changes the dimensions of an array while leaving elements in order.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Dimension sizes to which InputArray is to be reshaped.</param>
        [DispId(30)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ReshapeArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray, [MarshalAs(UnmanagedType.Struct), In]  object IndexArray);

        /// <summary>
        /// Set all of an array's elements to zero.
        /// </summary>
        /// <param name="x">Array that is to be cleared.</param>
        [DispId(31)]
        void ClearArray([MarshalAs(UnmanagedType.Struct), In, Out]  ref  object x);

        /// <summary>
        /// Set all of an array's elements to a constant.
        /// </summary>
        /// <param name="x">Array to be set to a.</param>
        /// <param name="a">Constant value to which the elements of x are to be set.</param>
        [DispId(32)]
        void SetArray([MarshalAs(UnmanagedType.Struct), In, Out]  ref  object x, [MarshalAs(UnmanagedType.Struct), In]  object a);

        /// <summary>
        /// Returns maximum/imax(index row/jmax index column) and minimum/imin(index row/jmin index column) with corresponding indices for a 2-D array.
        /// </summary>
        /// <param name="x">Input array.</param>
        /// <param name="max">Maximum value in x.</param>
        /// <param name="imax">Row index of maximum value in x.</param>
        /// <param name="jmax">Column index of maximum value in x.</param>
        /// <param name="min">Minimum value in x.</param>
        /// <param name="imin">Row index of minimum value in x.</param>
        /// <param name="jmin">Column index of minimum value in x.</param>
        [DispId(33)]
        void MaxMin2D([MarshalAs(UnmanagedType.Struct), In]  object x, [MarshalAs(UnmanagedType.Struct)] ref object max, [MarshalAs(UnmanagedType.Struct)] ref object imax, [MarshalAs(UnmanagedType.Struct)] ref object jmax, [MarshalAs(UnmanagedType.Struct)] ref object min, [MarshalAs(UnmanagedType.Struct)] ref object imin, [MarshalAs(UnmanagedType.Struct)] ref object jmin);

        /// <summary>
        /// Find the index of the first value in a vector that lies between the appropriate elements of a lower bound vector and an upper bound vector. 
        /// Upper and lower bound vectors are the same rank but can be of any size and dimension.
        /// If outside, -1 index is given.
        /// UpperBound is optional; if omitted, the search returns the first value that is greater in magnitude than LowerBound.
        /// If matched, returns the
        /// 	linear 1-D index for the first element within bounds, 
        /// 	if that element belongs to a multi-dimensional (>1D) array it is flattened to a 1d (linear) index--
        /// 	works on 2D arrays and gives the same index element representation as Matlab. 
        /// 	returns -1 if not matched since that is the unambiguous index value; this matches cwMatrix which reports -1 for a null array.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Array used in search </param>
        /// <param name="LowerBound">Array vector containing lower bound elements </param>
        /// <param name="UpperBound">Optional array vector containing upper bound elements</param>
        [DispId(34)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object SearchArray([MarshalAs(UnmanagedType.Struct), In]  object InputArray, [MarshalAs(UnmanagedType.Struct), In]  object LowerBound, [Optional]
        [MarshalAs(UnmanagedType.Struct), In]  object UpperBound);

        /// <summary>
        /// Concatenate 1-D arrays (vectors)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="InputArrays">n x m array where n= the number of channels and m is the length of each channel vector</param>
        [DispId(35)]
        [return:
        MarshalAs(UnmanagedType.Struct)]
        object ConcatenateArray([MarshalAs(UnmanagedType.Struct), In]  object InputArrays);

        /// <summary>
        /// This member must keep DispId -552, the standard About box id, to stay in line with the
        /// extern declaration on CWArrayClass.
        /// </summary>
        [DispId(-552)]
        void AboutBox();
    }
}
