using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace BralaNex {
	public delegate void WhenmsgEventHandler(object sender, WhenmsgEventArgs e);
	public delegate void TraceEventHandler(object sender, TraceEventArgs e);
	public delegate void ErrorEventHandler(object sender, ErrorEventArgs e);
	public delegate void DisconnectedEventHandler(object sender, EventArgs e);

	/// <summary>
	/// Client of the DMH message server of one group: named mailboxes reached over TCP, and the Tcl
	/// list helpers used to build and read the messages. The group's server listens on RemoteHost
	/// at port 5000 plus the sum of the group name's character codes modulo 1000. A frame in either
	/// direction is a 4-byte big-endian byte count and that many bytes of a UTF-8 Tcl list:
	///   client: hello clientID | arm mailbox | disarm mailbox | put mailbox replyMailbox message
	///   server: put mailbox replyMailbox message (a reply to replyMailbox comes back to the sender)
	/// </summary>
	public class DmhClient : IDisposable {
		[Flags]
		public enum Tracebit { Send = 1, Receive = 2, Connect = 16 }
		const int OFFLINE = 0;
		const int ONLINE = 7;
		const string TIMEOUT = "TIMEOUT";
		static int clients = 0;
		static UTF8Encoding utf8 = new UTF8Encoding(false);

		public string RemoteHost = "localhost";
		public string RemoteGroup;
		/// <summary>
		/// Seconds DoXact waits for a reply when no timeout is given.
		/// </summary>
		public int DefaultTimeout = 30;
		public Tracebit Tracebits = 0;
		public readonly string ClientID;
		public event WhenmsgEventHandler Whenmsg;
		public event TraceEventHandler Trace;
		public event ErrorEventHandler Error;
		public event DisconnectedEventHandler Disconnected;

		private int state = OFFLINE;
		private int xactCount = 0;
		private TcpClient tcp;
		private NetworkStream stream;
		private Object sendLock = new Object();
		/// <summary>
		/// Armed mailboxes (whenmsg_rec) and transactions waiting for their reply (dmh_msg), both
		/// keyed by mailbox name and guarded by their own lock.
		/// </summary>
		private Hashtable whenmsgs = new Hashtable();
		private Hashtable xacts = new Hashtable();

		public DmhClient()
		{
			ClientID = "dmh" + Process.GetCurrentProcess().Id + "_" + Interlocked.Increment(ref clients);
		}

		/// <summary>
		/// 7 while connected to the server, 0 otherwise.
		/// </summary>
		public int State {
			get { return state; }
		}

		/// <summary>
		/// Connects to the group's server; returns null when connected, else the error text.
		/// </summary>
		public string Init()
		{
			int sum = 0;
			foreach (char c in RemoteGroup)
				sum += c;
			int port = 5000 + sum % 1000;
			try {
				tcp = new TcpClient(RemoteHost, port);
			} catch (SocketException x) {
				trace(Tracebit.Connect, "connect " + RemoteGroup + " at " + RemoteHost + ":" + port + " failed: " + x.Message);
				return x.Message;
			}
			stream = tcp.GetStream();
			state = ONLINE;
			Thread reader = new Thread(new ThreadStart(ReadLoop));
			reader.IsBackground = true;
			reader.Start();
			trace(Tracebit.Connect, "connected " + RemoteGroup + " at " + RemoteHost + ":" + port + " as " + ClientID);
			put("hello", ClientID);
			return null;
		}

		/// <summary>
		/// Delivers every later message of the mailbox through Whenmsg, with clientData.
		/// </summary>
		public void Whenever(string mailbox, Object clientData = null)
		{
			whenmsg_rec rec = new whenmsg_rec();
			rec.ClientData = clientData;
			lock (whenmsgs)
				whenmsgs[mailbox] = rec;
			put("arm", mailbox);
		}

		public void Disarm(string mailbox)
		{
			lock (whenmsgs)
				whenmsgs.Remove(mailbox);
			put("disarm", mailbox);
		}

		public void Send(string mailbox, string message)
		{
			trace(Tracebit.Send, "send " + mailbox + " " + message);
			put("put", mailbox, "", message);
		}

		public string DoXact(string mailbox, string message)
		{
			return DoXact(mailbox, message, DefaultTimeout);
		}

		/// <summary>
		/// Sends the message and waits up to timeout seconds for its reply. Returns "TIMEOUT" if
		/// none came, if not connected, or if Abort ended the wait.
		/// </summary>
		public string DoXact(string mailbox, string message, int timeout)
		{
			if (state != ONLINE)
				return TIMEOUT;
			dmh_msg reply = new dmh_msg();
			string replyMailbox = ClientID + "_XACT" + Interlocked.Increment(ref xactCount);
			lock (xacts)
				xacts[replyMailbox] = reply;
			trace(Tracebit.Send, "xact " + mailbox + " " + message);
			put("put", mailbox, replyMailbox, message);
			reply.cv.Lock();
			if (reply.msg == null && !reply.tooLate)
				reply.cv.Wait(timeout * 1000);
			reply.cv.Unlock();
			lock (xacts)
				xacts.Remove(replyMailbox);
			return reply.msg == null ? TIMEOUT : reply.msg;
		}

		/// <summary>
		/// Ends every DoXact still waiting; each returns "TIMEOUT".
		/// </summary>
		public void Abort()
		{
			lock (xacts) {
				foreach (dmh_msg m in xacts.Values) {
					m.cv.Lock();
					m.tooLate = true;
					m.cv.Broadcast();
					m.cv.Unlock();
				}
			}
		}

		/// <summary>
		/// Closes the connection without raising Disconnected.
		/// </summary>
		public void Dispose()
		{
			state = OFFLINE;
			Abort();
			if (tcp != null)
				tcp.Close();
		}

		private void put(params string[] frame)
		{
			if (state != ONLINE) {
				error(0, "not connected, " + frame[0] + " " + frame[1] + " dropped");
				return;
			}
			byte[] b = utf8.GetBytes(ListJoin(frame));
			byte[] len = new byte[] {(byte)(b.Length >> 24), (byte)(b.Length >> 16), (byte)(b.Length >> 8), (byte)b.Length};
			try {
				lock (sendLock) {
					stream.Write(len, 0, 4);
					stream.Write(b, 0, b.Length);
				}
			} catch (Exception x) when (x is IOException || x is ObjectDisposedException) {
				error(0, frame[0] + " " + frame[1] + " failed: " + x.Message);
			}
		}

		/// <summary>
		/// Reads frames until the connection ends; a lost connection raises Disconnected.
		/// </summary>
		private void ReadLoop()
		{
			try {
				byte[] len = new byte[4];
				while (read(len)) {
					byte[] b = new byte[(len[0] << 24) | (len[1] << 16) | (len[2] << 8) | len[3]];
					if (!read(b))
						break;
					string[] f = ListSplit(utf8.GetString(b));
					if (f.Length == 4 && f[0] == "put")
						deliver(f[1], f[3], f[2]);
					else
						error(0, "unexpected frame from server: " + utf8.GetString(b));
				}
			} catch (Exception x) when (x is IOException || x is ObjectDisposedException) {
			}
			bool lost = (state == ONLINE);
			state = OFFLINE;
			Abort();
			if (lost && Disconnected != null)
				Disconnected(this, EventArgs.Empty);
		}

		private bool read(byte[] b)
		{
			for (int n = 0, r; n < b.Length; n += r) {
				r = stream.Read(b, n, b.Length - n);
				if (r == 0)
					return false;
			}
			return true;
		}

		private void deliver(string mailbox, string message, string replyMailbox)
		{
			trace(Tracebit.Receive, "receive " + mailbox + " " + message);
			dmh_msg reply;
			lock (xacts)
				reply = (dmh_msg)xacts[mailbox];
			if (reply != null) {
				reply.cv.Lock();
				reply.msg = message;
				reply.cv.Broadcast();
				reply.cv.Unlock();
				return;
			}
			whenmsg_rec rec;
			lock (whenmsgs)
				rec = (whenmsg_rec)whenmsgs[mailbox];
			// A message for a mailbox disarmed meanwhile is dropped.
			if (rec != null && Whenmsg != null)
				Whenmsg(this, new WhenmsgEventArgs(mailbox, message, replyMailbox, rec.ClientData));
		}

		private void trace(Tracebit bit, string text)
		{
			if ((Tracebits & bit) != 0 && Trace != null)
				Trace(this, new TraceEventArgs(text));
		}

		private void error(int errnum, string text)
		{
			if (Error != null)
				Error(this, new ErrorEventArgs(errnum, text));
		}

		// Tcl list helpers

		/// <summary>
		/// Appends each element to the list, quoted as a Tcl list element; null counts as "".
		/// </summary>
		public StringBuilder ListAppend(StringBuilder list, params string[] elements)
		{
			DString ds = new DString(list.ToString());
			foreach (string e in elements)
				ds.AppendElement(e == null ? "" : e);
			list.Length = 0;
			return list.Append(ds.ToString());
		}

		public StringBuilder ListAppend(string list, params string[] elements)
		{
			return ListAppend(new StringBuilder(list), elements);
		}

		public string ListJoin(string[] argv)
		{
			return ListAppend(new StringBuilder(), argv).ToString();
		}

		/// <summary>
		/// Element index1 of the list, then index2 of that, then index3; a negative index ends the
		/// descent. An index past the end gives "".
		/// </summary>
		public string ListElement(string list, int index1, int index2 = -1, int index3 = -1)
		{
			foreach (int index in new int[] {index1, index2, index3}) {
				if (index < 0)
					break;
				string[] items = ListSplit(list);
				if (index >= items.Length)
					return "";
				list = items[index];
			}
			return list;
		}

		/// <summary>
		/// Splits a Tcl list: {braced} elements are taken literally, "quoted" and bare ones with
		/// backslash sequences replaced.
		/// </summary>
		public string[] ListSplit(string list)
		{
			ArrayList items = new ArrayList();
			int i = 0;
			int n = list.Length;
			for (;;) {
				while (i < n && isSpace(list[i]))
					i++;
				if (i >= n)
					break;
				StringBuilder e = new StringBuilder();
				if (list[i] == '{') {
					int depth = 1;
					for (i++; i < n; i++) {
						char c = list[i];
						if (c == '\\' && i + 1 < n) {
							// A backslash keeps the next character, and an escaped brace does not count.
							e.Append(c);
							c = list[++i];
						} else if (c == '{')
							depth++;
						else if (c == '}' && --depth == 0)
							break;
						e.Append(c);
					}
					if (depth != 0)
						throw new ArgumentException("unmatched open brace in list");
					i++;
				} else if (list[i] == '"') {
					for (i++; i < n && list[i] != '"'; )
						i = backslash(list, i, e);
					if (i >= n)
						throw new ArgumentException("unmatched open quote in list");
					i++;
				} else {
					while (i < n && !isSpace(list[i]))
						i = backslash(list, i, e);
				}
				if (i < n && !isSpace(list[i]))
					throw new ArgumentException("list element in braces or quotes followed by \"" + list[i] + "\" instead of space");
				items.Add(e.ToString());
			}
			return (string[])items.ToArray(typeof(string));
		}

		private static bool isSpace(char c)
		{
			return c == ' ' || (c >= '\t' && c <= '\r');
		}

		/// <summary>
		/// Appends the character at i, or what the backslash sequence starting there stands for;
		/// returns the index after it.
		/// </summary>
		private static int backslash(string s, int i, StringBuilder e)
		{
			if (s[i] != '\\' || i + 1 >= s.Length) {
				e.Append(s[i]);
				return i + 1;
			}
			char c = s[i + 1];
			int p = "abfnrtv".IndexOf(c);
			if (p >= 0)
				e.Append("\a\b\f\n\r\t\v"[p]);
			else if (c == '\n') {
				// backslash-newline and the blanks after it stand for one space
				for (i += 2; i < s.Length && (s[i] == ' ' || s[i] == '\t'); i++) {
				}
				e.Append(' ');
				return i;
			} else
				e.Append(c);
			return i + 2;
		}
	}
}
