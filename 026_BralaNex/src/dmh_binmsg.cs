namespace BralaNex {
	/// <summary>
	/// Binary counterpart of dmh_msg, carrying raw bytes instead of a string.
	/// </summary>
	internal class dmh_binmsg {
		internal const uint DMH_MAGIC = 0xABC0BEEF;
		internal uint magic;
		internal byte [] msg;
		internal condition_var cv;
		public bool tooLate; /* TRUE if this message should not be sent as we have exited */
		internal dmh_binmsg()
		{
			msg = null;
			magic = DMH_MAGIC;
			cv = new condition_var();
			tooLate = false;
		}
		~dmh_binmsg()
		{
			magic = 0;
		}
	}
}
