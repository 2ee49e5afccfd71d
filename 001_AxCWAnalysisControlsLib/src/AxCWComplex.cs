using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxHost = System.Windows.Forms.AxHost;

namespace AxCWAnalysisControlsLib
{
	/// <summary>
	/// Container control for CWComplex, hosted on the analysis form. The program calls none of its
	/// methods, so none is wrapped; ocx is set in AttachInterfaces as in AxCWDSP.
	/// </summary>
	[AxHost.Clsid("{bc58d7c3-51d4-11d0-8b74-0020af31cef9}")]
	[DesignTimeVisible(true)]
	public class AxCWComplex : AxHost
	{
		private CWAnalysisControlsLib._DCWComplex ocx = null;

		public AxCWComplex() : base("bc58d7c3-51d4-11d0-8b74-0020af31cef9")
		{
		}

		protected override void AttachInterfaces()
		{
			try
			{
				this.ocx = (CWAnalysisControlsLib._DCWComplex)GetOcx();
			}
			catch (Exception)
			{
			}
		}
	}
}
