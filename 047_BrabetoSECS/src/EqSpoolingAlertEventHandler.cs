using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Delegate for the event args for an equipment spool posted condition.
	/// </summary>
	public delegate void EqSpoolingAlertEventHandler(object sender, EqSpoolingAlertEventArgs e);
}
