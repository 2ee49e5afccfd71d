using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Carries the text of an error reported by the SECS Server process.
	/// </summary>
	public class ServerErrorEventArgs : EventArgs
	{
		public string message;

		public ServerErrorEventArgs(string message)
		{
			this.message = message;
		}
	}
}
