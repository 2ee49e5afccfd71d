/*
 * A plain record holding flags, a client data object and a callback object.
 */
using System;

namespace BralaNex {
	internal class whenmsg_rec {
		internal int flags;
	        internal Object ClientData;
       internal Object callback;
		public whenmsg_rec() {}
	};
}
