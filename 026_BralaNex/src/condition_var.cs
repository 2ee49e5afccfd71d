using System.Threading;

namespace BralaNex {
	/// <summary>
	/// Condition variable on its own Monitor lock: a waiter takes Lock, tests its condition and
	/// calls Wait, which releases the lock while it sleeps and holds it again on return.
	/// </summary>
	internal class condition_var {
		internal void Lock()
		{
			Monitor.Enter(this);
		}
		internal void Unlock()
		{
			Monitor.Exit(this);
		}
		/// <summary>
		/// Waits for a Broadcast at most ms milliseconds (-1 for no limit); false on timeout.
		/// </summary>
		internal bool Wait(int ms)
		{
			return Monitor.Wait(this, ms);
		}
		internal void Broadcast()
		{
			Monitor.PulseAll(this);
		}
	}
}
