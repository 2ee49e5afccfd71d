/*
 * Hosts a COM ActiveX control, identified by the class id in the attribute and the constructor,
 * inside a Windows Forms control, and exposes its properties and methods as .NET members. AxHost
 * drives the lifecycle. Once the control instance exists, AttachInterfaces stores its typed
 * interface in ocx. CreateSink then connects an event sink to the control's event connection
 * point, and DetachSink later releases that connection. Every public member follows one pattern:
 * if ocx is unset it throws InvalidActiveXStateException naming the member and the kind of access,
 * otherwise it forwards its arguments unchanged to ocx and returns what comes back.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Security.Permissions;
using System.Windows.Forms;
using Microsoft.Win32;
using AxHost = System.Windows.Forms.AxHost;

namespace AxCWAnalysisControlsLib
{
	/// <summary>
	/// Container control for CWDSP
	///</summary>
	[AxHost.Clsid("{4ee5f083-54cf-11d0-8b74-0020af31cef9}")]
	[DesignTimeVisible(true)]
	public class AxCWDSP : AxHost
	{
		/// <summary>
		/// Typed view of the hosted control. It is null until AttachInterfaces succeeds, and every
		/// public member tests it before use, so it alone decides whether a call can reach the
		/// control.
		/// </summary>
		private CWAnalysisControlsLib._DCWDSP ocx = null;
		/// <summary>
		/// Sink object handed to the connection point in CreateSink, built with a reference back to
		/// this host. It stays null until CreateSink runs.
		/// </summary>
		private AxCWDSPEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Connection handle created when the sink is attached to the control; DetachSink
		/// disconnects through it. It stays null if CreateSink threw before the handle was built.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie = null;

		/// <summary>
		/// The string passed to AxHost is the same class id as the Clsid attribute, and AxHost uses
		/// it to create the ActiveX instance, so the two values must stay identical.
		/// </summary>
		public AxCWDSP() : base("4ee5f083-54cf-11d0-8b74-0020af31cef9")
		{
			// Registers AboutBox with AxHost so the host's about-box request is routed to this
			// class. Because AboutBox checks ocx, invoking it before the control is attached
			// throws instead of showing anything.
			SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.AboutBox));
		}


		#region IAxHost Interface
		/// <summary>
		/// Called by AxHost when it is ready to receive events. It depends on AttachInterfaces
		/// having already set ocx, because the connection point is looked up on that object.
		/// </summary>
		protected override void CreateSink()
		{
			// Any failure is swallowed, such as a null ocx or the control rejecting the sink.
			// Calls into the control still work afterwards, but no events reach this host and
			// cookie may remain null.
			try
			{
				// The multicaster must exist before the cookie, because the cookie needs a sink
				// instance to attach.
				this.eventMulticaster = new AxCWDSPEventMulticaster(this);
				// Attaches the sink to the control's connection point for the _DCWDSPEvents
				// interface; the sink must implement that interface for the connection to succeed.
				this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(CWAnalysisControlsLib._DCWDSPEvents));
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Called by AxHost when it tears down the event connection; it undoes what CreateSink set
		/// up.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				// If CreateSink never produced a cookie, or the connection is already gone, the
				// exception raised here is discarded by the empty catch and teardown carries on.
				this.cookie.Disconnect();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Called by AxHost after the ActiveX instance is created. This is the only place ocx is
		/// assigned, so every member depends on it having run.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				// GetOcx returns the raw control object. If the cast to _DCWDSP fails, the
				// exception is swallowed and ocx stays null, so later calls throw
				// InvalidActiveXStateException instead of reaching the control.
				this.ocx = (CWAnalysisControlsLib._DCWDSP)GetOcx();
			}
			catch (Exception)
			{
			}
		}
		#endregion

		/// <summary>
		/// Hidden keeps the Windows Forms designer from writing this value into generated
		/// initialization code. DispId 88 gives the property the dispatch id of the matching member
		/// on the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(88)]
		public virtual CWAnalysisControlsLib.CWLicenseLevel LicenseLevel {
			get {
				// The getter and setter test ocx separately and report PropertyGet or PropertySet,
				// so the exception shows which direction of access failed.
				if (this.ocx == null)
				{
					throw new AxHost.InvalidActiveXStateException("LicenseLevel", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				// The value is read from the control on every get; this class keeps no copy of it.
				return this.ocx.LicenseLevel;
			}
			set {
				if (this.ocx == null)
				{
					throw new AxHost.InvalidActiveXStateException("LicenseLevel", AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The value goes straight to the control. Any check or rejection happens there and
				// reaches the caller through COM interop as an exception.
				this.ocx.LicenseLevel = value;
			}
		}

		/// <summary>
		/// All arguments are object, so they cross into COM as variants. The inputs pass by value,
		/// while a and b are ref so the control can write results into the caller's variables,
		/// which must be assignable and afterwards hold whatever the control placed there.
		/// </summary>
		public virtual void ElpCoef(object type, object order, object sampleFreq, object cutoffFreqLow, object cutoffFreqHigh, object ripple, object attenuation, object na, object nb, ref object a, ref object b)
		{
			if (this.ocx == null)
			{
				// Example of the shared guard: calling this before the control is attached throws
				// InvalidActiveXStateException with the name "ElpCoef" and the kind MethodInvoke,
				// and the COM call is never made.
				throw new AxHost.InvalidActiveXStateException("ElpCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ElpCoef(type, order, sampleFreq, cutoffFreqLow, cutoffFreqHigh, ripple, attenuation, na, nb, ref a, ref b);
		}

		/// <summary>
		/// Same shape as ElpCoef but without ripple and attenuation; the two ref slots again carry
		/// the outputs.
		/// </summary>
		public virtual void BwCoef(object type, object order, object sampleFreq, object cutoffFreqLow, object cutoffFreqHigh, object na, object nb, ref object a, ref object b)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BwCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.BwCoef(type, order, sampleFreq, cutoffFreqLow, cutoffFreqHigh, na, nb, ref a, ref b);
		}

		/// <summary>
		/// Takes ripple but not attenuation. Arguments are passed by position in the order the
		/// interface declares, so reordering them here would silently feed values into the wrong
		/// parameters.
		/// </summary>
		public virtual void ChCoef(object type, object order, object sampleFreq, object cutoffFreqLow, object cutoffFreqHigh, object ripple, object na, object nb, ref object a, ref object b)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ChCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ChCoef(type, order, sampleFreq, cutoffFreqLow, cutoffFreqHigh, ripple, na, nb, ref a, ref b);
		}

		/// <summary>
		/// Mirrors ChCoef, with attenuation in the slot where ChCoef takes ripple.
		/// </summary>
		public virtual void InvChCoef(object type, object order, object sampleFreq, object cutoffFreqLow, object cutoffFreqHigh, object attenuation, object na, object nb, ref object a, ref object b)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvChCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.InvChCoef(type, order, sampleFreq, cutoffFreqLow, cutoffFreqHigh, attenuation, na, nb, ref a, ref b);
		}

		/// <summary>
		/// Returns the control's result as object. Callers cast it to the type they expect, and a
		/// wrong cast fails at the call site, not here.
		/// </summary>
		public virtual object ThresholdPeakDetector(object inputArray, object threshold, object width)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ThresholdPeakDetector", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ThresholdPeakDetector(inputArray, threshold, width);
		}

		/// <summary>
		/// The three ref outputs, locations, amplitudes and secondDerivatives, are written by the
		/// control. The initialize and endOfData inputs pass through untouched like every other
		/// by-value argument.
		/// </summary>
		public virtual void PeakDetector(object inputArray, object threshold, object width, object peaksOrValleys, object initialize, object endOfData, ref object locations, ref object amplitudes, ref object secondDerivatives)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("PeakDetector", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.PeakDetector(inputArray, threshold, width, peaksOrValleys, initialize, endOfData, ref locations, ref amplitudes, ref secondDerivatives);
		}

		/// <summary>
		/// Also reached through the delegate registered in the constructor; it returns nothing and
		/// only forwards the request.
		/// </summary>
		public virtual void AboutBox()
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AboutBox();
		}

		/// <summary>
		/// The members from here through TriangleWave take n first, followed by their own
		/// arguments, and hand back the control's result as the return value.
		/// </summary>
		public virtual object Impulse(object n, object amp, object index)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Impulse", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Impulse(n, amp, index);
		}

		public virtual object Pulse(object n, object amp, object delay, object width)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Pulse", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Pulse(n, amp, delay, width);
		}

		public virtual object Ramp(object n, object first, object last)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Ramp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Ramp(n, first, last);
		}

		/// <summary>
		/// Takes only n and amp; there is no delay, phase or frequency argument to forward.
		/// </summary>
		public virtual object Triangle(object n, object amp)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Triangle", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Triangle(n, amp);
		}

		public virtual object SinePattern(object n, object amp, object phase, object cycles)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("SinePattern", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.SinePattern(n, amp, phase, cycles);
		}

		/// <summary>
		/// seed is forwarded exactly as given; whether the same seed gives the same output on
		/// repeated calls is decided by the control.
		/// </summary>
		public virtual object Uniform(object n, object seed)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Uniform", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Uniform(n, seed);
		}

		public virtual object WhiteNoise(object n, object amp, object seed)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("WhiteNoise", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.WhiteNoise(n, amp, seed);
		}

		/// <summary>
		/// Uses sDev where WhiteNoise uses amp; both put seed last.
		/// </summary>
		public virtual object GaussNoise(object n, object sDev, object seed)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("GaussNoise", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.GaussNoise(n, sDev, seed);
		}

		public virtual object Chirp(object n, object amp, object f1, object f2)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Chirp", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Chirp(n, amp, f1, f2);
		}

		/// <summary>
		/// phase is ref, so the caller's value goes into the control, and afterwards the variable
		/// holds whatever the control left there. The same variable can therefore be passed again
		/// on the next call.
		/// </summary>
		public virtual object ArbitraryWave(object n, object amp, object f, object waveTable, object interp, ref object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ArbitraryWave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ArbitraryWave(n, amp, f, waveTable, interp, ref phase);
		}

		/// <summary>
		/// Uses the same ref phase contract as ArbitraryWave, and so do SineWave, SquareWave and
		/// TriangleWave below.
		/// </summary>
		public virtual object SawtoothWave(object n, object amp, object f, ref object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("SawtoothWave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.SawtoothWave(n, amp, f, ref phase);
		}

		/// <summary>
		/// Unlike the wave members around it, this one takes delay and dt and has no ref argument.
		/// </summary>
		public virtual object Sinc(object n, object amp, object delay, object dt)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Sinc", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Sinc(n, amp, delay, dt);
		}

		public virtual object SineWave(object n, object amp, object f, ref object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("SineWave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.SineWave(n, amp, f, ref phase);
		}

		/// <summary>
		/// dutyCycle comes just before phase, matching the interface order.
		/// </summary>
		public virtual object SquareWave(object n, object amp, object f, object dutyCycle, ref object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("SquareWave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.SquareWave(n, amp, f, dutyCycle, ref phase);
		}

		public virtual object TriangleWave(object n, object amp, object f, ref object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("TriangleWave", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.TriangleWave(n, amp, f, ref phase);
		}

		/// <summary>
		/// xr and xi are inputs; yr and yi receive the outputs through ref.
		/// </summary>
		public virtual void FFT(object xr, object xi, ref object yr, ref object yi)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("FFT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.FFT(xr, xi, ref yr, ref yi);
		}

		/// <summary>
		/// Same argument list as FFT, forwarded to the control's InvFFT member.
		/// </summary>
		public virtual void InvFFT(object xr, object xi, ref object yr, ref object yi)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvFFT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.InvFFT(xr, xi, ref yr, ref yi);
		}

		/// <summary>
		/// Takes a single input x and returns two outputs, y and z, through ref.
		/// </summary>
		public virtual void ReFFT(object x, ref object y, ref object z)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ReFFT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ReFFT(x, ref y, ref z);
		}

		/// <summary>
		/// Takes two inputs but returns only one ref output, yr.
		/// </summary>
		public virtual void ReInvFFT(object xr, object xi, ref object yr)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ReInvFFT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ReInvFFT(xr, xi, ref yr);
		}

		/// <summary>
		/// Spectrum, FHT and InvFHT each take one input and hand back the result as the return
		/// value rather than through ref.
		/// </summary>
		public virtual object Spectrum(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Spectrum", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Spectrum(x);
		}

		public virtual object FHT(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("FHT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.FHT(x);
		}

		public virtual object InvFHT(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvFHT", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.InvFHT(x);
		}

		/// <summary>
		/// Convolve and Correlate forward x and y in that order; swapping them at a call site
		/// changes what the control receives.
		/// </summary>
		public virtual object Convolve(object x, object y)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Convolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Convolve(x, y);
		}

		public virtual object Correlate(object x, object y)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Correlate", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Correlate(x, y);
		}

		/// <summary>
		/// xInit and xFinal are forwarded alongside x and dt; Difference below takes exactly the
		/// same argument list.
		/// </summary>
		public virtual object Integrate(object x, object dt, object xInit, object xFinal)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Integrate", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Integrate(x, dt, xInit, xFinal);
		}

		public virtual object Difference(object x, object dt, object xInit, object xFinal)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Difference", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Difference(x, dt, xInit, xFinal);
		}

		/// <summary>
		/// There are fourteen parameters. pulsePattern is the only input, and the other thirteen
		/// are ref slots that receive the control's outputs.
		/// </summary>
		public virtual void PulseParam(object pulsePattern, ref object amp, ref object amp90, ref object amp50, ref object amp10, ref object top, ref object @base, ref object topOvershoot, ref object baseOvershoot, ref object delay, ref object width, ref object riseTime, ref object fallTime, ref object slewRate)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("PulseParam", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// @base is the C# escape for the keyword base, which lets the parameter keep its
			// interface name.
			this.ocx.PulseParam(pulsePattern, ref amp, ref amp90, ref amp50, ref amp10, ref top, ref @base, ref topOvershoot, ref baseOvershoot, ref delay, ref width, ref riseTime, ref fallTime, ref slewRate);
		}

		/// <summary>
		/// dFact and ave pass through unchanged after x.
		/// </summary>
		public virtual object Decimate(object x, object dFact, object ave)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Decimate", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Decimate(x, dFact, ave);
		}

		/// <summary>
		/// The arguments are taken as y then x, the reverse of Convolve, and are forwarded in that
		/// same order.
		/// </summary>
		public virtual object Deconvolve(object y, object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("Deconvolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Deconvolve(y, x);
		}

		/// <summary>
		/// Takes only phase and returns the control's result.
		/// </summary>
		public virtual object UnWrap1D(object phase)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("UnWrap1D", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.UnWrap1D(phase);
		}

		/// <summary>
		/// The members from BwLPF through ElpBSF share one layout. They take x first and fs second,
		/// then fc or the pair fl and fh, then any ripple or atten, and order last.
		/// </summary>
		public virtual object BwLPF(object x, object fs, object fc, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BwLPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BwLPF(x, fs, fc, order);
		}

		/// <summary>
		/// Identical arguments to BwLPF; only the member name decides which control method runs.
		/// </summary>
		public virtual object BwHPF(object x, object fs, object fc, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BwHPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BwHPF(x, fs, fc, order);
		}

		/// <summary>
		/// fl and fh are forwarded as separate values, and nothing here checks how they compare.
		/// </summary>
		public virtual object BwBPF(object x, object fs, object fl, object fh, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BwBPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BwBPF(x, fs, fl, fh, order);
		}

		public virtual object BwBSF(object x, object fs, object fl, object fh, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BwBSF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BwBSF(x, fs, fl, fh, order);
		}

		public virtual object ChLPF(object x, object fs, object fc, object ripple, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ChLPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ChLPF(x, fs, fc, ripple, order);
		}

		public virtual object ChHPF(object x, object fs, object fc, object ripple, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ChHPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ChHPF(x, fs, fc, ripple, order);
		}

		/// <summary>
		/// ChBSF is declared before ChBPF and the two have identical argument lists, so a caller
		/// choosing between them relies only on the name.
		/// </summary>
		public virtual object ChBSF(object x, object fs, object fl, object fh, object ripple, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ChBSF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ChBSF(x, fs, fl, fh, ripple, order);
		}

		public virtual object ChBPF(object x, object fs, object fl, object fh, object ripple, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ChBPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ChBPF(x, fs, fl, fh, ripple, order);
		}

		public virtual object InvChLPF(object x, object fs, object fc, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvChLPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.InvChLPF(x, fs, fc, atten, order);
		}

		/// <summary>
		/// Mirrors ChHPF, with atten in the slot where ChHPF takes ripple.
		/// </summary>
		public virtual object InvChHPF(object x, object fs, object fc, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvChHPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.InvChHPF(x, fs, fc, atten, order);
		}

		public virtual object InvChBPF(object x, object fs, object fl, object fh, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvChBPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.InvChBPF(x, fs, fl, fh, atten, order);
		}

		public virtual object InvChBSF(object x, object fs, object fl, object fh, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("InvChBSF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.InvChBSF(x, fs, fl, fh, atten, order);
		}

		/// <summary>
		/// The Elp members are the only ones here that take both ripple and atten, in that order,
		/// before order.
		/// </summary>
		public virtual object ElpLPF(object x, object fs, object fc, object ripple, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ElpLPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ElpLPF(x, fs, fc, ripple, atten, order);
		}

		public virtual object ElpHPF(object x, object fs, object fc, object ripple, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ElpHPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ElpHPF(x, fs, fc, ripple, atten, order);
		}

		public virtual object ElpBPF(object x, object fs, object fl, object fh, object ripple, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ElpBPF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ElpBPF(x, fs, fl, fh, ripple, atten, order);
		}

		public virtual object ElpBSF(object x, object fs, object fl, object fh, object ripple, object atten, object order)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ElpBSF", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ElpBSF(x, fs, fl, fh, ripple, atten, order);
		}

		/// <summary>
		/// The Wind members take fs and one or two edge frequencies, then n and windType, and
		/// return the control's result.
		/// </summary>
		public virtual object WindLPCoef(object fs, object fc, object n, object windType)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("WindLPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.WindLPCoef(fs, fc, n, windType);
		}

		public virtual object WindHPCoef(object fs, object fc, object n, object windType)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("WindHPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.WindHPCoef(fs, fc, n, windType);
		}

		public virtual object WindBPCoef(object fs, object fl, object fh, object n, object windType)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("WindBPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.WindBPCoef(fs, fl, fh, n, windType);
		}

		public virtual object WindBSCoef(object fs, object fl, object fh, object n, object windType)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("WindBSCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.WindBSCoef(fs, fl, fh, n, windType);
		}

		/// <summary>
		/// The Ksr members below use the same layout as the Wind members, with beta in place of
		/// windType.
		/// </summary>
		public virtual object KsrLPCoef(object fs, object fc, object n, object beta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("KsrLPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KsrLPCoef(fs, fc, n, beta);
		}

		public virtual object KsrHPCoef(object fs, object fc, object n, object beta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("KsrHPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KsrHPCoef(fs, fc, n, beta);
		}

		public virtual object KsrBPCoef(object fs, object fl, object fh, object n, object beta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("KsrBPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KsrBPCoef(fs, fl, fh, n, beta);
		}

		public virtual object KsrBSCoef(object fs, object fl, object fh, object n, object beta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("KsrBSCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KsrBSCoef(fs, fl, fh, n, beta);
		}

		/// <summary>
		/// delta is the only ref argument; bands, a, wts, fs, cutoffs, ftype and n are all
		/// forwarded as inputs.
		/// </summary>
		public virtual object EquiRipple(object bands, object a, object wts, object fs, object cutoffs, object ftype, object n, ref object delta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EquiRipple", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.EquiRipple(bands, a, wts, fs, cutoffs, ftype, n, ref delta);
		}

		/// <summary>
		/// The EquiRpl members take fs, two or four edge frequencies and n. Each returns delta
		/// through ref as well as the result object.
		/// </summary>
		public virtual object EquiRplLPCoef(object fs, object f1, object f2, object n, ref object delta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EquiRplLPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.EquiRplLPCoef(fs, f1, f2, n, ref delta);
		}

		public virtual object EquiRplHPCoef(object fs, object f1, object f2, object n, ref object delta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EquiRplHPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.EquiRplHPCoef(fs, f1, f2, n, ref delta);
		}

		public virtual object EquiRplBPCoef(object fs, object f1, object f2, object f3, object f4, object n, ref object delta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EquiRplBPCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.EquiRplBPCoef(fs, f1, f2, f3, f4, n, ref delta);
		}

		public virtual object EquiRplBSCoef(object fs, object f1, object f2, object f3, object f4, object n, ref object delta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("EquiRplBSCoef", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.EquiRplBSCoef(fs, f1, f2, f3, f4, n, ref delta);
		}

		/// <summary>
		/// The members from TriWin to GenCosWin take x, and some add one more argument (beta,
		/// final, duty or a). Each returns the control's result.
		/// </summary>
		public virtual object TriWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("TriWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.TriWin(x);
		}

		public virtual object HanWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("HanWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.HanWin(x);
		}

		/// <summary>
		/// Takes the same single argument as TriWin and HanWin.
		/// </summary>
		public virtual object HamWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("HamWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.HamWin(x);
		}

		public virtual object BkmanWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BkmanWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BkmanWin(x);
		}

		public virtual object KsrWin(object x, object beta)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("KsrWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KsrWin(x, beta);
		}

		public virtual object BlkHarrisWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("BlkHarrisWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.BlkHarrisWin(x);
		}

		public virtual object CosTaperedWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CosTaperedWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.CosTaperedWin(x);
		}

		public virtual object ExBkmanWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ExBkmanWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ExBkmanWin(x);
		}

		public virtual object ExpWin(object x, object final)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ExpWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ExpWin(x, final);
		}

		public virtual object FlatTopWin(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("FlatTopWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.FlatTopWin(x);
		}

		public virtual object ForceWin(object x, object duty)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ForceWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ForceWin(x, duty);
		}

		public virtual object GenCosWin(object x, object a)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("GenCosWin", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.GenCosWin(x, a);
		}

		/// <summary>
		/// Both estimates come back through ref, and the method itself returns nothing.
		/// </summary>
		public virtual void ACDCEstimator(object x, ref object aCEstimate, ref object dCEstimate)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ACDCEstimator", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ACDCEstimator(x, ref aCEstimate, ref dCEstimate);
		}

		/// <summary>
		/// unwrap and dt are inputs. ampSpectrum, phaseSpectrum and df are outputs written by the
		/// control.
		/// </summary>
		public virtual void AmpPhaseSpectrum(object x, object unwrap, object dt, ref object ampSpectrum, ref object phaseSpectrum, ref object df)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("AmpPhaseSpectrum", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AmpPhaseSpectrum(x, unwrap, dt, ref ampSpectrum, ref phaseSpectrum, ref df);
		}

		/// <summary>
		/// Like AmpPhaseSpectrum it returns df through ref, next to its single spectrum output.
		/// </summary>
		public virtual void AutoPowerSpectrum(object x, object dt, ref object autoSpectrum, ref object df)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("AutoPowerSpectrum", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.AutoPowerSpectrum(x, dt, ref autoSpectrum, ref df);
		}

		/// <summary>
		/// Unlike TransferFunction and NetworkFunctions, this one takes no dt and returns its
		/// result directly.
		/// </summary>
		public virtual object ImpulseResponse(object stimulus, object response)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ImpulseResponse", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ImpulseResponse(stimulus, response);
		}

		/// <summary>
		/// The largest output set in this class: seven ref values, from magSxy to df, are filled in
		/// one call from stimulus, response and dt.
		/// </summary>
		public virtual void NetworkFunctions(object stimulus, object response, object dt, ref object magSxy, ref object phaseSxy, ref object magHf, ref object phaseHf, ref object coherence, ref object impulse, ref object df)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("NetworkFunctions", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.NetworkFunctions(stimulus, response, dt, ref magSxy, ref phaseSxy, ref magHf, ref phaseHf, ref coherence, ref impulse, ref df);
		}

		/// <summary>
		/// Returns eNBW and coherentGain through ref alongside y. PowerFrequencyEstimate and
		/// SpectrumUnitConversion below take values with those same names as inputs.
		/// </summary>
		public virtual void ScaledWindow(object x, object windowType, ref object y, ref object eNBW, ref object coherentGain)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("ScaledWindow", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.ScaledWindow(x, windowType, ref y, ref eNBW, ref coherentGain);
		}

		/// <summary>
		/// Returns a subset of the NetworkFunctions outputs (magHf, phaseHf and df) from the same
		/// three inputs.
		/// </summary>
		public virtual void TransferFunction(object stimulus, object response, object dt, ref object magHf, ref object phaseHf, ref object df)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("TransferFunction", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.TransferFunction(stimulus, response, dt, ref magHf, ref phaseHf, ref df);
		}

		/// <summary>
		/// The parameter name reslSxy is kept as it stands. Arguments reach the control by
		/// position, so parameter names matter only to C# callers that use named arguments.
		/// </summary>
		public virtual void CrossSpectrum(object x, object y, ref object reslSxy, ref object imagSxy)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CrossSpectrum", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CrossSpectrum(x, y, ref reslSxy, ref imagSxy);
		}

		/// <summary>
		/// Takes dt where CrossSpectrum does not, and returns magnitude, phase and df through ref.
		/// </summary>
		public virtual void CrossPowerSpectrum(object x, object y, object dt, ref object magSxy, ref object phaseSxy, ref object df)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("CrossPowerSpectrum", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.CrossPowerSpectrum(x, y, dt, ref magSxy, ref phaseSxy, ref df);
		}

		/// <summary>
		/// The inputs autoSpectrum, eNBW, coherentGain and df have the names that AutoPowerSpectrum
		/// and ScaledWindow return through ref. freqPeak and powerPeak are written back by the
		/// control.
		/// </summary>
		public virtual void PowerFrequencyEstimate(object autoSpectrum, object searchFreq, object eNBW, object coherentGain, object df, object span, ref object freqPeak, ref object powerPeak)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("PowerFrequencyEstimate", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.PowerFrequencyEstimate(autoSpectrum, searchFreq, eNBW, coherentGain, df, span, ref freqPeak, ref powerPeak);
		}

		/// <summary>
		/// y1 and x1 are ref as well as y, so the values the caller passes in them reach the
		/// control and are replaced by whatever it leaves there.
		/// </summary>
		public virtual void IIRFiltering(object x, object a, object b, ref object y1, ref object x1, ref object y)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("IIRFiltering", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.IIRFiltering(x, a, b, ref y1, ref x1, ref y);
		}

		/// <summary>
		/// convertedSpectrum is the only output; the other seven arguments are forwarded as inputs.
		/// </summary>
		public virtual void SpectrumUnitConversion(object spectrum, object spectrumType, object scalingMode, object displayUnit, object df, object eNBW, object coherentGain, ref object convertedSpectrum)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("SpectrumUnitConversion", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Errors raised by the control are not caught here, unlike in the lifecycle overrides
			// above, so they reach the caller.
			this.ocx.SpectrumUnitConversion(spectrum, spectrumType, scalingMode, displayUnit, df, eNBW, coherentGain, ref convertedSpectrum);
		}
	}
}
