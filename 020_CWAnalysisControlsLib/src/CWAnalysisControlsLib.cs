/*
 * Declares the managed view of a COM statistics control so .NET code can call it late-bound
 * through IDispatch. _DCWStat lists the callable members, each bound to the control by its DispId,
 * with every argument and return value marshalled as a VARIANT. Outputs come back through ref
 * parameters, which the caller must supply as variables and read after the call returns.
 * _DCWStatEvents is a second dispatch interface with a single member, and the delegate type
 * mirrors that member's three ref parameters so a handler can receive the same arguments. Both
 * interfaces are ComImport, so no managed implementation exists here and the runtime routes each
 * call to the COM object.
 */
namespace CWAnalysisControlsLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Not exported to COM. Its three ref object parameters line up one-for-one with
    /// NonLinearFitModelProcedure in _DCWStatEvents, so a handler can write into x, Coefficients or
    /// f and the change reaches the caller's variables; changing this signature without changing
    /// that member breaks the match.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DCWStatEvents_NonLinearFitModelProcedureEventHandler([MarshalAs(UnmanagedType.Struct)] ref object x, [MarshalAs(UnmanagedType.Struct)] ref object Coefficients, [MarshalAs(UnmanagedType.Struct)] ref object f);

    /// <summary>
    /// The Guid must equal the interface id in the control's type library, because QueryInterface
    /// uses it to find the interface. FHidden keeps the interface out of type-library browsers.
    /// InterfaceIsIDispatch means calls go through IDispatch::Invoke by DispId, so member order
    /// here does not matter but each DispId value must match the control's.
    /// </summary>
    [Guid("BA05B101-5279-11D0-8B74-0020AF31CEF9")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWStat
    {
        /// <summary>
        /// Every member is marked PreserveSig and InternalCall, so none has a managed body and the
        /// runtime performs the call. DispId -552 is the standard OLE dispatch id for an about box,
        /// unlike the small positive ids used by the other members.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
        /// <summary>
        /// The first three arguments are inputs passed by value. The seven ref arguments are passed
        /// as VARIANT references so the control can store results in them, and the caller reads
        /// each one after the call.
        /// </summary>
        [DispId(0x1a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ANOVA1Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object Level, [MarshalAs(UnmanagedType.Struct)] object k, [MarshalAs(UnmanagedType.Struct)] ref object ssa, [MarshalAs(UnmanagedType.Struct)] ref object msa, [MarshalAs(UnmanagedType.Struct)] ref object f, [MarshalAs(UnmanagedType.Struct)] ref object Sig, [MarshalAs(UnmanagedType.Struct)] ref object sse, [MarshalAs(UnmanagedType.Struct)] ref object mse, [MarshalAs(UnmanagedType.Struct)] ref object tss);
        /// <summary>
        /// Six inputs are passed by value and four ref outputs come back. Info is a single VARIANT
        /// that can carry more than one value, and it sits beside one slot each for sigA, sigB and
        /// sigAB.
        /// </summary>
        [DispId(0x1b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ANOVA2Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object levelA, [MarshalAs(UnmanagedType.Struct)] object levelB, [MarshalAs(UnmanagedType.Struct)] object L, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object b, [MarshalAs(UnmanagedType.Struct)] ref object Info, [MarshalAs(UnmanagedType.Struct)] ref object sigA, [MarshalAs(UnmanagedType.Struct)] ref object sigB, [MarshalAs(UnmanagedType.Struct)] ref object sigAB);
        /// <summary>
        /// Follows ANOVA2Way's shape and adds levelC and c as inputs. It has a sig output for every
        /// combination of A, B and C: three single factors, three pairs and the triple, seven in
        /// all.
        /// </summary>
        [DispId(0x1c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ANOVA3Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object levelA, [MarshalAs(UnmanagedType.Struct)] object levelB, [MarshalAs(UnmanagedType.Struct)] object levelC, [MarshalAs(UnmanagedType.Struct)] object L, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object b, [MarshalAs(UnmanagedType.Struct)] object c, [MarshalAs(UnmanagedType.Struct)] ref object Info, [MarshalAs(UnmanagedType.Struct)] ref object sigA, [MarshalAs(UnmanagedType.Struct)] ref object sigB, [MarshalAs(UnmanagedType.Struct)] ref object sigC, [MarshalAs(UnmanagedType.Struct)] ref object sigAB, [MarshalAs(UnmanagedType.Struct)] ref object sigAC, [MarshalAs(UnmanagedType.Struct)] ref object sigBC, [MarshalAs(UnmanagedType.Struct)] ref object sigABC);
        [DispId(0x19), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ContingencyTable([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object TestStat, [MarshalAs(UnmanagedType.Struct)] ref object Sig);
        /// <summary>
        /// ExpFit, LinFit and PolyFit share one pattern: x and y go in, then ref z, the
        /// coefficients and mse come out. PolyFit adds an Order input and returns its coefficients
        /// as one Coef VARIANT rather than as separate values.
        /// </summary>
        [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ExpFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// Value-returning members carry return: MarshalAs(Struct), so the result crosses as a
        /// VARIANT and arrives as object. The caller must cast it to the expected type, or use
        /// Convert when the VARIANT's type is not known.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object FDist([MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object m);
        /// <summary>
        /// Takes H beside y rather than x, with StdDev and Algorithm as inputs. Besides z, b and
        /// mse it also returns covar through a ref VARIANT.
        /// </summary>
        [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GenLSFit([MarshalAs(UnmanagedType.Struct)] object H, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object StdDev, [MarshalAs(UnmanagedType.Struct)] object Algorithm, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object covar, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// Histogram and Mode take the same x, xBase, xTop and Intervals inputs. Histogram returns
        /// two results, Hist and Axis, through ref arguments, while Mode returns one value
        /// directly.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Histogram([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object xBase, [MarshalAs(UnmanagedType.Struct)] object xTop, [MarshalAs(UnmanagedType.Struct)] object Intervals, [MarshalAs(UnmanagedType.Struct)] ref object Hist, [MarshalAs(UnmanagedType.Struct)] ref object Axis);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object InvFDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object m);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object InvNDist([MarshalAs(UnmanagedType.Struct)] object p);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object InvTDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object InvXXDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n);
        [DispId(0x11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LinFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object Slope, [MarshalAs(UnmanagedType.Struct)] ref object Intercept, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object TDist([MarshalAs(UnmanagedType.Struct)] object t, [MarshalAs(UnmanagedType.Struct)] object n);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object Mean([MarshalAs(UnmanagedType.Struct)] object x);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object MeanSquaredError([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object Median([MarshalAs(UnmanagedType.Struct)] object x);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object Mode([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object xBase, [MarshalAs(UnmanagedType.Struct)] object xTop, [MarshalAs(UnmanagedType.Struct)] object Intervals);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object Moment([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object Order);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object NDist([MarshalAs(UnmanagedType.Struct)] object x);
        /// <summary>
        /// Coefficients is ref, so the caller passes in a VARIANT that the control can read and
        /// overwrite, and the same name appears in the event signature. MaxIterations is Optional:
        /// C# callers may omit it and the compiler passes Type.Missing, which marshals as a
        /// missing-argument VARIANT.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object NonLinearFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object Coefficients, [MarshalAs(UnmanagedType.Struct)] ref object mse, [Optional, MarshalAs(UnmanagedType.Struct)] object MaxIterations);
        [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PolyFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object Coef, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// PolyInterp and RatInterp take the same x, y and xVal inputs and return InterpVal plus a
        /// second value by ref. That second parameter is named Error here and dError on RatInterp.
        /// </summary>
        [DispId(0x15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PolyInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal, [MarshalAs(UnmanagedType.Struct)] ref object Error);
        [DispId(0x17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RatInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal, [MarshalAs(UnmanagedType.Struct)] ref object dError);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object RMS([MarshalAs(UnmanagedType.Struct)] object x);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x18), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object Spline([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object b1, [MarshalAs(UnmanagedType.Struct)] object b2);
        /// <summary>
        /// Takes a y2 argument besides x and y. Unlike PolyInterp and RatInterp, it returns only
        /// InterpVal, with no second ref output.
        /// </summary>
        [DispId(0x16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SpInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object y2, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal);
        /// <summary>
        /// StdDev and Variance each write MeanValue as well as their own result. The second ref
        /// parameter shares its method's name, which C# allows because a parameter and the method
        /// that declares it live in different scopes.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StdDev([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object MeanValue, [MarshalAs(UnmanagedType.Struct)] ref object StdDev);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Variance([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object MeanValue, [MarshalAs(UnmanagedType.Struct)] ref object Variance);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        object XXDist([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object n);
    }

    /// <summary>
    /// Event-side dispatch interface. It is not marked FHidden, and it has its own Guid that must
    /// match the type library's id for it.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable), Guid("BA05B102-5279-11D0-8B74-0020AF31CEF9"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCWStatEvents
    {
        /// <summary>
        /// Uses DispId 1, which is also Mean's DispId in _DCWStat; there is no clash because ids
        /// only need to be unique within one interface. All three arguments are ref VARIANTs, so
        /// whichever side implements this member can replace x, Coefficients or f, and the caller
        /// sees the new values after the call returns.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void NonLinearFitModelProcedure([MarshalAs(UnmanagedType.Struct)] ref object x, [MarshalAs(UnmanagedType.Struct)] ref object Coefficients, [MarshalAs(UnmanagedType.Struct)] ref object f);
    }
}
