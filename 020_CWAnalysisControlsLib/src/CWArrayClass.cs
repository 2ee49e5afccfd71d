using CWAnalysisControlsLib;
using System;

namespace CWAnalysisControlsLib
{
    /// <summary>
    /// Creatable class for CWAnalysisControlsLib._DCWArray
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("E7BC3923-33D4-11D0-8B73-0020AF31CEF9")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate | global::System.Runtime.InteropServices.TypeLibTypeFlags.FLicensed | global::System.Runtime.InteropServices.TypeLibTypeFlags.FControl)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("CWAnalysisControlsLib._DCWArrayEvents\0\0")]
    public class CWArrayClass : _DCWArray, CWArray, _DCWArrayEvents_Event
    {
        /// <summary>
        /// Returns the dimension of InputArray
        /// Matrix is used for this function. (Input & Output)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern int ArrayDims(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray);
        
        /// <summary>
        /// Contains the dimension sizes for each channel in an interleaved matrix.
        /// Matrix is used for this function. (Input & Output)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ArrayDimSizes(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray);
        
        /// <summary>
        /// Returns elements of an array with indices given by IndexArray
        /// Matrix is used for this function. (Input & Output)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Indexes of elements in <paramref name="InputArray" /> to be returned.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object IndexArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object IndexArray);
        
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
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Interleave1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArrays);
        
        /// <summary>
        /// Returns maximum of a 1D, 2D or 3D array.
        /// </summary>
        /// <param name="InputArray">Input array.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern double MaxArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray);
        
        /// <summary>
        /// Returns minimum of a 1D, 2D, or 3D array.
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array of at least 1 dimension.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern double MinArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray);
        
        /// <summary>
        /// Alias for IndexArray.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Indices of values in Inputarray to be output</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object SubsetArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object IndexArray);
        
        /// <summary>
        /// Returns Array    Z=X+Y    Add a channel to another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">First term in sum </param>
        /// <param name="y">Second term in sum </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object AddArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object y);
        
        /// <summary>
        /// Concatenate 1-D arrays (vectors)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArrays">n x m array where n= the number of channels and m is the length of each channel vector</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object BuildArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArrays);
        
        /// <summary>
        /// Returns maximum/imax and minimum/imin with corresponding indices a 1-D array.
        /// </summary>
        /// <param name="x">Input array.</param>
        /// <param name="max">Maximum value in x.</param>
        /// <param name="imax">Index of maximum value in x.</param>
        /// <param name="min">Minimum value in x.</param>
        /// <param name="imin">Index of minimum value in x.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void MaxMin1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object max, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object imax, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object min, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object imin);
        
        /// <summary>
        /// Select subset of elements in a vector given a starting index and a length.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input vector </param>
        /// <param name="Index">Start index for desired data in x </param>
        /// <param name="Length">Length of desired subset for output. </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Subset1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Index, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Length);
        
        /// <summary>
        /// Returns Array    Z=X-Y    Subtract a channel from another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">A matrix</param>
        /// <param name="y">Another matrix</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object SubArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object y);
        
        /// <summary>
        /// Returns Array    Z=X*Y    Multiply one cwmatrix by another.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Multiplicand.</param>
        /// <param name="y">Multiplier.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object MulArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object y);
        
        /// <summary>
        /// Divide two matrices.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Divisor</param>
        /// <param name="y">Dividend</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object DivArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object y);
        
        /// <summary>
        /// Returns Array    Z=X    where   z(i,j)=abs(x(i,j))
        /// cwmatrix is used
        /// </summary>
        /// <param name="x">Input array.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object AbsArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Negates each element of an array.
        /// </summary>
        /// <param name="x">Input matrix</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object NegArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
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
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object LinEvArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object a, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object b);
        
        /// <summary>
        /// Returns Array    Z=a+bx+cx^2+dx^3+...  a,b,c,d,...are the Coeffs
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Independent variable array.</param>
        /// <param name="Coeffs">Constants a,b,c,... of series.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object PolyEvArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Coeffs);
        
        /// <summary>
        /// Returns Array    Z=a+bx    Add constant & Scale by a constant.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input variable </param>
        /// <param name="Offset">Offset </param>
        /// <param name="ScaleConst">Scale constant</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ScaleArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object Offset, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object ScaleConst);
        
        /// <summary>
        /// Returns Array    Z=b*x
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input variable</param>
        /// <param name="ScaleConst">Scale constant</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object QScaleArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object ScaleConst);
        
        /// <summary>
        /// Limit the upper & lower range of an array
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be clipped</param>
        /// <param name="Upper">Upper limit of Array</param>
        /// <param name="Lower">Lower limit of Array</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ClipArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Upper, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Lower);
        
        /// <summary>
        /// Returns Array    Z=X    Copy Array contents
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be copied.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(22)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object CopyArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Z=(X-Ave)/sDev    Normalize an array with a mean value and standard deviation.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Array to be normalized </param>
        /// <param name="ave">Mean </param>
        /// <param name="sDev">Standard deviation</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(23)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object NormalizeArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object ave, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object sDev);
        
        /// <summary>
        /// Returns Array    Z=X    1-D Array is reversed.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array that is to be reversed. </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Reverse1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Shift an array to right or left by n spaces.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array.</param>
        /// <param name="Shifts">Number of spaces to shift. </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Shift1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Shifts);
        
        /// <summary>
        /// Sorts an array in ascending or descending order and returns the a sorted array.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input array of at least 1 dimension.</param>
        /// <param name="Direction">=0 for ascending order.=1 for descending order.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(26)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Sort1D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object Direction);
        
        /// <summary>
        /// 2-Dimensional transpose
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="x">Input 2-Dimensional array</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(27)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object Transpose2D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Sum of an array
        /// </summary>
        /// <param name="x">Array that is to be summed.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(28)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object SumArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Product of all the values in an array or matrix.
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="x">Input array.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(29)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ProdArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x);
        
        /// <summary>
        /// Reshape changes the dimensions of an array while leaving elements in order.
        /// Matrix is used for this function. (Input)
        /// Matrix is used for this function. (Output)
        /// Matrix is used for this function. (Input)
        /// </summary>
        /// <param name="InputArray">Input array</param>
        /// <param name="IndexArray">Dimension sizes to which InputArray is to be reshaped.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(30)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ReshapeArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object IndexArray);
        
        /// <summary>
        /// Set all of an array's elements to zero.
        /// </summary>
        /// <param name="x">Array that is to be cleared.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(31)]
        public virtual extern void ClearArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object x);
        
        /// <summary>
        /// Set all of an array's elements to a constant.
        /// </summary>
        /// <param name="x">Array to be set to a.</param>
        /// <param name="a">Constant value to which the elements of x are to be set.</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern void SetArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object a);
        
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
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(33)]
        public virtual extern void MaxMin2D(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object x, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object max, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object imax, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object jmax, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object min, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object imin, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            ref object jmin);
        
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
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(34)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object SearchArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArray, 
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object LowerBound, 
            [global::System.Runtime.InteropServices.Optional]
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object UpperBound);
        
        /// <summary>
        /// Concatenate 1-D arrays (vectors)
        /// Matrix is used for this function. (Output)
        /// </summary>
        /// <param name="InputArrays">n x m array where n= the number of channels and m is the length of each channel vector</param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(35)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object ConcatenateArray(
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] 
            object InputArrays);
        
        /// <summary>
        /// DispId -552 is the standard COM dispatch id for an ActiveX control's About box. The
        /// runtime forwards this extern call to the COM object, so the id must match the one
        /// declared on _DCWArray. Changing it to any other value would make the call land on a
        /// different member, or fail.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(-552)]
        public virtual extern void AboutBox();
    }
}
