using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxHost = System.Windows.Forms.AxHost;

namespace AxCWAnalysisControlsLib
{
	/// <summary>
	/// Container control for CWStat. Same pattern as AxCWDSP: ocx is set only in
	/// AttachInterfaces, and while it is null every member throws InvalidActiveXStateException.
	/// Only the members the program calls are wrapped.
	/// </summary>
	[AxHost.Clsid("{ba05b103-5279-11d0-8b74-0020af31cef9}")]
	[DesignTimeVisible(true)]
	public class AxCWStat : AxHost
	{
		private CWAnalysisControlsLib._DCWStat ocx = null;

		public AxCWStat() : base("ba05b103-5279-11d0-8b74-0020af31cef9")
		{
		}

		protected override void AttachInterfaces()
		{
			try
			{
				this.ocx = (CWAnalysisControlsLib._DCWStat)GetOcx();
			}
			catch (Exception)
			{
			}
		}

		public virtual object RMS(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("RMS", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.RMS(x);
		}

		/// <summary>
		/// The mean and the deviation come back through meanValue and stdDev.
		/// </summary>
		public virtual void StdDev(object x, ref object meanValue, ref object stdDev)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("StdDev", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			this.ocx.StdDev(x, ref meanValue, ref stdDev);
		}

		public virtual object NDist(object x)
		{
			if (this.ocx == null)
			{
				throw new AxHost.InvalidActiveXStateException("NDist", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.NDist(x);
		}
	}
}
