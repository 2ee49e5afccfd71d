/*
 * Two callback signatures for a received SECS message: one wraps the fields in event args, the
 * other passes them as separate parameters.
 */
using System;

namespace Brabeto.SECS
{
	public delegate void SecsMsgReceiveEventHandler(object sender, SecsMsgReceiveEventArgs e);
	public delegate void SecsMsgReceiveDelegate( object sender, int stream, int function, 
							  	  				 bool sendReply, int transactionID, 
												 String TsnData, String header );
}
