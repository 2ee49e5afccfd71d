/*
 * Declares the late-bound COM contract through which .NET code reaches the DSP control's
 * functions. It covers signal generation, FFT, convolution, filtering, window and
 * filter-coefficient design, and spectrum and peak analysis. Because the interface is
 * IDispatch-only, each member is matched to the control solely by its DispId. Members can
 * therefore be reordered freely, but changing a DispId breaks the binding. Results come back
 * either as the single returned VARIANT or, for void members, through ref VARIANT parameters that
 * the control fills in.
 */
namespace CWAnalysisControlsLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Dispatch interface of the DSP control, as CWDSPClass implements it and AxCWDSP calls it
    /// through ocx. Dispatch-only: each call goes through IDispatch by DispId, and every object
    /// argument or result crosses as a VARIANT.
    /// </summary>
    [ComImport]
    [Guid("4EE5F081-54CF-11D0-8B74-0020AF31CEF9")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DCWDSP
    {
        /// <summary>
        /// A property shares one DispId for get and set; the runtime issues a property-get or
        /// property-put invoke on DispId 88 depending on the access.
        /// </summary>
        [DispId(88)] CWLicenseLevel LicenseLevel { get; set; }
        /// <summary>
        /// DispIds 1 to 15 take n as their first argument and return their whole result as one
        /// VARIANT, with no ref outputs except Phase on some later members.
        /// </summary>
        [DispId(1)] object Impulse(object n, object Amp, object Index);
        [DispId(2)] object Pulse(object n, object Amp, object Delay, object Width);
        [DispId(3)] object Ramp(object n, object first, object last);
        [DispId(4)] object Triangle(object n, object Amp);
        [DispId(5)] object SinePattern(object n, object Amp, object Phase, object Cycles);
        [DispId(6)] object Uniform(object n, object Seed);
        [DispId(7)] object WhiteNoise(object n, object Amp, object Seed);
        [DispId(8)] object GaussNoise(object n, object sDev, object Seed);
        [DispId(9)] object Chirp(object n, object Amp, object f1, object f2);
        /// <summary>
        /// Phase is passed by reference, so the control can write a value back into the caller's
        /// variable after generating the output. The same holds for the sawtooth, sine, square and
        /// triangle waves below.
        /// </summary>
        [DispId(10)] object ArbitraryWave(object n, object Amp, object f, object WaveTable, object Interp, ref object Phase);
        [DispId(11)] object SawtoothWave(object n, object Amp, object f, ref object Phase);
        [DispId(12)] object Sinc(object n, object Amp, object Delay, object dt);
        [DispId(13)] object SineWave(object n, object Amp, object f, ref object Phase);
        [DispId(14)] object SquareWave(object n, object Amp, object f, object DutyCycle, ref object Phase);
        [DispId(15)] object TriangleWave(object n, object Amp, object f, ref object Phase);
        /// <summary>
        /// The transform outputs yr and yi are ref parameters, so the caller must pass variables
        /// that receive the results; the call itself returns nothing.
        /// </summary>
        [DispId(16)] void FFT(object xr, object xi, ref object yr, ref object yi);
        [DispId(17)] void InvFFT(object xr, object xi, ref object yr, ref object yi);
        /// <summary>
        /// Takes one input x and hands two results back through y and z.
        /// </summary>
        [DispId(18)] void ReFFT(object x, ref object y, ref object z);
        /// <summary>
        /// Takes two inputs xr and xi but only one ref output, yr.
        /// </summary>
        [DispId(19)] void ReInvFFT(object xr, object xi, ref object yr);
        /// <summary>
        /// DispIds 20 to 30 return their single result directly as the call's value.
        /// </summary>
        [DispId(20)] object Spectrum(object x);
        [DispId(21)] object FHT(object x);
        [DispId(22)] object InvFHT(object x);
        [DispId(23)] object Convolve(object x, object y);
        [DispId(24)] object Correlate(object x, object y);
        [DispId(25)] object Integrate(object x, object dt, object xInit, object xFinal);
        [DispId(26)] object Difference(object x, object dt, object xInit, object xFinal);
        /// <summary>
        /// Only pulsePattern is an input; all thirteen remaining parameters are ref outputs that
        /// the control fills during one call.
        /// </summary>
        [DispId(27)] void PulseParam(object pulsePattern, ref object Amp, ref object Amp90, ref object Amp50, ref object Amp10, ref object Top, ref object Base, ref object TopOvershoot, ref object BaseOvershoot, ref object Delay, ref object Width, ref object RiseTime, ref object FallTime, ref object SlewRate);
        [DispId(28)] object Decimate(object x, object dFact, object ave);
        [DispId(29)] object Deconvolve(object y, object x);
        [DispId(30)] object UnWrap1D(object Phase);
        /// <summary>
        /// DispIds 31 to 46 take the signal x and fs first and return the filtered result. The
        /// low/high-pass forms take one cutoff fc, while the band forms take the pair fl and fh.
        /// </summary>
        [DispId(31)] object BwLPF(object x, object fs, object fc, object Order);
        [DispId(32)] object BwHPF(object x, object fs, object fc, object Order);
        [DispId(33)] object BwBPF(object x, object fs, object fl, object fh, object Order);
        [DispId(34)] object BwBSF(object x, object fs, object fl, object fh, object Order);
        [DispId(35)] object ChLPF(object x, object fs, object fc, object Ripple, object Order);
        [DispId(36)] object ChHPF(object x, object fs, object fc, object Ripple, object Order);
        [DispId(37)] object ChBSF(object x, object fs, object fl, object fh, object Ripple, object Order);
        [DispId(38)] object ChBPF(object x, object fs, object fl, object fh, object Ripple, object Order);
        [DispId(39)] object InvChLPF(object x, object fs, object fc, object Atten, object Order);
        [DispId(40)] object InvChHPF(object x, object fs, object fc, object Atten, object Order);
        [DispId(41)] object InvChBPF(object x, object fs, object fl, object fh, object Atten, object Order);
        [DispId(42)] object InvChBSF(object x, object fs, object fl, object fh, object Atten, object Order);
        [DispId(43)] object ElpLPF(object x, object fs, object fc, object Ripple, object Atten, object Order);
        [DispId(44)] object ElpHPF(object x, object fs, object fc, object Ripple, object Atten, object Order);
        [DispId(45)] object ElpBPF(object x, object fs, object fl, object fh, object Ripple, object Atten, object Order);
        [DispId(46)] object ElpBSF(object x, object fs, object fl, object fh, object Ripple, object Atten, object Order);
        /// <summary>
        /// DispIds 47 to 54 take no input signal; they return a coefficient set built from fs, the
        /// cutoffs, n and a window type or beta.
        /// </summary>
        [DispId(47)] object WindLPCoef(object fs, object fc, object n, object WindType);
        [DispId(48)] object WindHPCoef(object fs, object fc, object n, object WindType);
        [DispId(49)] object WindBPCoef(object fs, object fl, object fh, object n, object WindType);
        [DispId(50)] object WindBSCoef(object fs, object fl, object fh, object n, object WindType);
        [DispId(51)] object KsrLPCoef(object fs, object fc, object n, object beta);
        [DispId(52)] object KsrHPCoef(object fs, object fc, object n, object beta);
        [DispId(53)] object KsrBPCoef(object fs, object fl, object fh, object n, object beta);
        [DispId(54)] object KsrBSCoef(object fs, object fl, object fh, object n, object beta);
        /// <summary>
        /// Besides returning the coefficients, the equi-ripple designers write a second result back
        /// through delta.
        /// </summary>
        [DispId(55)] object EquiRipple(object Bands, object a, object wts, object fs, object Cutoffs, object ftype, object n, ref object delta);
        [DispId(56)] object EquiRplLPCoef(object fs, object f1, object f2, object n, ref object delta);
        [DispId(57)] object EquiRplHPCoef(object fs, object f1, object f2, object n, ref object delta);
        [DispId(58)] object EquiRplBPCoef(object fs, object f1, object f2, object f3, object f4, object n, ref object delta);
        [DispId(59)] object EquiRplBSCoef(object fs, object f1, object f2, object f3, object f4, object n, ref object delta);
        /// <summary>
        /// DispIds 60 to 71 take the data x and return the windowed result. A few of them also take
        /// one extra shaping argument: beta, Final, Duty or a.
        /// </summary>
        [DispId(60)] object TriWin(object x);
        [DispId(61)] object HanWin(object x);
        [DispId(62)] object HamWin(object x);
        [DispId(63)] object BkmanWin(object x);
        [DispId(64)] object KsrWin(object x, object beta);
        [DispId(65)] object BlkHarrisWin(object x);
        [DispId(66)] object CosTaperedWin(object x);
        [DispId(67)] object ExBkmanWin(object x);
        [DispId(68)] object ExpWin(object x, object Final);
        [DispId(69)] object FlatTopWin(object x);
        [DispId(70)] object ForceWin(object x, object Duty);
        [DispId(71)] object GenCosWin(object x, object a);
        /// <summary>
        /// Returns nothing directly; both estimates come back through the ref parameters.
        /// </summary>
        [DispId(72)] void ACDCEstimator(object x, ref object ACEstimate, ref object DCEstimate);
        /// <summary>
        /// Unwrap and dt are inputs, while df is returned beside the two spectra through a ref
        /// parameter.
        /// </summary>
        [DispId(73)] void AmpPhaseSpectrum(object x, object Unwrap, object dt, ref object AmpSpectrum, ref object PhaseSpectrum, ref object df);
        [DispId(74)] void AutoPowerSpectrum(object x, object dt, ref object AutoSpectrum, ref object df);
        [DispId(75)] object ImpulseResponse(object Stimulus, object Response);
        /// <summary>
        /// Stimulus, Response and dt are the only inputs; the seven ref parameters after them all
        /// carry results back.
        /// </summary>
        [DispId(76)] void NetworkFunctions(object Stimulus, object Response, object dt, ref object magSxy, ref object phaseSxy, ref object magHf, ref object phaseHf, ref object Coherence, ref object Impulse, ref object df);
        /// <summary>
        /// y receives the windowed data, and ENBW and CoherentGain receive values that later
        /// members such as PowerFrequencyEstimate and SpectrumUnitConversion take as inputs.
        /// </summary>
        [DispId(77)] void ScaledWindow(object x, object WindowType, ref object y, ref object ENBW, ref object CoherentGain);
        [DispId(78)] void TransferFunction(object Stimulus, object Response, object dt, ref object magHf, ref object phaseHf, ref object df);
        [DispId(79)] void CrossSpectrum(object x, object y, ref object reslSxy, ref object imagSxy);
        [DispId(80)] void CrossPowerSpectrum(object x, object y, object dt, ref object magSxy, ref object phaseSxy, ref object df);
        /// <summary>
        /// Takes ENBW, CoherentGain and df as inputs, so they are usually obtained first from
        /// ScaledWindow and the spectrum calls.
        /// </summary>
        [DispId(81)] void PowerFrequencyEstimate(object AutoSpectrum, object SearchFreq, object ENBW, object CoherentGain, object df, object Span, ref object FreqPeak, ref object PowerPeak);
        /// <summary>
        /// y1 and x1 are ref parameters alongside the output y, so the caller's variables for them
        /// can be rewritten by the call.
        /// </summary>
        [DispId(82)] void IIRFiltering(object x, object a, object b, ref object y1, ref object x1, ref object y);
        [DispId(83)] void SpectrumUnitConversion(object Spectrum, object SpectrumType, object ScalingMode, object DisplayUnit, object df, object ENBW, object CoherentGain, ref object ConvertedSpectrum);
        /// <summary>
        /// DispIds 84 to 87 choose the filter kind through Type and return the coefficient sets a
        /// and b through ref parameters. na and nb are passed as plain inputs.
        /// </summary>
        [DispId(84)] void ElpCoef(object Type, object Order, object SampleFreq, object CutoffFreqLow, object CutoffFreqHigh, object Ripple, object Attenuation, object na, object nb, ref object a, ref object b);
        [DispId(85)] void BwCoef(object Type, object Order, object SampleFreq, object CutoffFreqLow, object CutoffFreqHigh, object na, object nb, ref object a, ref object b);
        [DispId(86)] void ChCoef(object Type, object Order, object SampleFreq, object CutoffFreqLow, object CutoffFreqHigh, object Ripple, object na, object nb, ref object a, ref object b);
        [DispId(87)] void InvChCoef(object Type, object Order, object SampleFreq, object CutoffFreqLow, object CutoffFreqHigh, object Attenuation, object na, object nb, ref object a, ref object b);
        /// <summary>
        /// DispIds are fixed values, not positions, so 89 and 96 follow LicenseLevel's 88 without
        /// needing to be consecutive.
        /// </summary>
        [DispId(89)] object ThresholdPeakDetector(object InputArray, object Threshold, object Width);
        /// <summary>
        /// Initialize and EndOfData are inputs passed on each call; Locations, Amplitudes and
        /// SecondDerivatives are ref outputs.
        /// </summary>
        [DispId(96)] void PeakDetector(object InputArray, object Threshold, object Width, object PeaksOrValleys, object Initialize, object EndOfData, ref object Locations, ref object Amplitudes, ref object SecondDerivatives);
        /// <summary>
        /// -552 is the standard OLE control DispId for showing a control's about box.
        /// </summary>
        [DispId(-552)] void AboutBox();
    }
}
