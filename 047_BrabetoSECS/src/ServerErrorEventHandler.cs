namespace Brabeto.SECS
{
	/// <summary>
	/// Callback for a server error.
	/// </summary>
	public delegate void ServerErrorEventHandler(object sender, ServerErrorEventArgs e);
}
