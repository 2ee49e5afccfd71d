namespace Brabeto.SECS
{
	/// <summary>
	/// Callback that informs the user of an TraceEvent.
	/// </summary>
	public delegate void SecsTraceEventHandler(object sender, SecsTraceEventArgs e);
}
