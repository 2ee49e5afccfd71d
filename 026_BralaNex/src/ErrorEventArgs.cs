/*
 * Event data that carries an error number and its message text.
 */
using System;

namespace BralaNex {
	public class ErrorEventArgs : EventArgs
	{
		public int errnum;
		public string text;
		public ErrorEventArgs(int errnum, string text)
		{
			this.errnum = errnum;
			this.text = text;
		}
	}
}
