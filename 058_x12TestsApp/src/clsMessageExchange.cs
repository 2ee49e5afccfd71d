/*
 * Routes events named by a string to subscribers. "SuspendFlag" stores the global suspend flag and
 * raises HdwReinit only when the flag clears. "Settled" raises SettlingChanged with a boolean, and
 * any other name is ignored.
 */
using System;

namespace x12TestsApp
{
	public class clsMessageExchange
	{
		public event HdwReinitEventHandler HdwReinit
		{
			add { HdwReinitEvent += value; }
			remove { HdwReinitEvent -= value; }
		}

		private HdwReinitEventHandler HdwReinitEvent;

		public event SettlingChangedEventHandler SettlingChanged
		{
			add { SettlingChangedEvent += value; }
			remove { SettlingChangedEvent -= value; }
		}

		private SettlingChangedEventHandler SettlingChangedEvent;
		public string Message { get; set; }
		public float Progress { get; set; }

		public delegate void HdwReinitEventHandler();

		public delegate void SettlingChangedEventHandler(bool settled);

		public void DoEvent(object srcobj, string eventtype, params object[] p)
		{
			switch (eventtype)
			{
				case "SuspendFlag":
					// p[0] must be present and convertible to bool, or this throws.
					modMain.GSuspendAll = Convert.ToBoolean(p[0]);
					if (modMain.GSuspendAll)
					{
						return;
					}
					// The null check skips raising the event when nobody has subscribed.
					if (HdwReinitEvent != null)
					{
						HdwReinitEvent();
					}
					break;
				case "Settled":
					if (SettlingChangedEvent != null)
					{
						SettlingChangedEvent(Convert.ToBoolean(p[0]));
					}
					break;
			}
		}
	}

}
