/*
 * Wraps a licensed COM control whose members take and return VARIANTs. Every member is extern with
 * no managed body, so each call goes to the COM object that the runtime creates from the class's
 * Guid when the wrapper is constructed. Inputs pass by value. Results come back as the returned
 * VARIANT, through ref parameters the component writes into, or both, so callers read outputs only
 * after the call returns. The class keeps no managed fields, so any state between calls lives in
 * the COM instance. Each DispId ties a member to its dispatch slot in the type library, so the
 * numbers must stay as declared.
 */
namespace CWAnalysisControlsLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because of ComImport and the Guid, `new CWDSPClass()` creates the COM object by that class
    /// ID instead of running a managed constructor, and it fails if the class is not registered.
    /// FLicensed marks the type as licensed, so creation may need a license, and FControl marks it
    /// as a control. The ComSourceInterfaces string is a null-separated list ended by a double
    /// null, and it names the single event interface here. With ClassInterfaceType.None no class
    /// interface is generated, so COM clients reach the object only through the interfaces it
    /// implements.
    /// </summary>
    [ComImport()]
    [Guid("4EE5F083-54CF-11D0-8B74-0020AF31CEF9")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("CWAnalysisControlsLib._DCWDSPEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class CWDSPClass : _DCWDSP, CWDSP, _DCWDSPEvents_Event {
        
        /// <summary>
        /// Each method here has the same attributes. InternalCall with MethodCodeType.Runtime means
        /// the runtime supplies the body. PreserveSig keeps the signature exactly as declared.
        /// MarshalAs Struct sends each object as a VARIANT, so an array, a number or null all
        /// travel the same way. A late-bound caller finds the member by its DispId, so renumbering
        /// breaks such callers. Here the three inputs go in by value and the result is the returned
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1)]
        public virtual extern object Impulse([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// The four inputs are all by value, so nothing is marshaled back to the caller except the
        /// returned VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(2)]
        public virtual extern object Pulse([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object Delay, [MarshalAs(UnmanagedType.Struct)] object Width);

        /// <summary>
        /// Every parameter is object, so the compiler accepts any argument type. A value the
        /// component cannot use is detected only at run time, inside the COM call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(3)]
        public virtual extern object Ramp([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object first, [MarshalAs(UnmanagedType.Struct)] object last);

        /// <summary>
        /// Takes two by-value inputs and returns one VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(4)]
        public virtual extern object Triangle([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp);

        /// <summary>
        /// Takes four by-value inputs and returns one VARIANT. The order of the arguments is
        /// checked only by position, so two swapped values of the same type still compile.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(5)]
        public virtual extern object SinePattern([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object Phase, [MarshalAs(UnmanagedType.Struct)] object Cycles);

        /// <summary>
        /// Takes two inputs by value, one of them Seed, and returns the result as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(6)]
        public virtual extern object Uniform([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Seed);

        /// <summary>
        /// Takes three by-value inputs, Seed last, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(7)]
        public virtual extern object WhiteNoise([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object Seed);

        /// <summary>
        /// Has the same shape as WhiteNoise above, with sDev in the middle slot instead of Amp, so
        /// a call written for one compiles against the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(8)]
        public virtual extern object GaussNoise([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object sDev, [MarshalAs(UnmanagedType.Struct)] object Seed);

        /// <summary>
        /// Takes four by-value inputs, f1 and f2 after Amp, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(9)]
        public virtual extern object Chirp([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f1, [MarshalAs(UnmanagedType.Struct)] object f2);

        /// <summary>
        /// Phase is the only ref parameter. It is marshaled in and then back out, so after the call
        /// the caller's variable holds whatever VARIANT the component left in it. Passing the same
        /// variable to the next call hands that value back in. The other five inputs, including
        /// WaveTable and Interp, are by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(10)]
        public virtual extern object ArbitraryWave([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] object WaveTable, [MarshalAs(UnmanagedType.Struct)] object Interp, [MarshalAs(UnmanagedType.Struct)] ref object Phase);

        /// <summary>
        /// C# requires a ref argument to be definitely assigned, so Phase must be set, even to
        /// null, before the call. Its value after the call is whatever the component wrote back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(11)]
        public virtual extern object SawtoothWave([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] ref object Phase);

        /// <summary>
        /// Takes four by-value inputs, including Delay and dt, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(12)]
        public virtual extern object Sinc([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object Delay, [MarshalAs(UnmanagedType.Struct)] object dt);

        /// <summary>
        /// A ref object parameter accepts only a variable whose declared type is exactly object. To
        /// pass Phase, a double local must first be boxed into an object variable, and that
        /// variable must be cast back after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(13)]
        public virtual extern object SineWave([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] ref object Phase);

        /// <summary>
        /// Takes five parameters: four by-value inputs, then Phase by reference, which is written
        /// back to the caller after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(14)]
        public virtual extern object SquareWave([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] object DutyCycle, [MarshalAs(UnmanagedType.Struct)] ref object Phase);

        /// <summary>
        /// Has the same shape as SineWave and SawtoothWave: three by-value inputs and Phase by ref,
        /// returning a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(15)]
        public virtual extern object TriangleWave([MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object Amp, [MarshalAs(UnmanagedType.Struct)] object f, [MarshalAs(UnmanagedType.Struct)] ref object Phase);

        /// <summary>
        /// Returns nothing. The results arrive only in yr and yi, which are marshaled back after
        /// the call, so each must be its own object variable, assigned beforehand. Null is allowed
        /// and goes in as an empty VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(16)]
        public virtual extern void FFT([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);

        /// <summary>
        /// Has the same parameter shape as FFT: two inputs by value and two ref outputs, yr and yi,
        /// with no return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(17)]
        public virtual extern void InvFFT([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr, [MarshalAs(UnmanagedType.Struct)] ref object yi);

        /// <summary>
        /// Takes one by-value input and writes two ref outputs, y and z. Both outputs must be
        /// assigned object variables before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(18)]
        public virtual extern void ReFFT([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object y, [MarshalAs(UnmanagedType.Struct)] ref object z);

        /// <summary>
        /// Takes two by-value inputs and writes its single result into the ref parameter yr instead
        /// of returning it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(19)]
        public virtual extern void ReInvFFT([MarshalAs(UnmanagedType.Struct)] object xr, [MarshalAs(UnmanagedType.Struct)] object xi, [MarshalAs(UnmanagedType.Struct)] ref object yr);

        /// <summary>
        /// Takes a single by-value input and returns one VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(20)]
        public virtual extern object Spectrum([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes one input and returns a VARIANT, like Spectrum above.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(21)]
        public virtual extern object FHT([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Has the same one-in, one-out shape as FHT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(22)]
        public virtual extern object InvFHT([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes two by-value inputs, x then y, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(23)]
        public virtual extern object Convolve([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y);

        /// <summary>
        /// Has the same shape as Convolve, so swapping the two calls still compiles. Only the
        /// method name tells them apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(24)]
        public virtual extern object Correlate([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y);

        /// <summary>
        /// Takes four inputs by value, including xInit and xFinal, and returns one VARIANT. None of
        /// them is written back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(25)]
        public virtual extern object Integrate([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] object xInit, [MarshalAs(UnmanagedType.Struct)] object xFinal);

        /// <summary>
        /// Has the same four-input signature as Integrate, so only the name separates the two
        /// calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(26)]
        public virtual extern object Difference([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] object xInit, [MarshalAs(UnmanagedType.Struct)] object xFinal);

        /// <summary>
        /// Takes pulsePattern as its only input and writes thirteen ref outputs. Each is marshaled
        /// back separately, so each needs its own assigned object variable, and the caller reads
        /// all thirteen after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(27)]
        public virtual extern void PulseParam([MarshalAs(UnmanagedType.Struct)] object pulsePattern, [MarshalAs(UnmanagedType.Struct)] ref object Amp, [MarshalAs(UnmanagedType.Struct)] ref object Amp90, [MarshalAs(UnmanagedType.Struct)] ref object Amp50, [MarshalAs(UnmanagedType.Struct)] ref object Amp10, [MarshalAs(UnmanagedType.Struct)] ref object Top, [MarshalAs(UnmanagedType.Struct)] ref object Base, [MarshalAs(UnmanagedType.Struct)] ref object TopOvershoot, [MarshalAs(UnmanagedType.Struct)] ref object BaseOvershoot, [MarshalAs(UnmanagedType.Struct)] ref object Delay, [MarshalAs(UnmanagedType.Struct)] ref object Width, [MarshalAs(UnmanagedType.Struct)] ref object RiseTime, [MarshalAs(UnmanagedType.Struct)] ref object FallTime, [MarshalAs(UnmanagedType.Struct)] ref object SlewRate);

        /// <summary>
        /// Takes three by-value inputs, dFact and ave after x, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(28)]
        public virtual extern object Decimate([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object dFact, [MarshalAs(UnmanagedType.Struct)] object ave);

        /// <summary>
        /// The parameters run y then x, the reverse of Convolve's x then y. Since both are object,
        /// passing them in the wrong order still compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(29)]
        public virtual extern object Deconvolve([MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes the single input Phase by value and returns one VARIANT. Unlike the wave methods,
        /// nothing is written back into Phase.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(30)]
        public virtual extern object UnWrap1D([MarshalAs(UnmanagedType.Struct)] object Phase);

        /// <summary>
        /// Takes four inputs, x, fs, fc and Order, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(31)]
        public virtual extern object BwLPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Has a signature identical to BwLPF, so the compiler cannot catch a call to the wrong
        /// one.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(32)]
        public virtual extern object BwHPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes five inputs, with fl and fh in place of the single fc, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(33)]
        public virtual extern object BwBPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Matches BwBPF parameter for parameter, so only the name distinguishes them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(34)]
        public virtual extern object BwBSF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes five inputs: Ripple comes between fc and Order. Returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(35)]
        public virtual extern object ChLPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Has the same parameters as ChLPF, and also returns one VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(36)]
        public virtual extern object ChHPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes six inputs: x, fs, fl, fh, Ripple and Order. Its DispId is 37, one below ChBPF
        /// just after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(37)]
        public virtual extern object ChBSF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Has the same six-input shape as ChBSF above.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(38)]
        public virtual extern object ChBPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Follows ChLPF's layout, with Atten in the slot where ChLPF takes Ripple.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(39)]
        public virtual extern object InvChLPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes the same five inputs as InvChLPF and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(40)]
        public virtual extern object InvChHPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes six inputs, fl and fh plus Atten and Order, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(41)]
        public virtual extern object InvChBPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Matches InvChBPF parameter for parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(42)]
        public virtual extern object InvChBSF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes six inputs: both Ripple and Atten come before Order. Returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(43)]
        public virtual extern object ElpLPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Has the same six-input signature as ElpLPF.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(44)]
        public virtual extern object ElpHPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes seven inputs, the most among the filter calls that take x, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(45)]
        public virtual extern object ElpBPF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Matches ElpBPF parameter for parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(46)]
        public virtual extern object ElpBSF([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Atten, [MarshalAs(UnmanagedType.Struct)] object Order);

        /// <summary>
        /// Takes no signal input. Its four inputs start with fs and end with WindType, and the
        /// result comes back as the returned VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(47)]
        public virtual extern object WindLPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object WindType);

        /// <summary>
        /// Has the same signature as WindLPCoef.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(48)]
        public virtual extern object WindHPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object WindType);

        /// <summary>
        /// Takes five inputs, fl and fh before n and WindType.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(49)]
        public virtual extern object WindBPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object WindType);

        /// <summary>
        /// Matches WindBPCoef exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(50)]
        public virtual extern object WindBSCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object WindType);

        /// <summary>
        /// Has the same layout as WindLPCoef, but its last input is beta.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(51)]
        public virtual extern object KsrLPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object beta);

        /// <summary>
        /// Has the same four inputs as KsrLPCoef.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(52)]
        public virtual extern object KsrHPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fc, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object beta);

        /// <summary>
        /// Takes five inputs, with fl and fh, and beta last.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(53)]
        public virtual extern object KsrBPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object beta);

        /// <summary>
        /// Matches KsrBPCoef parameter for parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(54)]
        public virtual extern object KsrBSCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object fl, [MarshalAs(UnmanagedType.Struct)] object fh, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] object beta);

        /// <summary>
        /// Returns a VARIANT and also writes delta through ref, so it produces two outputs. Seven
        /// by-value inputs come first, Bands through n.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(55)]
        public virtual extern object EquiRipple([MarshalAs(UnmanagedType.Struct)] object Bands, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object wts, [MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object Cutoffs, [MarshalAs(UnmanagedType.Struct)] object ftype, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] ref object delta);

        /// <summary>
        /// Takes four inputs by value, returns a VARIANT and writes delta back through ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(56)]
        public virtual extern object EquiRplLPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object f1, [MarshalAs(UnmanagedType.Struct)] object f2, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] ref object delta);

        /// <summary>
        /// Has the same shape as EquiRplLPCoef: fs, f1, f2 and n in, delta by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(57)]
        public virtual extern object EquiRplHPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object f1, [MarshalAs(UnmanagedType.Struct)] object f2, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] ref object delta);

        /// <summary>
        /// Takes six inputs, f1 through f4 plus fs and n, then delta by ref, and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(58)]
        public virtual extern object EquiRplBPCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object f1, [MarshalAs(UnmanagedType.Struct)] object f2, [MarshalAs(UnmanagedType.Struct)] object f3, [MarshalAs(UnmanagedType.Struct)] object f4, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] ref object delta);

        /// <summary>
        /// Matches EquiRplBPCoef parameter for parameter, including the ref delta.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(59)]
        public virtual extern object EquiRplBSCoef([MarshalAs(UnmanagedType.Struct)] object fs, [MarshalAs(UnmanagedType.Struct)] object f1, [MarshalAs(UnmanagedType.Struct)] object f2, [MarshalAs(UnmanagedType.Struct)] object f3, [MarshalAs(UnmanagedType.Struct)] object f4, [MarshalAs(UnmanagedType.Struct)] object n, [MarshalAs(UnmanagedType.Struct)] ref object delta);

        /// <summary>
        /// Takes one input, x, by value and returns a VARIANT, so the caller's x is not replaced.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(60)]
        public virtual extern object TriWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Has the same one-input, one-return shape as TriWin.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(61)]
        public virtual extern object HanWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(62)]
        public virtual extern object HamWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(63)]
        public virtual extern object BkmanWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes a second input, beta, after x.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(64)]
        public virtual extern object KsrWin([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object beta);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(65)]
        public virtual extern object BlkHarrisWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(66)]
        public virtual extern object CosTaperedWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(67)]
        public virtual extern object ExBkmanWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes a second input, Final, after x.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(68)]
        public virtual extern object ExpWin([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object Final);

        /// <summary>
        /// Takes only x and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(69)]
        public virtual extern object FlatTopWin([MarshalAs(UnmanagedType.Struct)] object x);

        /// <summary>
        /// Takes a second input, Duty, after x.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(70)]
        public virtual extern object ForceWin([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object Duty);

        /// <summary>
        /// Takes a second input, a, after x.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(71)]
        public virtual extern object GenCosWin([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object a);

        /// <summary>
        /// Returns nothing. Both results come back through the ref parameters ACEstimate and
        /// DCEstimate.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(72)]
        public virtual extern void ACDCEstimator([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] ref object ACEstimate, [MarshalAs(UnmanagedType.Struct)] ref object DCEstimate);

        /// <summary>
        /// Takes three inputs, x, Unwrap and dt. It writes three ref outputs: AmpSpectrum,
        /// PhaseSpectrum and df.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(73)]
        public virtual extern void AmpPhaseSpectrum([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object Unwrap, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] ref object AmpSpectrum, [MarshalAs(UnmanagedType.Struct)] ref object PhaseSpectrum, [MarshalAs(UnmanagedType.Struct)] ref object df);

        /// <summary>
        /// Takes x and dt, and writes AutoSpectrum and df back through ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(74)]
        public virtual extern void AutoPowerSpectrum([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] ref object AutoSpectrum, [MarshalAs(UnmanagedType.Struct)] ref object df);

        /// <summary>
        /// Takes Stimulus and Response by value and returns one VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(75)]
        public virtual extern object ImpulseResponse([MarshalAs(UnmanagedType.Struct)] object Stimulus, [MarshalAs(UnmanagedType.Struct)] object Response);

        /// <summary>
        /// Takes three inputs and writes seven ref outputs. One of them is named Impulse, the same
        /// as the method above, which is legal because a parameter name does not clash with a
        /// method name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(76)]
        public virtual extern void NetworkFunctions([MarshalAs(UnmanagedType.Struct)] object Stimulus, [MarshalAs(UnmanagedType.Struct)] object Response, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] ref object magSxy, [MarshalAs(UnmanagedType.Struct)] ref object phaseSxy, [MarshalAs(UnmanagedType.Struct)] ref object magHf, [MarshalAs(UnmanagedType.Struct)] ref object phaseHf, [MarshalAs(UnmanagedType.Struct)] ref object Coherence, [MarshalAs(UnmanagedType.Struct)] ref object Impulse, [MarshalAs(UnmanagedType.Struct)] ref object df);

        /// <summary>
        /// Takes x and WindowType, and writes y, ENBW and CoherentGain through ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(77)]
        public virtual extern void ScaledWindow([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object WindowType, [MarshalAs(UnmanagedType.Struct)] ref object y, [MarshalAs(UnmanagedType.Struct)] ref object ENBW, [MarshalAs(UnmanagedType.Struct)] ref object CoherentGain);

        /// <summary>
        /// Takes the same three inputs as NetworkFunctions, but fills only magHf, phaseHf and df.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(78)]
        public virtual extern void TransferFunction([MarshalAs(UnmanagedType.Struct)] object Stimulus, [MarshalAs(UnmanagedType.Struct)] object Response, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] ref object magHf, [MarshalAs(UnmanagedType.Struct)] ref object phaseHf, [MarshalAs(UnmanagedType.Struct)] ref object df);

        /// <summary>
        /// Takes x and y, and writes two ref outputs, reslSxy and imagSxy.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(79)]
        public virtual extern void CrossSpectrum([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] ref object reslSxy, [MarshalAs(UnmanagedType.Struct)] ref object imagSxy);

        /// <summary>
        /// Takes x, y and dt, and writes magSxy, phaseSxy and df through ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(80)]
        public virtual extern void CrossPowerSpectrum([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object y, [MarshalAs(UnmanagedType.Struct)] object dt, [MarshalAs(UnmanagedType.Struct)] ref object magSxy, [MarshalAs(UnmanagedType.Struct)] ref object phaseSxy, [MarshalAs(UnmanagedType.Struct)] ref object df);

        /// <summary>
        /// Takes six by-value inputs, including ENBW, CoherentGain and df, and writes FreqPeak and
        /// PowerPeak back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(81)]
        public virtual extern void PowerFrequencyEstimate([MarshalAs(UnmanagedType.Struct)] object AutoSpectrum, [MarshalAs(UnmanagedType.Struct)] object SearchFreq, [MarshalAs(UnmanagedType.Struct)] object ENBW, [MarshalAs(UnmanagedType.Struct)] object CoherentGain, [MarshalAs(UnmanagedType.Struct)] object df, [MarshalAs(UnmanagedType.Struct)] object Span, [MarshalAs(UnmanagedType.Struct)] ref object FreqPeak, [MarshalAs(UnmanagedType.Struct)] ref object PowerPeak);

        /// <summary>
        /// Takes x, a and b by value. It has three ref parameters, y1, x1 and y, so the values in
        /// y1 and x1 go in and come back out.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(82)]
        public virtual extern void IIRFiltering([MarshalAs(UnmanagedType.Struct)] object x, [MarshalAs(UnmanagedType.Struct)] object a, [MarshalAs(UnmanagedType.Struct)] object b, [MarshalAs(UnmanagedType.Struct)] ref object y1, [MarshalAs(UnmanagedType.Struct)] ref object x1, [MarshalAs(UnmanagedType.Struct)] ref object y);

        /// <summary>
        /// Takes seven by-value inputs and writes its single result into ConvertedSpectrum instead
        /// of returning it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(83)]
        public virtual extern void SpectrumUnitConversion([MarshalAs(UnmanagedType.Struct)] object Spectrum, [MarshalAs(UnmanagedType.Struct)] object SpectrumType, [MarshalAs(UnmanagedType.Struct)] object ScalingMode, [MarshalAs(UnmanagedType.Struct)] object DisplayUnit, [MarshalAs(UnmanagedType.Struct)] object df, [MarshalAs(UnmanagedType.Struct)] object ENBW, [MarshalAs(UnmanagedType.Struct)] object CoherentGain, [MarshalAs(UnmanagedType.Struct)] ref object ConvertedSpectrum);

        /// <summary>
        /// Takes nine by-value inputs, Type through nb, and writes a and b through ref, with no
        /// return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(84)]
        public virtual extern void ElpCoef([MarshalAs(UnmanagedType.Struct)] object Type, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] object SampleFreq, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqLow, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqHigh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object Attenuation, [MarshalAs(UnmanagedType.Struct)] object na, [MarshalAs(UnmanagedType.Struct)] object nb, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b);

        /// <summary>
        /// Uses the same layout as ElpCoef without Ripple and Attenuation, so it takes seven inputs
        /// before a and b.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(85)]
        public virtual extern void BwCoef([MarshalAs(UnmanagedType.Struct)] object Type, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] object SampleFreq, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqLow, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqHigh, [MarshalAs(UnmanagedType.Struct)] object na, [MarshalAs(UnmanagedType.Struct)] object nb, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b);

        /// <summary>
        /// Uses the same layout as BwCoef, with Ripple added before na, for eight inputs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(86)]
        public virtual extern void ChCoef([MarshalAs(UnmanagedType.Struct)] object Type, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] object SampleFreq, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqLow, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqHigh, [MarshalAs(UnmanagedType.Struct)] object Ripple, [MarshalAs(UnmanagedType.Struct)] object na, [MarshalAs(UnmanagedType.Struct)] object nb, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b);

        /// <summary>
        /// Uses the same layout as ChCoef, with Attenuation in Ripple's slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(87)]
        public virtual extern void InvChCoef([MarshalAs(UnmanagedType.Struct)] object Type, [MarshalAs(UnmanagedType.Struct)] object Order, [MarshalAs(UnmanagedType.Struct)] object SampleFreq, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqLow, [MarshalAs(UnmanagedType.Struct)] object CutoffFreqHigh, [MarshalAs(UnmanagedType.Struct)] object Attenuation, [MarshalAs(UnmanagedType.Struct)] object na, [MarshalAs(UnmanagedType.Struct)] object nb, [MarshalAs(UnmanagedType.Struct)] ref object a, [MarshalAs(UnmanagedType.Struct)] ref object b);

        /// <summary>
        /// Takes three inputs by value and returns a VARIANT. Its DispId is 89, out of step with
        /// its place in the declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(89)]
        public virtual extern object ThresholdPeakDetector([MarshalAs(UnmanagedType.Struct)] object InputArray, [MarshalAs(UnmanagedType.Struct)] object Threshold, [MarshalAs(UnmanagedType.Struct)] object Width);

        /// <summary>
        /// Takes six by-value inputs, including Initialize and EndOfData, and writes Locations,
        /// Amplitudes and SecondDerivatives through ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(96)]
        public virtual extern void PeakDetector([MarshalAs(UnmanagedType.Struct)] object InputArray, [MarshalAs(UnmanagedType.Struct)] object Threshold, [MarshalAs(UnmanagedType.Struct)] object Width, [MarshalAs(UnmanagedType.Struct)] object PeaksOrValleys, [MarshalAs(UnmanagedType.Struct)] object Initialize, [MarshalAs(UnmanagedType.Struct)] object EndOfData, [MarshalAs(UnmanagedType.Struct)] ref object Locations, [MarshalAs(UnmanagedType.Struct)] ref object Amplitudes, [MarshalAs(UnmanagedType.Struct)] ref object SecondDerivatives);

        /// <summary>
        /// This is the only member typed with an enum, CWLicenseLevel, instead of a VARIANT object.
        /// The getter and setter are both runtime-implemented and share DispId 88.
        /// </summary>
        [DispId(88)]
        public virtual extern CWLicenseLevel LicenseLevel { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }

        /// <summary>
        /// Takes no arguments and returns nothing. DispId -552 is the standard dispatch ID for an
        /// about box in OLE controls, so containers can invoke it by that number.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}
