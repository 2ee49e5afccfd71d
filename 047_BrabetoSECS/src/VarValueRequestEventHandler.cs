namespace Brabeto.SECS
{
	/// <summary>
	/// Callback when somebody want to serve the value of a variable.  The handler must
	/// assign the value to all variable id's given in this request.
	/// </summary>
	public delegate void VarValueRequestEventHandler(object sender, VarValueRequestEventArgs e);
}
