using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Delegate for remote command event.
	/// </summary>
	public delegate void RemoteCommandEventHandler(object sender, RemoteCommandEventArgs e);
}
