/*
 * Declares a managed wrapper for a registered COM control that offers complex-number, array and
 * matrix routines and an About box, and none of its methods has a managed body. The runtime's COM
 * interop forwards each call on an instance to the native object named by the class GUID, and that
 * object does all the computation. Every argument travels as a VARIANT. Inputs go in as plain
 * objects, and results come back either through ref parameters that the native side overwrites or,
 * for four methods, as a returned object. The managed side holds no state; any state lives in the
 * native control.
 */
namespace CWAnalysisControlsLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The flags mark the coclass as creatable, licensed and an ActiveX control. Creating it with
    /// new therefore needs the native class to be registered, and because it is licensed, creation
    /// may also need a runtime license. The GUID must match the registered class ID exactly, and
    /// ComImport makes the runtime create that COM object rather than a managed one.
    /// ComSourceInterfaces names the event interface as a null-separated list that ends in two
    /// nulls. ClassInterfaceType.None means no class interface is generated, so callers reach the
    /// members through the listed interfaces.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [Guid("BC58D7C3-51D4-11D0-8B74-0020AF31CEF9")]
    [ComSourceInterfaces("CWAnalysisControlsLib._DCWComplexEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class CWComplexClass : _DCWComplex, CWComplex, _DCWComplexEvents_Event {
        
        /// <summary>
        /// Each DispId ties its member to the dispatch ID the native object uses, so changing or
        /// swapping one sends calls to a different routine or to none. The extern InternalCall pair
        /// means the runtime supplies the implementation. Here four inputs are passed by value and
        /// the last two ref arguments receive the output. The caller must pass assignable
        /// variables, and whatever they already hold is sent in and then replaced.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxAddArray([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// Has the same six-argument shape as CxAddArray. The compiler cannot check the type or
        /// length of arrays held in these VARIANTs, so any mismatch can only show up on the native
        /// side at call time.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSubArray([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// Takes the same positional layout of four inputs followed by two ref outputs, and the COM
        /// call depends on that order. Swapping two parameters here would hand values to the wrong
        /// slots without any compile error.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxMulArray([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// Closes the group at DispIds 1 to 4, which all share one signature, so only the member
        /// called decides which native routine runs.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxDivArray([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// CxAdd through CxDiv, at DispIds 5 to 8, repeat the argument list of DispIds 1 to 4. All
        /// of these take object, so passing a scalar to one group or an array to the other still
        /// compiles, and only the native object decides which shape it accepts.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxAdd([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSub([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// The ref outputs can be empty variables on entry, because the native call writes a new
        /// value into them.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxMul([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxDiv([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// From here the single-input routines take one input pair and one ref output pair. A null
        /// input is marshaled as an empty VARIANT, and its handling is left to the native code.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxRecip([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// Shares CxRecip's four-argument shape, as do DispIds 11 to 13.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSqrt([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxLog([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// CxLog and CxLn are separate dispatch IDs with identical signatures, so the member called
        /// alone picks the routine.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxLn([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxExp([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// Adds a fifth input, a, between the input pair and the outputs. Callers must pass it even
        /// when they have no value for it, because the signature has no optional parameters.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxPow([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// ToPolar and ToRect take one pair in and write the other pair through ref. The Array
        /// variants at DispIds 17 and 18 use the identical signature, so the member called, not the
        /// argument types, selects the routine.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ToPolar([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object Mag, [MarshalAs(UnmanagedType.Struct)] ref object Phase);
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ToRect([MarshalAs(UnmanagedType.Struct)] object Mag, [MarshalAs(UnmanagedType.Struct)] object Phase, [MarshalAs(UnmanagedType.Struct)] ref object x, [MarshalAs(UnmanagedType.Struct)] ref object y);
        
        /// <summary>
        /// The Mag and Phase outputs are replaced as whole values, so a caller that passes arrays
        /// in them should not expect those arrays to be filled in place.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ToPolarArray([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object Mag, [MarshalAs(UnmanagedType.Struct)] ref object Phase);
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ToRectArray([MarshalAs(UnmanagedType.Struct)] object Mag, [MarshalAs(UnmanagedType.Struct)] object Phase, [MarshalAs(UnmanagedType.Struct)] ref object x, [MarshalAs(UnmanagedType.Struct)] ref object y);
        
        /// <summary>
        /// Has the widest elementwise signature: three input pairs and one ref output pair, eight
        /// arguments in all, and none has a default.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxLinEvArray([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object br, [MarshalAs(UnmanagedType.Struct)] object bi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// Matrix routines begin here. A matrix is passed as a pair of VARIANT objects like any
        /// other input, so its dimensions do not appear in the signature and nothing here checks
        /// that it is square.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxCholesky([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] ref object Rr, [MarshalAs(UnmanagedType.Struct)] ref object Ri);
        
        /// <summary>
        /// MatrixType and OutputType are plain objects whose accepted values are defined by the
        /// native object, and this declaration does not constrain them. A single call fills all
        /// four ref outputs.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxEigenValueVector([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object MatrixType, [MarshalAs(UnmanagedType.Struct)] object OutputType, [MarshalAs(UnmanagedType.Struct)] ref object Evaluereal, [MarshalAs(UnmanagedType.Struct)] ref object Evalueimag, [MarshalAs(UnmanagedType.Struct)] ref object Evectorreal, [MarshalAs(UnmanagedType.Struct)] ref object Evectorimag);
        
        /// <summary>
        /// Takes the input pair plus MatrixType and writes one ref output pair.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxGenInvMatrix([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object MatrixType, [MarshalAs(UnmanagedType.Struct)] ref object br, [MarshalAs(UnmanagedType.Struct)] ref object bi);
        
        /// <summary>
        /// Has the same six-argument layout as the elementwise methods but a separate dispatch ID,
        /// so it is a distinct native routine rather than an overload.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxMatrixMul([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// Returns its result as the method's value, marshaled from a VARIANT, so the caller gets
        /// an object and must cast or convert it. Tolerance is passed like any other input.
        /// </summary>
        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CxMatrixRank([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object Tolerance);
        
        /// <summary>
        /// Takes five inputs, with MatrixType last, and writes three ref outputs in the same call,
        /// the last one named Warning.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxGenLinEqs([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] object MatrixType, [MarshalAs(UnmanagedType.Struct)] ref object xr, [MarshalAs(UnmanagedType.Struct)] ref object xi, [MarshalAs(UnmanagedType.Struct)] ref object Warning);
        
        /// <summary>
        /// Takes the input pair and MatrixType and writes one ref output pair.
        /// </summary>
        [DispId(26)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxDeterminant([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object MatrixType, [MarshalAs(UnmanagedType.Struct)] ref object dr, [MarshalAs(UnmanagedType.Struct)] ref object di);
        
        /// <summary>
        /// Uses the same six-argument layout as CxMatrixMul at DispId 23, and only the dispatch ID
        /// tells the two apart.
        /// </summary>
        [DispId(27)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxDotProduct([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object zr, [MarshalAs(UnmanagedType.Struct)] ref object zi);
        
        /// <summary>
        /// Like CxMatrixRank, returns one object rather than writing through ref, and takes
        /// NormType as an untyped input.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CxConditionNumber([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object NormType);
        
        /// <summary>
        /// The outputs are named or and oi. In this parameter position or is an ordinary
        /// identifier, so the declaration compiles as written.
        /// </summary>
        [DispId(29)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxOuterProduct([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] object yr, [MarshalAs(UnmanagedType.Struct)] object yi, [MarshalAs(UnmanagedType.Struct)] ref object or, [MarshalAs(UnmanagedType.Struct)] ref object oi);
        
        /// <summary>
        /// Takes one input pair and writes one ref output pair.
        /// </summary>
        [DispId(30)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxTranspose([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);
        
        /// <summary>
        /// Writes six ref outputs in three pairs from one input pair. CxSVDS at DispId 39 takes the
        /// same input but has only one output pair.
        /// </summary>
        [DispId(31)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSVD([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] ref object Ur, [MarshalAs(UnmanagedType.Struct)] ref object Ui, [MarshalAs(UnmanagedType.Struct)] ref object Sr, [MarshalAs(UnmanagedType.Struct)] ref object Si, [MarshalAs(UnmanagedType.Struct)] ref object Vr, [MarshalAs(UnmanagedType.Struct)] ref object Vi);
        
        /// <summary>
        /// Writes its result into two ref outputs even though it produces a single pair of values.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxTrace([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object TraceReal, [MarshalAs(UnmanagedType.Struct)] ref object TraceImag);
        
        /// <summary>
        /// Takes only the input pair and returns its result as an object instead of through ref.
        /// </summary>
        [DispId(33)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CxCheckPosDef([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai);
        
        /// <summary>
        /// Unlike the other methods, begins with MatrixType and MatrixSize, then takes two input
        /// pairs and writes a third pair through ref. All six inputs must be supplied.
        /// </summary>
        [DispId(34)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSpecialMatrix([MarshalAs(UnmanagedType.Struct)] object MatrixType, [MarshalAs(UnmanagedType.Struct)] object MatrixSize, [MarshalAs(UnmanagedType.Struct)] object Array1Real, [MarshalAs(UnmanagedType.Struct)] object Array1Imag, [MarshalAs(UnmanagedType.Struct)] object Array2Real, [MarshalAs(UnmanagedType.Struct)] object Array2Imag, [MarshalAs(UnmanagedType.Struct)] ref object Array3Real, [MarshalAs(UnmanagedType.Struct)] ref object Array3Imag);
        
        /// <summary>
        /// Writes four ref outputs in two pairs from one input pair.
        /// </summary>
        [DispId(35)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxQR([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] ref object Qr, [MarshalAs(UnmanagedType.Struct)] ref object Qi, [MarshalAs(UnmanagedType.Struct)] ref object Rr, [MarshalAs(UnmanagedType.Struct)] ref object Ri);
        
        /// <summary>
        /// Writes four ref outputs: the pair br and bi, then p and Sign.
        /// </summary>
        [DispId(36)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxLU([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] ref object br, [MarshalAs(UnmanagedType.Struct)] ref object bi, [MarshalAs(UnmanagedType.Struct)] ref object p, [MarshalAs(UnmanagedType.Struct)] ref object Sign);
        
        /// <summary>
        /// Shares CxConditionNumber's shape of input pair plus NormType and likewise returns one
        /// object.
        /// </summary>
        [DispId(37)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CxMatrixNorm([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object NormType);
        
        /// <summary>
        /// Places Tolerance between the input pair and the ref outputs, so its position must be
        /// kept when calling.
        /// </summary>
        [DispId(38)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxPseudoInverse([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] object Tolerance, [MarshalAs(UnmanagedType.Struct)] ref object br, [MarshalAs(UnmanagedType.Struct)] ref object bi);
        
        /// <summary>
        /// Returns a single output pair, unlike the six outputs of CxSVD.
        /// </summary>
        [DispId(39)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void CxSVDS([MarshalAs(UnmanagedType.Struct)] object ar, [MarshalAs(UnmanagedType.Struct)] object ai, [MarshalAs(UnmanagedType.Struct)] ref object Sr, [MarshalAs(UnmanagedType.Struct)] ref object Si);
        
        /// <summary>
        /// -552 is the standard dispatch ID for an ActiveX control's About box. The call takes and
        /// returns nothing, and any dialog it shows comes from the native control.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
}
