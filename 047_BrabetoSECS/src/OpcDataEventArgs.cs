using System;
using Brabeto.SECS;


namespace Brabeto.SECS
{
	/// <summary>
	/// Data passed by an OpcDataEvent.
	/// </summary>
	public class OpcDataEventArgs : EventArgs
	{
		/// <summary>
		/// Type of update, create, insert, update, delete or undefined if 
		/// none of the preceding.
		/// </summary>
		public NotificationEnum notification;
		/// <summary>
		/// The name of the table changed.
		/// </summary>
		public string tablename;
		/// <summary>
		/// The names of the columns in the view.
		/// </summary>
		public string[] columns;
		/// <summary>
		/// The names of the key columns for the view.
		/// </summary>
		public string[] keyColumns;
		/// <summary>
		/// The number of rows affected by the change.
		/// </summary>
		public int		rowCount;
		/// <summary>
		/// The error descriptoin for the update, the notification is ignored
		/// if this value is not "" (meaning no error had occured).
		/// </summary>
		public string	errorInfo;
		/// <summary>
		/// The view area at the time of the change, includes the key 'columns' 
		/// and nonkey columns.
		/// </summary>
		public string[] rows;
		/// <summary>
		/// The view creation statement, only for a create notification.
		/// </summary>
		public string	createStatement;

		/// <summary>
		/// This constructor initializes all the public variables to values
		/// parsed from the raw dmh message.
		/// </summary>
		public OpcDataEventArgs(string dmhMessage)
		{
			// Fields stay at defaults unless the message has at least 7 list elements; then
			// notification is undefined, the strings null and rowCount 0.
			string[] data = SecsPort.dmh.ListSplit(dmhMessage);
			if (data.Length >= 7) //if we got an update, select, create we do this.
			{
				if (data[0].Equals("update"))
					notification = NotificationEnum.update;
				else
					if (data[0].Equals("select"))
					notification = NotificationEnum.select;
				else
					if (data[0].Equals("insert"))
					notification = NotificationEnum.insert;
				else
					if (data[0].Equals("delete"))
					notification = NotificationEnum.delete;
				else
					if (data[0].Equals("create"))
				{
					notification = NotificationEnum.create;
					// createStatement is read only for create notifications with an eighth
					// element; otherwise it stays null.
					if (data.Length >= 8)
						createStatement = data[7];
				}
				else
					notification = NotificationEnum.undefined;
				tablename = data[1];
				columns = SecsPort.dmh.ListSplit(data[2]);
				keyColumns = SecsPort.dmh.ListSplit(data[3]);
				// int.Parse throws FormatException if the row count element is not a plain
				// integer.
				rowCount = int.Parse(data[4]);
				errorInfo = data[5];
				rows = SecsPort.dmh.ListSplit(data[6]);
			}
		}
	}

	/// <summary>
	/// Reason for the notification, not created etc.
	/// </summary>
	public enum NotificationEnum 
	{
		undefined = 0,
		create = 1,
		insert = 2,
		update = 3,
		delete = 4,
		/// <summary>
		/// drop is never set by OpcDataEventArgs parsing.
		/// </summary>
		drop = 5,
		select = 6
	};
}
