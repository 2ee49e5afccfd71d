/*
 * Exposes a native statistics object to managed code as a class whose methods are all extern
 * stubs, so each call is forwarded by the runtime's COM interop layer to the object created from
 * the GUID below. Every argument and return value is marshaled as a VARIANT, so numbers, arrays
 * and other values all travel as object and are type-checked only by the COM side at call time.
 * Methods that produce several results do not return them but write them into ref parameters,
 * which the caller reads after the call. The class keeps no fields; it also implements an event
 * interface so handlers can attach to the control's events.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace CWAnalysisControlsLib
{
    /// <summary>
    /// ComImport means that constructing this class with new creates the COM object with this GUID.
    /// The type-library flags record it as creatable, licensed and a control. ClassInterface None
    /// means no class interface is generated, so members are reached through the implemented
    /// interfaces or these stubs. The event source name ends in a double null because the attribute
    /// takes a null-delimited list.
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("CWAnalysisControlsLib._DCWStatEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [Guid("ba05b103-5279-11d0-8b74-0020af31cef9")]
    public class CWStatClass : _DCWStat, CWStat, _DCWStatEvents_Event
    {
        // Methods
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1)]
        public virtual extern object Mean([MarshalAs(UnmanagedType.Struct)] object x);
        /// <summary>
        /// Unlike Mean, which returns its value, StdDev returns nothing and writes into MeanValue
        /// and StdDev. C# requires both ref variables to be assigned before the call, though their
        /// contents may be replaced.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void StdDev([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object MeanValue, [MarshalAs(UnmanagedType.Struct)] ref object StdDev);
        /// <summary>
        /// Uses the same by-ref output pattern as StdDev. The third argument shares the method's
        /// name, but in callers it is just a variable passed with ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Variance([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object MeanValue, [MarshalAs(UnmanagedType.Struct)] ref object Variance);
        /// <summary>
        /// Takes one VARIANT and returns one, so the caller casts or converts the returned object
        /// to the numeric type it expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object RMS([MarshalAs(UnmanagedType.Struct)] object x);
        /// <summary>
        /// Order is a VARIANT too, so the compiler accepts a boxed int, a double or any object
        /// here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(5)]
        public virtual extern object Moment([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object Order);
        /// <summary>
        /// Attribute order varies between members and has no effect; the DispId is the number
        /// late-bound callers use to reach the member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object Median([MarshalAs(UnmanagedType.Struct)] object x);
        /// <summary>
        /// xBase, xTop and Intervals have no defaults, so all three must be supplied. They match
        /// the parameters that follow x in Histogram, so a caller can reuse one range for both.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(7)]
        public virtual extern object Mode([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object xBase, [MarshalAs(UnmanagedType.Struct)] object xTop, [MarshalAs(UnmanagedType.Struct)] object Intervals);
        /// <summary>
        /// Hist and Axis both come back through ref VARIANTs, so the caller unboxes each object
        /// after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void Histogram([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object xBase, [MarshalAs(UnmanagedType.Struct)] object xTop, [MarshalAs(UnmanagedType.Struct)] object Intervals, [MarshalAs(UnmanagedType.Struct)] ref object Hist, [MarshalAs(UnmanagedType.Struct)] ref object Axis);
        /// <summary>
        /// Single input and single result. The functions below it add the further inputs n and m,
        /// also as VARIANTs.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object NDist([MarshalAs(UnmanagedType.Struct)] object x);
        /// <summary>
        /// A bad type for t or n is not caught by the compiler, because both are plain objects; any
        /// error comes from the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(10)]
        public virtual extern object TDist([MarshalAs(UnmanagedType.Struct)] object t, [MarshalAs(UnmanagedType.Struct)] object n);
        /// <summary>
        /// Takes three inputs. InvFDist at DispId 15 takes p in place of f, with the same n and m.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object FDist([MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object m);
        /// <summary>
        /// Pairs with InvXXDist at DispId 0x10 in the same way that TDist pairs with InvTDist.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(12)]
        public virtual extern object XXDist([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object n);
        /// <summary>
        /// DispIds 13 to 0x10 mirror 9 to 12 one for one, each replacing the first argument with p.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InvNDist([MarshalAs(UnmanagedType.Struct)] object p);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InvTDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n);
        /// <summary>
        /// DispIds mix decimal and hex literals; both are plain ints, so 15 and 0x10 are
        /// consecutive.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InvFDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object m);
        /// <summary>
        /// Like the other value-returning members, the result is boxed and needs an explicit cast
        /// or conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x10)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InvXXDist([MarshalAs(UnmanagedType.Struct)] object p, [MarshalAs(UnmanagedType.Struct)] object n);
        /// <summary>
        /// x and y go in by value, while z, Slope, Intercept and mse come back by reference. A
        /// caller declares four object variables, passes them with ref and reads them afterwards.
        /// </summary>
        [DispId(0x11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void LinFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object Slope, [MarshalAs(UnmanagedType.Struct)] ref object Intercept, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// Same shape as LinFit, with a and b in place of Slope and Intercept.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x12)]
        public virtual extern void ExpFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// Order is an input placed before the ref outputs. Coef is a single VARIANT, so all
        /// coefficients come back in one object rather than in separate arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x13)]
        public virtual extern void PolyFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object Coef, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// Takes four inputs and fills four ref outputs. Algorithm passes through unchecked on the
        /// managed side. The DispId is written as decimal 20, which equals 0x14, keeping the
        /// sequence between 0x13 and 0x15.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern void GenLSFit([MarshalAs(UnmanagedType.Struct)] object H, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object StdDev, [MarshalAs(UnmanagedType.Struct)] object Algorithm, [MarshalAs(UnmanagedType.Struct)] ref object z, [MarshalAs(UnmanagedType.Struct)] ref object b, [MarshalAs(UnmanagedType.Struct)] ref object covar, [MarshalAs(UnmanagedType.Struct)] ref object mse);
        /// <summary>
        /// xVal is the input point. InterpVal and Error are written back by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x15)]
        public virtual extern void PolyInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal, [MarshalAs(UnmanagedType.Struct)] ref object Error);
        /// <summary>
        /// Needs the extra input y2. Unlike PolyInterp and RatInterp, it has no error output, only
        /// InterpVal.
        /// </summary>
        [DispId(0x16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SpInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object y2, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal);
        /// <summary>
        /// Same shape as PolyInterp, except the error output is named dError.
        /// </summary>
        [DispId(0x17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void RatInterp([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object xVal, [MarshalAs(UnmanagedType.Struct)] ref object InterpVal, [MarshalAs(UnmanagedType.Struct)] ref object dError);
        /// <summary>
        /// Returns its result directly instead of through ref, taking b1 and b2 after x and y.
        /// </summary>
        [DispId(0x18)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern object Spline([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object b1, [MarshalAs(UnmanagedType.Struct)] object b2);
        /// <summary>
        /// Takes one input, y, and two ref outputs, TestStat and Sig.
        /// </summary>
        [DispId(0x19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ContingencyTable([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object TestStat, [MarshalAs(UnmanagedType.Struct)] ref object Sig);
        /// <summary>
        /// Three inputs are followed by seven ref outputs in a fixed order. Because every output is
        /// object, swapping two ref variables still compiles but yields mislabelled results.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1a)]
        public virtual extern void ANOVA1Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object Level, [MarshalAs(UnmanagedType.Struct)] object k, [MarshalAs(UnmanagedType.Struct)] ref object ssa, [MarshalAs(UnmanagedType.Struct)] ref object msa, [MarshalAs(UnmanagedType.Struct)] ref object f, [MarshalAs(UnmanagedType.Struct)] ref object Sig, [MarshalAs(UnmanagedType.Struct)] ref object sse, [MarshalAs(UnmanagedType.Struct)] ref object mse, [MarshalAs(UnmanagedType.Struct)] ref object tss);
        /// <summary>
        /// Six inputs are followed by four ref outputs. Info receives one VARIANT, while sigA, sigB
        /// and sigAB each get their own slot.
        /// </summary>
        [DispId(0x1b)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ANOVA2Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object levelA, [MarshalAs(UnmanagedType.Struct)] object levelB, [MarshalAs(UnmanagedType.Struct)] object L, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object b, [MarshalAs(UnmanagedType.Struct)] ref object Info, [MarshalAs(UnmanagedType.Struct)] ref object sigA, [MarshalAs(UnmanagedType.Struct)] ref object sigB, [MarshalAs(UnmanagedType.Struct)] ref object sigAB);
        /// <summary>
        /// Extends the two-way signature with levelC and c, and adds significance outputs for C and
        /// each combination. That makes sixteen parameters: eight in and eight by ref.
        /// </summary>
        [DispId(0x1c)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ANOVA3Way([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object levelA, [MarshalAs(UnmanagedType.Struct)] object levelB, [MarshalAs(UnmanagedType.Struct)] object levelC, [MarshalAs(UnmanagedType.Struct)] object L, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object b, [MarshalAs(UnmanagedType.Struct)] object c, [MarshalAs(UnmanagedType.Struct)] ref object Info, [MarshalAs(UnmanagedType.Struct)] ref object sigA, [MarshalAs(UnmanagedType.Struct)] ref object sigB, [MarshalAs(UnmanagedType.Struct)] ref object sigC, [MarshalAs(UnmanagedType.Struct)] ref object sigAB, [MarshalAs(UnmanagedType.Struct)] ref object sigAC, [MarshalAs(UnmanagedType.Struct)] ref object sigBC, [MarshalAs(UnmanagedType.Struct)] ref object sigABC);
        /// <summary>
        /// Takes x and y by value and returns one boxed result, unlike the fitting methods that
        /// report mse through a ref argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1d)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object MeanSquaredError([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y);
        /// <summary>
        /// Both returns an object and fills Coefficients and mse by reference. Since ref carries
        /// values both ways, whatever the caller stores in Coefficients also reaches the COM side.
        /// MaxIterations is the only parameter marked Optional.
        /// </summary>
        [DispId(0x1f)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object NonLinearFit([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object Coefficients, [MarshalAs(UnmanagedType.Struct)] ref object mse, [Optional, MarshalAs(UnmanagedType.Struct)] object MaxIterations);
        /// <summary>
        /// Takes and returns nothing. Its DispId is the only negative one here, a range the COM
        /// standard reserves.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}
