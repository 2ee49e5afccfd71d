using System;

namespace BralaNex {
	/// <summary>
	/// Queued text message; the caller can wait on cv for it to be handled.
	/// </summary>
	internal class dmh_msg {
		/// <summary>
		/// magic is set while live and cleared at finalization, so a stale object can be told
		/// apart.
		/// </summary>
		internal const uint DMH_MAGIC = 0xABC0BEEF;
		public uint magic;
		public String msg;
		public condition_var cv;
		public bool tooLate; /* TRUE if this message should not be sent as we have exited */
		public dmh_msg()
		{
			msg = null;
			magic = DMH_MAGIC;
			cv = new condition_var();
			tooLate = false;
		}
		~dmh_msg()
		{
			magic = 0;
		}
	}
}
