namespace Brabeto.SECS
{
	/// <summary>
	/// Callback for a notification from another application or from within
	/// the DMH framework more specifically.  Results of some create/select/insert/update/delete
	/// type notification.
	/// </summary>
	public delegate void OpcDataEventHandler(object sender, OpcDataEventArgs e);
}
