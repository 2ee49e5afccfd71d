/*
 * Declares the dispatch interface through which managed code calls a COM component's numeric and
 * matrix routines, with every argument carried as a VARIANT. Inputs go by value as VARIANTs built
 * from the boxed .NET value. Each ref parameter goes as a pointer to a VARIANT, and its contents
 * are copied back into the caller's variable when Invoke returns. Most methods return nothing and
 * give their results only through these ref parameters; four return a single VARIANT instead. The
 * declarations hold no state and impose no call order, so any such rule belongs to the component.
 * Managed code does not implement this ComImport interface; calls on it go through the runtime
 * callable wrapper of a COM object.
 */
using System;

namespace CWAnalysisControlsLib
{
    /// <summary>
    /// Binds to the component's interface by this GUID, so it must match the component's interface
    /// ID exactly; a changed GUID compiles but fails at run time. InterfaceIsIDispatch makes every
    /// call go through IDispatch::Invoke by DispId rather than by vtable slot. The order of members
    /// in this file therefore has no effect, but each DispId and each parameter position must match
    /// the component.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("BC58D7C1-51D4-11D0-8B74-0020AF31CEF9")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface _DCWComplex
    {
        /// <summary>
        /// The first four arguments go in by value and the last two by reference, a layout most of
        /// the binary operations here share. A double[] passed as xr becomes a one-dimensional
        /// SAFEARRAY of VT_R8; for example, a double[3] arrives with three elements. Whatever the
        /// component leaves in zr and zi is converted back on return, so a returned SAFEARRAY
        /// reaches the caller as a .NET array.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        void CxAddArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// Only argument positions travel through Invoke, never the C# parameter names. If xr and
        /// yr were swapped in this declaration, the code would still compile, and the component
        /// would receive the operands in the other order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        void CxSubArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// Because zr and zi are ref, callers must pass assignable variables; literals and
        /// properties are rejected by the compiler. The value the variable holds before the call is
        /// also sent in, so a variable left null arrives as VT_EMPTY.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        void CxMulArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// When Invoke reports a failing HRESULT, the runtime raises it as a .NET exception. The
        /// statements after the call then do not run, so zr and zi should not be read as results on
        /// that path.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        void CxDivArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// The declaration does no numeric conversion, so the VARIANT type follows the boxed value.
        /// Passing 2 sends VT_I4, 2.0 sends VT_R8 and 2.0f sends VT_R4, and the component sees
        /// whichever type the caller boxed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        void CxAdd(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// Every parameter is typed object, so the compiler accepts a double[] here as readily as a
        /// double. Only the component decides at run time whether a given VARIANT shape is
        /// acceptable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        void CxSub(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// UnmanagedType.Struct on an object parameter selects VARIANT marshaling. Every parameter
        /// and every return value in this interface uses it, so the same conversion rules apply
        /// across all calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        void CxMul(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// Output VARIANTs are turned back into objects by the runtime: VT_R8 becomes a boxed
        /// double and VT_ARRAY|VT_R8 becomes a double[]. Callers must cast to the type actually
        /// returned; casting a boxed double to float, for example, throws InvalidCastException.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        void CxDiv(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// This is the four-argument form: two VARIANTs go in by value and two come back by
        /// reference. It appears on every single-operand operation that follows.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        void CxRecip(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// A ref VARIANT is marshaled both ways. Reusing a variable from an earlier call sends its
        /// old value into this call, and the component may or may not read it before overwriting
        /// it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(10)]
        void CxSqrt(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// CxLog and CxLn have identical signatures and differ only in DispId. If the two DispIds
        /// were exchanged, each call would still compile and run, but it would reach the other
        /// routine without any error.
        /// </summary>
        [System.Runtime.InteropServices.DispId(11)]
        void CxLog(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// DispId 12 must stay distinct from 11. Invoke picks the target routine by this number
        /// alone, whatever the method is called in C#.
        /// </summary>
        [System.Runtime.InteropServices.DispId(12)]
        void CxLn(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// The argument layout matches CxSqrt, CxLog and CxLn. Only DispId 13 distinguishes this
        /// entry, so it must match the component's number for this routine.
        /// </summary>
        [System.Runtime.InteropServices.DispId(13)]
        void CxExp(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// There are five arguments, with the single by-value VARIANT a in third position, between
        /// the input pair and the output pair. Moving a after yr would send it as the first output
        /// and shift every later argument by one.
        /// </summary>
        [System.Runtime.InteropServices.DispId(14)]
        void CxPow(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object a,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// Here the parameter names carry no r/i suffix, but the layout is the same as in the other
        /// four-argument methods. x and y go in by value; Mag and Phase are ref and come back
        /// filled by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15)]
        void ToPolar(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object x,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object y,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Mag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Phase);

        /// <summary>
        /// This mirrors ToPolar: Mag and Phase are inputs here and x and y are the ref outputs. At
        /// a call site, check which of the two methods is called before deciding which variables
        /// must be assignable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16)]
        void ToRect(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Mag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Phase,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object x,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object y);

        /// <summary>
        /// The signature is identical to ToPolar; only DispId 17 differs. Scalar and array
        /// arguments both fit the object type, so the compiler cannot catch a scalar passed to this
        /// entry.
        /// </summary>
        [System.Runtime.InteropServices.DispId(17)]
        void ToPolarArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object x,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object y,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Mag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Phase);

        /// <summary>
        /// The signature is identical to ToRect, under DispId 18. As with all the ref outputs, the
        /// runtime converts the returned VARIANTs to .NET objects, and these must be cast before
        /// use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(18)]
        void ToRectArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Mag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Phase,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object x,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object y);

        /// <summary>
        /// There are eight arguments: three by-value pairs in the order xr, xi, ar, ai, br, bi,
        /// then the ref outputs yr and yi. The six inputs all share the object type, so a pair
        /// passed in the wrong slot is not detected by the compiler.
        /// </summary>
        [System.Runtime.InteropServices.DispId(19)]
        void CxLinEvArray(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object br,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object bi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// A matrix passed as a rectangular double[,] marshals to a two-dimensional SAFEARRAY; a
        /// double[3,3], for example, arrives with two dimensions of three elements each. Rr and Ri
        /// are returned by reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(20)]
        void CxCholesky(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Rr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Ri);

        /// <summary>
        /// MatrixType and OutputType are also VARIANTs, so callers pass boxed values and the
        /// accepted range is decided only by the component. The four ref outputs follow in the
        /// order Evaluereal, Evalueimag, Evectorreal, Evectorimag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(21)]
        void CxEigenValueVector(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OutputType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Evaluereal,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Evalueimag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Evectorreal,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Evectorimag);

        /// <summary>
        /// The layout is ar, ai and MatrixType by value, then br and bi by reference. MatrixType
        /// sits in third position, so dropping or moving it here would shift both outputs.
        /// </summary>
        [System.Runtime.InteropServices.DispId(22)]
        void CxGenInvMatrix(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object br,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object bi);

        /// <summary>
        /// The layout matches the element-wise binary methods: xr, xi, yr and yi in, zr and zi out
        /// by reference. The declaration puts no limit on array rank or size; any checking of the
        /// shapes happens in the component.
        /// </summary>
        [System.Runtime.InteropServices.DispId(23)]
        void CxMatrixMul(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// This is one of four methods whose result comes back as the Invoke return VARIANT rather
        /// than through a ref argument. The return: attribute marshals that result as a VARIANT,
        /// and the caller receives it as an object whose boxed type follows the returned VT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(24)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object CxMatrixRank(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Tolerance);

        /// <summary>
        /// There are eight arguments: five by value (ar, ai, yr, yi, MatrixType), then three by
        /// reference (xr, xi, Warning). The names xr and xi are outputs here even though they are
        /// inputs elsewhere, so a call site copied from another method can pass them the wrong way.
        /// </summary>
        [System.Runtime.InteropServices.DispId(25)]
        void CxGenLinEqs(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Warning);

        /// <summary>
        /// ar, ai and MatrixType go in by value; dr and di come back by reference. MatrixType is a
        /// plain VARIANT, so a boxed int and a boxed double are sent as different VT types.
        /// </summary>
        [System.Runtime.InteropServices.DispId(26)]
        void CxDeterminant(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object dr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object di);

        /// <summary>
        /// The argument layout is the same as CxMatrixMul and the element-wise binary methods. The
        /// result pair is returned through zr and zi, not as a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(27)]
        void CxDotProduct(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object zi);

        /// <summary>
        /// The result is returned directly as a VARIANT, and NormType travels as a by-value VARIANT
        /// in third position. The boxed type of the returned object depends on what the component
        /// sets, so read it through a type check or a matching cast.
        /// </summary>
        [System.Runtime.InteropServices.DispId(28)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object CxConditionNumber(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object NormType);

        /// <summary>
        /// The parameter name or is legal because C# treats or as a keyword only inside patterns.
        /// Renaming it would not affect the call, since names are not sent through Invoke.
        /// </summary>
        [System.Runtime.InteropServices.DispId(29)]
        void CxOuterProduct(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object yi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object or,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object oi);

        /// <summary>
        /// Two inputs go by value and two outputs come back by reference. With a double[,] input,
        /// the output comes back as whatever array the component returns, converted by the runtime.
        /// </summary>
        [System.Runtime.InteropServices.DispId(30)]
        void CxTranspose(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object yi);

        /// <summary>
        /// This method has six ref outputs, the most of any method here. Each needs its own
        /// variable: if one variable were passed for two outputs, it would end up holding only one
        /// of the two results after both are copied back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(31)]
        void CxSVD(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Ur,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Ui,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Sr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Si,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Vr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Vi);

        /// <summary>
        /// Two inputs go by value; TraceReal and TraceImag come back by reference. This is the same
        /// four-argument layout as CxTranspose.
        /// </summary>
        [System.Runtime.InteropServices.DispId(32)]
        void CxTrace(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object xi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object TraceReal,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object TraceImag);

        /// <summary>
        /// There are only two inputs, and the result comes back as the return VARIANT. Its boxed
        /// type is set by the component, for example a bool for VT_BOOL or an int for VT_I4, so
        /// callers should test the runtime type before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(33)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object CxCheckPosDef(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai);

        /// <summary>
        /// The argument order is MatrixType, MatrixSize, two by-value input pairs, then the
        /// Array3Real and Array3Imag outputs. MatrixSize is a VARIANT too, so an int and a double
        /// arrive as different VT types.
        /// </summary>
        [System.Runtime.InteropServices.DispId(34)]
        void CxSpecialMatrix(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixType,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object MatrixSize,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Array1Real,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Array1Imag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Array2Real,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Array2Imag,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Array3Real,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Array3Imag);

        /// <summary>
        /// Four ref outputs follow the two inputs in the order Qr, Qi, Rr, Ri. Swapping two of
        /// these lines in the declaration would deliver each result into the other variable without
        /// any error.
        /// </summary>
        [System.Runtime.InteropServices.DispId(35)]
        void CxQR(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Qr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Qi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Rr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Ri);

        /// <summary>
        /// The outputs br, bi, p and Sign are all ref VARIANTs. The component decides their types,
        /// so p and Sign may come back as non-array values and must be cast to match.
        /// </summary>
        [System.Runtime.InteropServices.DispId(36)]
        void CxLU(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object br,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object bi,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object p,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Sign);

        /// <summary>
        /// The norm value is returned directly as a VARIANT. NormType is the only selector argument
        /// and travels by value in third position.
        /// </summary>
        [System.Runtime.InteropServices.DispId(37)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object CxMatrixNorm(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object NormType);

        /// <summary>
        /// Tolerance goes in third, by value, before the two ref outputs br and bi. A null
        /// Tolerance is sent as VT_EMPTY.
        /// </summary>
        [System.Runtime.InteropServices.DispId(38)]
        void CxPseudoInverse(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Tolerance,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object br,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object bi);

        /// <summary>
        /// This has the same inputs as CxSVD but only two ref outputs, Sr and Si, and it uses a
        /// separate DispId. The two methods are not interchangeable at a call site, because the
        /// argument counts differ.
        /// </summary>
        [System.Runtime.InteropServices.DispId(39)]
        void CxSVDS(
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ar,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ai,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Sr,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            ref object Si);

        /// <summary>
        /// DispId -552 is the standard DISPID_ABOUTBOX that ActiveX containers use, by convention,
        /// to ask a control to show its about box. It takes no arguments and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
    }
}
