using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Summary description for SecsMsgReceiveEventArgs.
	/// </summary>
	public class SecsMsgReceiveEventArgs : EventArgs
	{
		public int stream;
		public int function;
		public bool sendReply;
		public int transactionID;
		public String TsnData;
		/// <summary>
		/// Raw header text of the received message as given by the sender of the event.
		/// </summary>
		public String header;

		/// <summary>
		/// This is the default constructor.
		/// </summary>
		public SecsMsgReceiveEventArgs(int stream, int function, bool sendReply, int transactionID, String TsnData, String header)
		{
			this.stream = stream;
			this.function = function;
			this.sendReply = sendReply;
			this.transactionID = transactionID;
			this.TsnData = TsnData;
			this.header	= header;
		}
	}
}
