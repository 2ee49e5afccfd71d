namespace Brabeto.SECS
{
	/// <summary>
	/// Callback for a value change condition on the object.
	/// </summary>
	public delegate void ValueChangeEventHandler(object sender, ValueChangeEventArgs e);
}
