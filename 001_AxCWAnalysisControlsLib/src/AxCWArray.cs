using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxHost = System.Windows.Forms.AxHost;

namespace AxCWAnalysisControlsLib
{
	/// <summary>
	/// Container control for CWArray, hosted on the analysis form. The program calls none of its
	/// methods, so none is wrapped; ocx is set in AttachInterfaces as in AxCWDSP.
	/// </summary>
	[AxHost.Clsid("{e7bc3923-33d4-11d0-8b73-0020af31cef9}")]
	[DesignTimeVisible(true)]
	public class AxCWArray : AxHost
	{
		private CWAnalysisControlsLib._DCWArray ocx = null;

		public AxCWArray() : base("e7bc3923-33d4-11d0-8b73-0020af31cef9")
		{
		}

		protected override void AttachInterfaces()
		{
			try
			{
				this.ocx = (CWAnalysisControlsLib._DCWArray)GetOcx();
			}
			catch (Exception)
			{
			}
		}
	}
}
