using System;

namespace BralaNex {
	/// <summary>
	/// Carries one message received in an armed mailbox, with the mailbox a reply is sent to and
	/// the client data given to Whenever.
	/// </summary>
	public class WhenmsgEventArgs : EventArgs
	{
		public string destinationMailbox;
		public string message;
		public string replyMailbox;
		public Object clientData;
		public WhenmsgEventArgs(string destinationMailbox, string message, string replyMailbox, Object clientData)
		{
			this.destinationMailbox = destinationMailbox;
			this.message = message;
			this.replyMailbox = replyMailbox;
			this.clientData = clientData;
		}
	}
}
