/*
 * Event data that carries a single trace text string.
 */
using System;

namespace BralaNex {
	public class TraceEventArgs : EventArgs
	{
		public string text;
		public TraceEventArgs(string t)
		{
			text = t;
		}
	}
}
