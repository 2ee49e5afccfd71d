namespace Brabeto.SECS
{
	/// <summary>
	/// Callback for a terminal message change event.
	/// </summary>
	public delegate void TerminalDisplayEventHandler(object sender, TerminalDisplayEventArgs e);
}
