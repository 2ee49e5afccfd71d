/*
 * Declares the managed view of a COM dispatch interface so .NET code can call a native component's
 * members late-bound through IDispatch. Every argument and result is typed object and marshalled
 * as a VARIANT, so callers pass arrays or scalars boxed as objects and the component decides at
 * call time what it accepts. Members with a return value hand back one VARIANT. Members declared
 * void instead write their several results into ref parameters, which the caller must supply as
 * variables. Each member is found by its DispId, not by its position or name, so those numbers
 * must match the component's own type library.
 */
namespace CWAnalysisControlsLib
{
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// FHidden keeps the interface out of type browsers, and FDispatchable with
    /// InterfaceIsIDispatch routes calls through IDispatch::Invoke rather than a vtable. ComImport
    /// with the Guid means there is no managed implementation: casting a COM object to this
    /// interface asks that object for this exact interface id, so changing the Guid makes the cast
    /// fail.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [Guid("BC58D7C9-51D4-11D0-8B74-0020AF31CEF9")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface _DCWMatrix
    {
        
        /// <summary>
        /// Invoke receives the DispId, here 1, so renaming the method is harmless but changing the
        /// number calls a different member or fails. A null argument reaches the component as an
        /// empty VARIANT.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object DotProduct([MarshalAs(UnmanagedType.Struct)] [In] object x, [MarshalAs(UnmanagedType.Struct)] [In] object y);
        
        /// <summary>
        /// Both inputs are [In] only, so any change the component makes to them is not copied back;
        /// the returned VARIANT carries the whole result.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object MatrixMul([MarshalAs(UnmanagedType.Struct)] [In] object x, [MarshalAs(UnmanagedType.Struct)] [In] object y);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object InvMatrix([MarshalAs(UnmanagedType.Struct)] [In] object x);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Transpose([MarshalAs(UnmanagedType.Struct)] [In] object x);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Determinant([MarshalAs(UnmanagedType.Struct)] [In] object x);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Trace([MarshalAs(UnmanagedType.Struct)] [In] object x);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object LinEqs([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object y);
        
        /// <summary>
        /// The three ref parameters are marshalled in and out, so whatever the caller puts in b, p
        /// and Sign goes in as the starting VARIANT and is replaced by what the component writes
        /// before the call returns.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LU([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object p, [MarshalAs(UnmanagedType.Struct)] ref object Sign);
        
        /// <summary>
        /// Here p is an input, while LU fills a parameter of the same name by ref; the result comes
        /// back through x rather than as a return value.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ForwSub([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object y, [MarshalAs(UnmanagedType.Struct)] [In] object p, [MarshalAs(UnmanagedType.Struct)] ref object x);
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object BackSub([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object y);
        
        /// <summary>
        /// Algorithm is an input VARIANT chosen by the caller, while Q and R are both outputs
        /// written through ref, so one call yields two results.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Qr([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object Algorithm, [MarshalAs(UnmanagedType.Struct)] ref object Q, [MarshalAs(UnmanagedType.Struct)] ref object R);
        
        /// <summary>
        /// U, D and V are all written back through ref.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SVD([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] ref object U, [MarshalAs(UnmanagedType.Struct)] ref object D, [MarshalAs(UnmanagedType.Struct)] ref object V);
        
        /// <summary>
        /// Unlike SVD, this takes only the input and returns a single VARIANT, so it cannot report
        /// the three separate outputs SVD does.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SVDS([MarshalAs(UnmanagedType.Struct)] [In] object a);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Cholesky([MarshalAs(UnmanagedType.Struct)] [In] object a);
        
        /// <summary>
        /// Two outputs come back by ref: b and Warning. A caller that ignores Warning still
        /// receives b.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GenLinEqs([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object y, [MarshalAs(UnmanagedType.Struct)] [In] object MatrixType, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object Warning);
        
        /// <summary>
        /// MatrixType is passed as an extra input VARIANT alongside the matrix; its accepted values
        /// are decided by the component, not by this declaration.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GenInvMatrix([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object MatrixType);
        
        /// <summary>
        /// Tolerance travels as a VARIANT like every other argument, so a boxed number of any type
        /// is accepted here and checked only inside the component.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object PseudoInverse([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object Tolerance);
        
        /// <summary>
        /// Four separate ref outputs carry the real and imaginary parts of the values and vectors;
        /// each must be passed as its own variable.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GenEigenValueVector([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object OutputType, [MarshalAs(UnmanagedType.Struct)] ref object Evaluereal, [MarshalAs(UnmanagedType.Struct)] ref object Evalueimag, [MarshalAs(UnmanagedType.Struct)] ref object Evectorreal, [MarshalAs(UnmanagedType.Struct)] ref object Evectorimag);
        
        /// <summary>
        /// Unlike GenEigenValueVector, only two outputs are written back, with no split into real
        /// and imaginary parts.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SymEigenValueVector([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object OutputType, [MarshalAs(UnmanagedType.Struct)] ref object Evalues, [MarshalAs(UnmanagedType.Struct)] ref object Evectors);
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object OuterProduct([MarshalAs(UnmanagedType.Struct)] [In] object x, [MarshalAs(UnmanagedType.Struct)] [In] object y);
        
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GenDeterminant([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object MatrixType);
        
        /// <summary>
        /// NormType is an input VARIANT, as in MatrixNorm, which takes the same pair of arguments.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ConditionNumber([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object NormType);
        
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object MatrixRank([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object Tolerance);
        
        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object MatrixNorm([MarshalAs(UnmanagedType.Struct)] [In] object a, [MarshalAs(UnmanagedType.Struct)] [In] object NormType);
        
        /// <summary>
        /// All four arguments are inputs and the single result is returned; Array1 and Array2 are
        /// passed even where the chosen MatrixType may not use them.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SpecialMatrix([MarshalAs(UnmanagedType.Struct)] [In] object MatrixType, [MarshalAs(UnmanagedType.Struct)] [In] object MatrixSize, [MarshalAs(UnmanagedType.Struct)] [In] object Array1, [MarshalAs(UnmanagedType.Struct)] [In] object Array2);
        
        [DispId(26)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CheckPosdef([MarshalAs(UnmanagedType.Struct)] [In] object a);
        
        /// <summary>
        /// This is the only member that both returns a VARIANT and writes an extra result through a
        /// ref parameter, Norm, so callers get two values from one call.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object UnitVector([MarshalAs(UnmanagedType.Struct)] [In] object InputVector, [MarshalAs(UnmanagedType.Struct)] ref object Norm);
        
        // @DISPID (-552)
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
}
