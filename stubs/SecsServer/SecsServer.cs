// Stand-in for the outside, licensed SECS/GEM server program (SecsServer.exe) that 047_BrabetoSECS's
// SecsPort.ServerStart launches ("-notk <group>") and then talks to over DMH. It is a plain DMH
// message server on loopback (the wire format documented in 026's DmhClient): it routes messages
// between the clients of its group and answers the mailboxes SecsPort sends to (SERVER_RPC,
// SERVER_SQL, <port>_RPC, <port>_SQL, <port>_SEND). It opens no HSMS or serial link and commands no
// machine; its ei_* tables live in SQLite (memory, "write over <table>" saves a table to
// ApplicationData/SecsServer/tables.db, read back at start). With communication enabled it plays the
// connected host: control state follows the port's intent and mode, posted events are reported back
// as "set event {CEID sent}", and a host message is sent into a port by a second client:
//     mono SecsServer.exe -host <group> <port> <stream> <function> <TSN data>
// which prints the equipment's reply (forwarded only for the SxFy the port's online procedure
// forwards, and only while ON-LINE). While the port's TRACE has the SECS-II messages bit, each
// message exchanged with the host is traced to the port as "set rtrace|strace <message>".
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using BralaNex;
using Mono.Data.Sqlite;

namespace SecsServerStandIn {
	class Conn {
		public NetworkStream stream;
		public object sendLock = new object();
		public string id = "";
	}

	class Msg {
		public Conn from;
		public string mailbox, reply, text;
	}

	class Port {
		public string name;
		public bool commEnabled;
		public string controlState = "OFF-LINE Equipment";
		public HashSet<string> forwards = new HashSet<string>();
	}

	static class Program {
		static DmhClient tcl = new DmhClient(); // its Tcl list helpers
		static UTF8Encoding utf8 = new UTF8Encoding(false);
		static Dictionary<string, Conn> armed = new Dictionary<string, Conn>();
		static Dictionary<string, Conn> routes = new Dictionary<string, Conn>();
		static Dictionary<string, string[]> waits = new Dictionary<string, string[]>();
		static BlockingCollection<Msg> queue = new BlockingCollection<Msg>();
		static Dictionary<string, Port> ports = new Dictionary<string, Port>();
		static Dictionary<string, string> vars = new Dictionary<string, string>();
		static Dictionary<int, Msg> hostWaits = new Dictionary<int, Msg>();
		static int xacts, tids, clients;
		static Timer exit;
		static TcpListener listener;
		static SqliteConnection db;
		static readonly string[] schema = {
			"ei_equipment (spname TEXT PRIMARY KEY, port TEXT, auto_start INTEGER, BAUD INTEGER, DEVID INTEGER, MULT INTEGER, RTY INTEGER, T1 INTEGER, T2 INTEGER, T3 INTEGER, T4 INTEGER, T5 INTEGER, T6 INTEGER, T7 INTEGER, T8 INTEGER, TRACE INTEGER, comm_enabled INTEGER, controlIntentOnline INTEGER, controlModeRemote INTEGER, controlStateStartup INTEGER, hsms_passive INTEGER, hsms_PROTOCOL INTEGER, traceLogMaxWidth INTEGER, traceMax INTEGER, traceZipCmd TEXT, traceDir TEXT)",
			"ei_event (spname TEXT, eventname TEXT, CEID INTEGER, ID_TSN TEXT, is_reported INTEGER, description TEXT, PRIMARY KEY (spname, CEID))",
			"ei_event_dvvals (spname TEXT, eventname TEXT, varnames TEXT)",
			"ei_variable (spname TEXT, varID INTEGER, ID_TSN TEXT, varname TEXT, description TEXT, varclass TEXT, value_TSN TEXT, varmethod TEXT, varvalue TEXT, units TEXT, ECMIN TEXT, ECMAX TEXT, ECDEF TEXT, PRIMARY KEY (spname, varID))",
			"ei_alarm (spname TEXT, ALID INTEGER, ALTX TEXT, CEID_set INTEGER, CEID_clear INTEGER, is_set INTEGER DEFAULT 0, is_enabled INTEGER DEFAULT 1, PRIMARY KEY (spname, ALID))",
		};

		static int Main(string[] args)
		{
			if (args.Length == 6 && args[0] == "-host")
				return Host(args);
			string group = args[args.Length - 1];
			int sum = 0;
			foreach (char c in group)
				sum += c;
			listener = new TcpListener(IPAddress.Loopback, 5000 + sum % 1000);
			// A server of the group that is just exiting may still hold the port for a moment.
			for (int i = 0; ; i++) {
				try {
					listener.Start();
					break;
				} catch (SocketException) when (i < 50) {
					Thread.Sleep(100);
				}
			}
			OpenTables();
			new Thread(Work) { IsBackground = true }.Start();
			Console.WriteLine("SecsServer stand-in: group " + group + " on loopback port " + (5000 + sum % 1000));
			try {
				for (;;) {
					Conn c = new Conn { stream = listener.AcceptTcpClient().GetStream() };
					lock (armed)
						clients++;
					new Thread(() => Read(c)) { IsBackground = true }.Start();
				}
			} catch (SocketException) {
				Thread.Sleep(Timeout.Infinite); // stopped by "after ms exit"
			}
			return 0;
		}

		/// <summary>The "-host" mode: one host message into a port, its reply printed.</summary>
		static int Host(string[] a)
		{
			DmhClient c = new DmhClient { RemoteGroup = a[1] };
			string e = c.Init();
			if (e != null) {
				Console.WriteLine(e);
				return 2;
			}
			string wbit = (int.Parse(a[4]) & 1) == 1 ? "1" : "0";
			string reply = c.DoXact("SERVER_RPC", tcl.ListJoin(new string[] {"eq_host_send", a[2], a[3], a[4], wbit, a[5]}), 60);
			Console.WriteLine(reply);
			c.Dispose();
			return reply.StartsWith("0 ") ? 0 : 1;
		}

		// DMH frames: 4-byte big-endian length, then a UTF-8 Tcl list

		static void Read(Conn c)
		{
			try {
				byte[] len = new byte[4];
				while (Fill(c.stream, len)) {
					byte[] b = new byte[(len[0] << 24) | (len[1] << 16) | (len[2] << 8) | len[3]];
					if (!Fill(c.stream, b))
						break;
					string[] f = tcl.ListSplit(utf8.GetString(b));
					lock (armed) {
						if (f[0] == "hello")
							c.id = f[1];
						else if (f[0] == "arm")
							armed[f[1]] = c;
						else if (f[0] == "disarm")
							armed.Remove(f[1]);
					}
					if (f[0] == "put")
						Route(new Msg { from = c, mailbox = f[1], reply = f[2], text = f[3] });
				}
			} catch (IOException) {
			}
			lock (armed) {
				foreach (string mb in new List<string>(armed.Keys))
					if (armed[mb] == c)
						armed.Remove(mb);
				// The server lives as long as its group has a client (a program killed without
				// ServerStop leaves none).
				if (--clients == 0)
					Exit(null);
			}
		}

		static bool Fill(Stream s, byte[] b)
		{
			for (int n = 0, r; n < b.Length; n += r)
				if ((r = s.Read(b, n, b.Length - n)) == 0)
					return false;
			return true;
		}

		static void Put(Conn c, string mailbox, string reply, string text)
		{
			byte[] b = utf8.GetBytes(tcl.ListJoin(new string[] {"put", mailbox, reply, text}));
			try {
				lock (c.sendLock) {
					c.stream.Write(new byte[] {(byte)(b.Length >> 24), (byte)(b.Length >> 16), (byte)(b.Length >> 8), (byte)b.Length}, 0, 4);
					c.stream.Write(b, 0, b.Length);
				}
			} catch (Exception x) when (x is IOException || x is ObjectDisposedException) {
				Console.WriteLine("lost " + c.id + ": " + x.Message);
			}
		}

		/// <summary>Sends to the client that armed the mailbox, or that waits for it as a reply.</summary>
		static bool Send(string mailbox, string reply, string text)
		{
			Conn to;
			lock (armed) {
				if (!armed.TryGetValue(mailbox, out to) && routes.TryGetValue(mailbox, out to))
					routes.Remove(mailbox);
			}
			if (to == null) {
				Console.WriteLine("no receiver for " + mailbox + ": " + text);
				return false;
			}
			Put(to, mailbox, reply, text);
			return true;
		}

		static void Route(Msg m)
		{
			if (Regex.IsMatch(m.mailbox, "^SERVER_(RPC|SQL)$|_(RPC|SQL|SEND)$")) {
				queue.Add(m);
				return;
			}
			lock (waits) {
				string[] w;
				if (waits.TryGetValue(m.mailbox, out w)) {
					w[0] = m.text;
					Monitor.PulseAll(waits);
					return;
				}
			}
			if (m.reply != "")
				lock (armed)
					routes[m.reply] = m.from;
			Send(m.mailbox, m.reply, m.text);
		}

		/// <summary>Asks a client and waits up to 10 s for its reply; null if none came.</summary>
		static string Xact(string mailbox, string text)
		{
			string reply = "SERVER_XACT" + (++xacts);
			string[] w = new string[1];
			lock (waits) {
				waits[reply] = w;
				if (Send(mailbox, reply, text))
					Monitor.Wait(waits, 10000);
				waits.Remove(reply);
			}
			return w[0];
		}

		// The server's own mailboxes, handled in the order they arrive

		static void Work()
		{
			foreach (Msg m in queue.GetConsumingEnumerable()) {
				string result;
				if (m.mailbox.EndsWith("_SQL"))
					result = Sql(m.text);
				else {
					string[] r = Eval(m, m.text);
					if (r == null)
						continue; // answered later (a host message waits for the equipment's reply)
					if (r[0] != "0" && m.reply == "")
						Console.WriteLine("error in \"" + m.text + "\": " + r[1]);
					result = tcl.ListJoin(r);
				}
				if (m.reply != "")
					Put(m.from, m.reply, "", result);
			}
		}

		static void OpenTables()
		{
			string dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SecsServer");
			Directory.CreateDirectory(dir);
			db = new SqliteConnection("Data Source=:memory:");
			db.Open();
			Exec("ATTACH DATABASE '" + Path.Combine(dir, "tables.db").Replace("'", "''") + "' AS saved");
			foreach (string t in schema) {
				Exec("CREATE TABLE " + t);
				string name = t.Substring(0, t.IndexOf(' '));
				if (Cell("select name from saved.sqlite_master where type='table' and name='" + name + "'") != null)
					Exec("INSERT OR IGNORE INTO main." + name + " SELECT * FROM saved." + name);
			}
		}

		static int Exec(string sql)
		{
			using (SqliteCommand cmd = new SqliteCommand(sql, db))
				return cmd.ExecuteNonQuery();
		}

		/// <summary>
		/// Runs one statement. The reply is a 7-element list: //c, rc (0 ok, 1 error), the column
		/// names, the column count, the row count (rows read or changed), the error text, the rows.
		/// </summary>
		static string Sql(string sql)
		{
			try {
				Match w = Regex.Match(sql.Trim(), @"^write over (\w+)$");
				if (w.Success) {
					string t = w.Groups[1].Value;
					Exec("CREATE TABLE IF NOT EXISTS saved." + t + " AS SELECT * FROM main." + t + " WHERE 0");
					Exec("DELETE FROM saved." + t);
					int n = Exec("INSERT INTO saved." + t + " SELECT * FROM main." + t);
					return tcl.ListJoin(new string[] {"//c", "0", "", "0", n.ToString(), "", ""});
				}
				using (SqliteCommand cmd = new SqliteCommand(sql, db)) {
					if (!sql.TrimStart().StartsWith("select", StringComparison.OrdinalIgnoreCase))
						return tcl.ListJoin(new string[] {"//c", "0", "", "0", cmd.ExecuteNonQuery().ToString(), "", ""});
					using (SqliteDataReader r = cmd.ExecuteReader()) {
						string[] cols = new string[r.FieldCount];
						for (int i = 0; i < cols.Length; i++)
							cols[i] = r.GetName(i);
						StringBuilder rows = new StringBuilder();
						int n = 0;
						while (r.Read()) {
							string[] row = new string[cols.Length];
							for (int i = 0; i < cols.Length; i++)
								row[i] = Convert.ToString(r.GetValue(i), CultureInfo.InvariantCulture);
							tcl.ListAppend(rows, tcl.ListJoin(row));
							n++;
						}
						return tcl.ListJoin(new string[] {"//c", "0", tcl.ListJoin(cols), cols.Length.ToString(), n.ToString(), "", rows.ToString()});
					}
				}
			} catch (SqliteException x) {
				return tcl.ListJoin(new string[] {"//c", "1", "", "0", "0", x.Message, ""});
			}
		}

		/// <summary>The first cell of a query, or null when it gives no row.</summary>
		static string Cell(string sql, int col = 0)
		{
			string[] r = tcl.ListSplit(Sql(sql));
			return r[4] == "0" ? null : tcl.ListElement(r[6], 0, col);
		}

		static string Q(string s)
		{
			return s.Replace("'", "''");
		}

		// Tcl scripts: the commands SecsPort sends, split at top-level ';' and newlines

		static List<string> Commands(string script)
		{
			List<string> cmds = new List<string>();
			int depth = 0, start = 0;
			bool quoted = false;
			for (int i = 0; i <= script.Length; i++) {
				char c = i < script.Length ? script[i] : ';';
				if (c == '\\')
					i++;
				else if (c == '"' && depth == 0)
					quoted = !quoted;
				else if (c == '{' || c == '[')
					depth++;
				else if (c == '}' || c == ']')
					depth--;
				else if ((c == ';' || c == '\n') && depth == 0 && !quoted) {
					string cmd = script.Substring(start, Math.Min(i, script.Length) - start).Trim();
					if (cmd != "")
						cmds.Add(cmd);
					start = i + 1;
				}
			}
			return cmds;
		}

		/// <summary>Runs a script: {rc result} of its last command (rc 1 stops at an error), or null.</summary>
		static string[] Eval(Msg m, string script)
		{
			string[] r = {"0", ""};
			foreach (string cmd in Commands(script)) {
				try {
					r = Command(m, cmd);
				} catch (Exception x) {
					r = new string[] {"1", x.Message};
				}
				if (r == null || r[0] != "0")
					break;
			}
			return r;
		}

		static string[] Ok(string result)
		{
			return new string[] {"0", result};
		}

		static string[] Command(Msg m, string cmd)
		{
			Match lx = Regex.Match(cmd, @"^lindex \[SQL \{(.*)\}\]((?: \d+)*)$", RegexOptions.Singleline);
			if (lx.Success) {
				string v = Sql(lx.Groups[1].Value);
				foreach (string i in lx.Groups[2].Value.Split(new char[] {' '}, StringSplitOptions.RemoveEmptyEntries))
					v = tcl.ListElement(v, int.Parse(i));
				return Ok(v);
			}
			string[] w = tcl.ListSplit(cmd);
			Port p;
			switch (w[0]) {
			case "SQL":
				return Ok(Sql(w[1]));
			case "set":
				if (w.Length == 3)
					vars[w[1]] = w[2];
				return vars.ContainsKey(w[1]) ? Ok(vars[w[1]]) : new string[] {"1", "can't read \"" + w[1] + "\": no such variable"};
			case "array":
				string[] kv = tcl.ListSplit(w[3]);
				for (int i = 0; i + 1 < kv.Length; i += 2)
					vars[w[2] + "(" + kv[i] + ")"] = kv[i + 1];
				return Ok("");
			case "proc":
				if (w[1].StartsWith("eq_custom_online_")) {
					p = PortOf(w[1].Substring(17));
					p.forwards.Clear();
					foreach (Match f in Regex.Matches(w[3], @"whenever (S\d+F\d+) \[list DMH_forward"))
						p.forwards.Add(f.Groups[1].Value);
				}
				return Ok("");
			case "SecsEquip_new":
				Tell(PortOf(w[1]), "state", "OFFLINE");
				return Ok(w[1]);
			case "SecsEquip_delete":
			case "SecsEquip_expunge":
				ports.Remove(w[1]);
				if (w[0] == "SecsEquip_expunge")
					foreach (string t in new string[] {"ei_event", "ei_variable", "ei_alarm", "ei_equipment"})
						Exec("DELETE FROM " + t + " WHERE spname='" + Q(w[1]) + "'");
				return Ok("");
			case "eq_comm_enabled":
				p = ports[w[1]];
				p.commEnabled = true;
				Tell(p, "state", "COMMUNICATING");
				Tell(p, "comm_state", "COMMUNICATING");
				p.controlState = Var(p, "control_state");
				ControlState(p);
				return Ok("");
			case "eq_comm_disabled":
				p = ports[w[1]];
				p.commEnabled = false;
				Tell(p, "state", "OFFLINE");
				Tell(p, "comm_state", "DISABLED");
				return Ok("");
			case "eq_ui_control_intent":
			case "eq_ui_control_mode":
				if (ports.TryGetValue(w[1], out p) && p.commEnabled)
					ControlState(p);
				return Ok("");
			case "eq_alarm_add":
				Exec("INSERT OR REPLACE INTO ei_alarm (spname, ALID, ALTX, CEID_set, CEID_clear) VALUES ('" + Q(w[1]) + "', " + int.Parse(w[2]) + ", '" + Q(w[3]) + "', " + int.Parse(w[4]) + ", " + int.Parse(w[5]) + ")");
				return Ok("");
			case "eq_gem_event":
			case "eq_secsequip_event":
				PostEvent(ports[w[1]], w[2], w[3] == "1");
				return Ok(""); // no host-defined reports here, so no event needs variable values
			case "eq_VV_item":
				return ValueItem(w[1], w[2], w.Length > 3 && w[3] == "varname");
			case "::dmh::tracelog_cfg_validate":
				if (w[1] == "1" && w[4].Trim() == "")
					return Ok(tcl.ListJoin(new string[] {"-1", "trace saving needs a folder"}));
				if (int.Parse(w[3]) < 1)
					return Ok(tcl.ListJoin(new string[] {"-1", "the number of day files must be at least 1"}));
				return Ok(tcl.ListJoin(new string[] {"0", "ok"}));
			case "eq_server_slaveexit":
			case "eq_startup_restore":
			case "eq_spool_purge":
			case "::dmh::tracelog_close":
			case "::dmh::tracelog_setup":
				return Ok("");
			case "after":
				if (w.Length == 3 && w[2] == "exit") {
					exit = new Timer(Exit, null, int.Parse(w[1]), Timeout.Infinite);
					return Ok("");
				}
				break;
			case "eq_host_send":
				return HostSend(m, w);
			case "DMH_reply":
				Trace(w[1], "strace", "S" + w[2] + "F" + w[3], false, w.Length > 5 ? w[5] : "");
				return HostReply(int.Parse(w[4]), "0", "S" + w[2] + "F" + w[3], w.Length > 5 ? w[5] : "");
			case "eq_send":
				Console.WriteLine("to host: S" + w[2] + "F" + w[3] + " " + w[5]);
				Trace(w[1], "strace", "S" + w[2] + "F" + w[3], w[4] == "1", w[5]);
				if (w[2] == "9") {
					string[] h = tcl.ListSplit(w[5]);
					int tid = 0;
					for (int i = h.Length - 4; i < h.Length && i > 0; i++)
						tid = (tid << 8) | Convert.ToInt32(h[i], 16);
					HostReply(tid, "1", "S9F" + w[3], w[5]);
				}
				return Ok(tcl.ListJoin(new string[] {"0", ""}));
			default:
				if (ports.TryGetValue(w[0], out p) && w.Length >= 3) {
					if (w[1] == "whenever" && w.Length == 4)
						p.forwards.Add(w[2]);
					else if (w[1] == "whenever")
						p.forwards.Remove(w[2]);
					else if (w[1] == "abort") {
						Console.WriteLine("to host: " + w[2].Replace("F", " abort F"));
						Trace(w[0], "strace", Regex.Replace(w[2], @"F\d+$", "F0"), false, "");
					}
					return Ok("");
				}
				break;
			}
			return new string[] {"1", "invalid command name \"" + w[0] + "\""};
		}

		static void Exit(object state)
		{
			listener.Stop();
			System.Diagnostics.Process.GetCurrentProcess().Kill();
		}

		static Port PortOf(string name)
		{
			if (!ports.ContainsKey(name))
				ports[name] = new Port { name = name };
			return ports[name];
		}

		static string Var(Port p, string elem)
		{
			string v;
			return vars.TryGetValue(p.name + "(" + elem + ")", out v) ? v : "";
		}

		/// <summary>Sends "set name value" to the port's STATE mailbox.</summary>
		static void Tell(Port p, string name, string value)
		{
			Send(p.name + "_STATE", "", tcl.ListJoin(new string[] {"set", name, value}));
		}

		/// <summary>
		/// A message received from (rtrace) or sent to (strace) the host, told to the communicating
		/// port as "SxFy[ W] data" while its TRACE has the SECS-II messages bit: 0x4 received, 0x8 sent.
		/// </summary>
		static void Trace(string port, string type, string sf, bool wbit, string data)
		{
			Port p;
			int bits;
			if (ports.TryGetValue(port, out p) && p.commEnabled && int.TryParse(Var(p, "TRACE"), out bits)
			    && (bits & (type == "rtrace" ? 0x4 : 0x8)) != 0)
				Tell(p, type, (sf + (wbit ? " W " : " ") + data).TrimEnd());
		}

		/// <summary>
		/// The host is connected, so an ON-LINE intent goes on-line in the port's control mode, OFF-LINE
		/// intent goes to OFF-LINE Equipment, and OFF-LINE Host stays until the intent changes.
		/// </summary>
		static void ControlState(Port p)
		{
			string s;
			if (Var(p, "control_intent") != "ON-LINE")
				s = "OFF-LINE Equipment";
			else if (p.controlState == "OFF-LINE Host")
				s = p.controlState;
			else
				s = "ON-LINE " + (Var(p, "control_mode") == "REMOTE" ? "REMOTE" : "LOCAL");
			p.controlState = s;
			Tell(p, "control_state", s);
		}

		static void PostEvent(Port p, string id, bool isCEID)
		{
			if (!p.commEnabled)
				return;
			string where = "spname='" + Q(p.name) + "' AND " + (isCEID ? "CEID=" + int.Parse(id) : "eventname='" + Q(id) + "'");
			string ceid = Cell("select CEID from ei_event where " + where);
			if (ceid != null && Cell("select is_reported from ei_event where " + where) == "0")
				return;
			Tell(p, "event", tcl.ListJoin(new string[] {ceid ?? id, "sent"}));
		}

		/// <summary>
		/// A variable's value as "type value": from the table, or asked of the port's client through
		/// its VARVALUE mailbox when its method is eq_clientValuesRequest. A list type is L:n items.
		/// </summary>
		static string[] ValueItem(string sp, string id, bool byName)
		{
			string where = "spname='" + Q(sp) + "' AND " + (byName ? "varname='" + Q(id) + "'" : "varID=" + int.Parse(id));
			string row = Cell("select varID, value_TSN, varmethod, varvalue from ei_variable where " + where, -1);
			if (row == null)
				return new string[] {"1", "no variable " + id + " for " + sp};
			string[] v = tcl.ListSplit(row);
			string value = v[3];
			if (v[2].StartsWith("eq_clientValuesRequest")) {
				string reply = Xact(sp + "_VARVALUE", v[0]);
				if (reply == null)
					return new string[] {"1", "no value from the client for variable " + v[0]};
				value = tcl.ListElement(reply, 0);
			}
			string type = v[1].Split(':')[0];
			if (type != "L")
				return Ok(tcl.ListJoin(new string[] {type, value}));
			string[] items = tcl.ListSplit(value);
			return Ok(("L:" + items.Length + " " + tcl.ListJoin(items)).Trim());
		}

		/// <summary>
		/// A host message into the port's SECS_RECV mailbox; a primary with the W bit waits for the
		/// equipment's reply (DMH_reply), an S9 error or an abort.
		/// </summary>
		static string[] HostSend(Msg m, string[] w)
		{
			Port p;
			string sf = "S" + w[2] + "F" + w[3];
			if (!ports.TryGetValue(w[1], out p) || !p.commEnabled)
				return new string[] {"1", "port " + w[1] + " is not communicating"};
			if (!p.controlState.StartsWith("ON-LINE") || !p.forwards.Contains(sf))
				return new string[] {"1", sf + " is not forwarded to " + w[1] + " (" + p.controlState + ")"};
			int tid = ++tids;
			StringBuilder header = new StringBuilder();
			int devid;
			int.TryParse(Var(p, "DEVID"), out devid);
			foreach (int b in new int[] {devid >> 8, devid & 255, int.Parse(w[2]) | (w[4] == "1" ? 128 : 0), int.Parse(w[3]), 0, 0, tid >> 24, (tid >> 16) & 255, (tid >> 8) & 255, tid & 255})
				header.Append(header.Length == 0 ? "" : " ").Append("0x" + b.ToString("x2"));
			if (w[4] == "1")
				lock (hostWaits)
					hostWaits[tid] = m;
			Trace(p.name, "rtrace", sf, w[4] == "1", w[5]);
			Send(p.name + "_SECS_RECV", "", tcl.ListJoin(new string[] {w[2], w[3], w[4], tid.ToString(), w[5], header.ToString()}));
			return w[4] == "1" ? null : Ok("");
		}

		static string[] HostReply(int tid, string rc, string sf, string data)
		{
			Msg m;
			lock (hostWaits) {
				if (hostWaits.TryGetValue(tid, out m))
					hostWaits.Remove(tid);
			}
			if (m != null && m.reply != "")
				Put(m.from, m.reply, "", tcl.ListJoin(new string[] {rc, tcl.ListJoin(new string[] {sf, data})}));
			return Ok("");
		}
	}
}
