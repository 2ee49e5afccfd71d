using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Summary description for Spooling.
	/// </summary>
	public class EqSpoolingAlertEventArgs : EventArgs
	{
		public string  msgid;

		public EqSpoolingAlertEventArgs(string msgid)
		{
			// Message id of the spooling alert as handed in by the caller.
			this.msgid = msgid;
		}
	}
}
