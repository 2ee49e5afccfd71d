/*
 * Runs a SECS/GEM equipment interface whose protocol work is done in a separate Tcl server
 * process, which this code reaches through DMH mailboxes. The static members start one server
 * process per DMH group, connect the shared client to it and stop it again, and they count users
 * so that every SecsPort instance and OpcStart shares that one process. Each instance arms its own
 * mailboxes, named after its connection name. It turns its configuration calls into Tcl commands
 * or SQL statements sent to the server. Incoming messages are moved onto the creating thread
 * through a hidden UserControl and then dispatched to handlers that raise the public events. Most
 * calls need the connection type to be set first through ConnectTypeSet, and property changes
 * reach the server at once only while communication is enabled; otherwise CommEnable sends them
 * together in one batch.
 */
using System;
using System.Collections;
using System.Globalization; // CultureInfo, NumberStyles
using System.IO;
using System.Windows.Forms;
using System.Threading;
using System.Diagnostics;
using System.Text;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;
using System.ComponentModel;

using BralaNex;

// note about Threading models of SECS Port interfaces and Windows Forms
/*
In general, we go to lengths to ensure that all event notifications
from a SECS Port object are invoked on the thread in which the SECS Port
object was instantiated (which the application will typically use to create
and execute its Windows Forms UI objects). The SecsPort object extends the
System.ComponentModel.Component, and the basic technique we applied is the
utilization of a private userControl instance and invoking in & around calls
on its InvokeRequired property and BeginInvoke methods. The userControl won't
actually ever be displayed, it is just a contrivance to enable a consistient
easy scheme, anywhere we want to send an event notification to a matching
event handler. In addition, the Debug methods open up windows from the Tcl
level "SecsServer" process such that they can operate asynchronously outside
of this .NET code as desired. Both Tcl and the .NET code both have other
utilizations of their multi-threaded operations, such as for I/O and SECS
message dispatching.
*/

// Usage Notes:
//
// To connect to a SECS interface the process should execute SecsPort.ServerStart().
// This will launch a separate server process and enable DMH messages to be sent and
// received. ServerStop() should be invoked when all is done.
//
// Because the Tcl DLLs will be needed, the DMH_DOTNET_TCL envirnoment variable should
// be defined in the environment where the SecsEquip application will launched, and the
// environment should also reference the folder where the Tcl DLLs reside. The most stable
// way to reference either the Tcl linkage, or your SDK code is to put the DLLs together
// in the same folder with your SecsEquip.exe and one of the .dll assemblies below.
//
// The SecsEquip.dll uses System, System.ComponentDesign, System.Windows.Forms
//
// The SecsEquip.dll also uses these DMH and Tcl DLLs:
//
//      BrabetoBM.dll BralaNex.dll tcl84.dll tclreg13.dll bridge_tcl.dll bridge.dll
//
// Tcl installations typically also have dll files in the subfolder "{Tcl}/bin"
// or somewhere beneath the Tcl directory.

namespace Brabeto.SECS
{
	/// <summary>
	/// SecsPort provides a .NET object oriented class to interface with equipment Tcl
	/// </summary>
	public class SecsPort : System.ComponentModel.Component
	{
        /// <summary>
        /// Set by the first ServerStart and fixed after that, so a later call with a different
        /// group throws ArgumentException. It goes back to null only when the last user stops the
        /// server or when a first launch fails.
        /// </summary>
        public static string DmhGroupName = null;
        /// <summary>
        /// The one server process shared by every instance in this process. Null means no launch
        /// has succeeded yet, so the next ServerStart starts a new process instead of only counting
        /// a user.
        /// </summary>
        public static Process TclServer = null;
        /// <summary>
        /// Counts ServerStart calls not yet balanced by ServerStop, including the one made by each
        /// constructor and the one made by OpcStart. The server is told to exit only when this
        /// drops back to zero.
        /// </summary>
        protected static int UserCount = 0;
        /// <summary>
        /// Compared by value against DoXact replies; the code treats this exact text as the reply
        /// meaning that no answer arrived in time.
        /// </summary>
        private const string TIMEOUT = "TIMEOUT";
        /// <summary>
        /// The dmh.State value that DmhConnect requires before it returns and that ServerStop
        /// requires before it asks the server to exit politely.
        /// </summary>
        private const int DmhOnlineState = 7;
		/// <summary>
		/// Read from the DMH_BIN environment variable in ServerStart, with a fixed default
		/// otherwise; the script search, the interpreter path and DebugInspect's inspect.exe are
		/// all built from it.
		/// </summary>
		public static string bindir;
		/// <summary>
		/// The folder in which the server process was started; TraceSaveDir builds its default log
		/// folder below it.
		/// </summary>
		public static string SecsServerDir;
		/// <summary>
		/// The one DMH client shared by all instances. It is created in DmhConnect and disposed and
		/// cleared by the last ServerStop, so it must not be used after the final user has stopped.
		/// </summary>
		public static BralaNex.DmhClient dmh;
        /// <summary>
        /// Server mailbox names, assigned in ServerStart just before DmhConnect, which already
        /// needs MB_ServerError to arm the error mailbox and to pass its name to the server.
        /// </summary>
        public static string MB_ServerSQL;
        public static string MB_ServerTcl;
        public static string MB_ServerError;

        /// <summary>
        /// Set only after OpcStart's package load succeeds; OpcStop uses it so that the server user
        /// added by OpcStart is released exactly once.
        /// </summary>
        public static bool OpcStarted = false;

        /// <summary>
        /// The connection name of this instance. It prefixes every per-instance mailbox name and is
        /// the name of the Tcl array and interface that hold this equipment inside the server.
        /// </summary>
        protected string spname;
        /// <summary>
        /// Per-instance mailbox names, each spname plus a suffix, for example equip0_STATE. MB_TCL,
        /// MB_SQL and MB_SEND carry commands to the server; the other ones are armed in secs_port
        /// to receive messages.
        /// </summary>
        private string MB_ALERT;
        private string MB_OPCDATA;
        private string MB_PARAMETER;
        private string MB_SECS_RECV;
        private string MB_SEND;
        private string MB_SQL;
        private string MB_STATE;
        private string MB_TCL;
        private string MB_VARVALUE;

        /// <summary>
        /// True between CommEnable and CommDisable. While it is false, property_sync sends nothing,
        /// eventPoster posts nothing and the process program calls return DISABLED.
        /// </summary>
        internal bool online;

        /// <summary>
        /// Indexed by (int)ControlStateEnum in CommEnable, so the five texts must stay in the same
        /// order as the enum values 0..4.
        /// </summary>
        public string[] ControlStateText = new string[]
    	    {"OFF-LINE Equipment","OFF-LINE SeekOnline","OFF-LINE Host","ON-LINE LOCAL","ON-LINE REMOTE"};

		/// <summary>
		/// Each of the five states has two names; the EQ_ names are aliases with the same values
		/// 0..4. StartupLoad casts stored integers in that range to this type.
		/// </summary>
		public enum ControlStateEnum : int
            {OfflineEquipment,OfflineAttemptOnline,OfflineHost,OnlineLocal,OnlineRemote,
            EQ_OFFLINE_EQUIPMENT = OfflineEquipment, EQ_OFFLINE_SEEKING_ONLINE = OfflineAttemptOnline,
            EQ_OFFLINE_HOST = OfflineHost, EQ_ONLINE_LOCAL = OnlineLocal, EQ_ONLINE_REMOTE = OnlineRemote};

        // members shadowing Tcl state for this interface instance
        protected bool p_AlarmsShareEvents = true;
        protected int  p_BAUD = 9600;
        protected string p_CommState = "DISABLED";
        protected bool p_ControlIntentOnline = false;
        protected bool p_ControlModeRemote = false;
        protected ControlStateEnum p_ControlStateStartup = ControlStateEnum.OfflineEquipment;
        /// <summary>
        /// Empty until the server sends a control_state message. MessageTypeAdd and
        /// MessageTypeRemove test whether it starts with ON to decide whether the running
        /// connection also needs a direct whenever command.
        /// </summary>
        protected string p_ControlState = "";
        protected int p_DEVID = 0;
        protected bool p_Hsms = true;
		protected string p_HsmsHost = "";
		protected bool p_HsmsPassive = true;
		protected int  p_HsmsPort = 5555;
        protected bool p_IdRangeChecked = true;
        protected string p_MDLN = null;
		protected bool p_ParametersAreSaved = true;
        protected bool p_PPbodyFileMode = false;
        protected bool p_RecipesAreBinary = true;
        protected string p_RecipeDirectory = "./recipes";
		protected bool p_ReportsAreSaved = true;
		protected string p_SerialPort = "";
		protected string p_SOFTREV = "1.0.0";
		protected string p_SpoolingAllow = "S5 S6";
        /// <summary>
        /// Null until ConnectTypeSet runs, which sets it to PENDING before the server reports real
        /// values through StateChangeHandler. Nearly every method tests it for null, either to set
        /// the connection type first or to skip a Tcl update that has nothing to act on yet.
        /// </summary>
        protected string p_State = null;
        protected int  p_RTY = 3;
        protected int  p_T1 = 500;
        protected int  p_T2 = 10000;
        protected int  p_T3 = 45000;
        protected int  p_T4 = 45000;
        protected int  p_T5 = 10000;
        protected int  p_T6 = 5000;
        protected int  p_T7 = 10000;
        protected int  p_T8 = 5000;
        /// <summary>
        /// The low 16 bits are the trace selection set through the TRACE property; bit 0x10000
        /// marks saving to files and bit 0x20000 compression, and only SetTraceSaving changes those
        /// two.
        /// </summary>
        protected int  p_TRACE = 0;
        protected string p_TraceSaveDir = null;
        protected int p_TraceSaveMaxDay = 1;
        protected string p_TraceSaveZipCmd = "zip.exe -m tracetxt.zip";
        protected int  p_TraceLogMaxWidth = 4000;
        protected int  p_TracewinMaxWidth = 4000;
        /// <summary>
        /// Kept as 0 or 1 because this number itself is what property_sync and CommEnable send as
        /// use_s13.
        /// </summary>
        protected int  use_s13 = 0;

        /// <summary>
        /// Each flag is set when an OPC link of that kind succeeds. OpcCommInit runs the matching
        /// server init at the next CommEnable and then clears the flag again.
        /// </summary>
        protected bool OpcUsingAlarms = false;
        protected bool OpcUsingEvents = false;
        protected bool OpcUsingParameters = false;
        protected bool OpcUsingVariables = false;

        // A Message Handler routine has the following call signature.
        // the senderObject is always TclSecsInterface because thats where you
        // subscribed in the first place. The object is there just to maintain
        // consistent signature against address of a general class instance method.
        // Don't even bother to return anything, the return value is discarded.
        internal class SecsHandlerRec
        {
            /// <summary>
            /// Null in the disabled records that MessageTypeRemove stores.
            /// </summary>
            internal SecsMsgReceiveDelegate callback; // the method for the message handler code
            /// <summary>
            /// When false, CustomOnlineUpdate writes a bare whenever line for the message, without
            /// the DMH_forward handler.
            /// </summary>
            internal bool want_added; // true if Tcl mailbox handler also wants the message
        }
        /// <summary>
        /// Keys are message texts such as S2F41 and values SecsHandlerRec records. Every access
        /// takes a Monitor lock on its SyncRoot, and the Tcl send that follows a change happens
        /// after the lock is released.
        /// </summary>
        private Hashtable SecsMessageCallbacks;
        /// <summary>
        /// Keys are the varID texts of variables whose values come from the VarValueRequest event.
        /// Only its Count is read elsewhere: a non-zero count makes eventPoster and SendSecsMsg
        /// take the paths that can answer value requests.
        /// </summary>
        private Hashtable VarValueCallbacks;
        internal Tracewin tracewin = null;
        /// <summary>
        /// Default callback used by MessageTypeAdd(stream, function); it raises the SecsMsgReceive
        /// event.
        /// </summary>
        internal SecsMsgReceiveDelegate SecsMsgReceiveDelegateInstance;

        // Members used by the SecsPort class in its handling of background
        // threads used to send SECS messages synchronously and then return
        // the SECS reply messsage
        internal UserControl userControl;
        /// <summary>
        /// Runs one SendSecsMsg transaction at a time. sendmsgIsDone is false while it runs, and
        /// the completed handler copies its result into sendmsgRcResult before setting the flag
        /// back to true.
        /// </summary>
        internal BackgroundWorker sendmsgThread;
        internal bool sendmsgIsDone;
        internal RcResult sendmsgRcResult;

		private System.ComponentModel.Container components;

        /// <summary>
        /// Set at the start of Delete, so Dispose does not run the teardown a second time after
        /// Close or Delete.
        /// </summary>
        protected bool deleted;

		/// <summary>
		/// Creates the shared client, hooks the static handlers and retries Init until it returns
		/// null: one 500 ms wait, then up to 20 attempts 500 ms apart, about 10.5 s in all.
		/// DoEvents keeps the caller's window messages flowing between tries. After the fourth
		/// failed try (i == 3), connect tracing is turned on to show what is happening, and it is
		/// cleared again once connected.
		/// </summary>
		protected static void DmhConnect()
		{
			dmh = new BralaNex.DmhClient();
			dmh.RemoteHost = "localhost";
			dmh.RemoteGroup = DmhGroupName;
            dmh.Whenmsg += new WhenmsgEventHandler(dmh_Whenmsg);
			dmh.Trace += new BralaNex.TraceEventHandler(dmh_Trace);
			dmh.Error += new BralaNex.ErrorEventHandler(dmh_Error);

			Thread.Sleep(500);
			for (int i=0; i<20; i++)
			{
				Application.DoEvents();
				string e = dmh.Init();
				if (e==null)
					break;
				if (i == 3) // turn on some useful messages
					dmh.Tracebits = DmhClient.Tracebit.Connect;
				Thread.Sleep(500);
			}
			// The loop ends on success or after 20 failures, so this state check, not the loop,
			// decides whether to throw.
			if (dmh.State != DmhOnlineState)
				throw new Exception(
                    "Could not connect to SECS Server - Run \"SecsServer.exe -license\" or dmh_wish.exe to verify proper installation and a working DMH license");
			dmh.Tracebits = 0;
			// create mailbox for SECS Server HSMS crash detection
			dmh.Whenever(MB_ServerError);
			// Passes the error mailbox name to the server. Each instance later arms this same
			// mailbox with its own handler in secs_port, so server errors reach OnServerError.
			ServerTclCmd("eq_server_slaveexit " + MB_ServerError);
		}

		/// <summary>
		/// Every call counts as one more user, but only a call that finds TclServer null launches a
		/// process; later calls only check that the group name matches. The try block is the body
		/// of that if statement, so its catch covers only a failed launch.
		/// </summary>
		public static void ServerStart(string GroupName)
		{
			if (DmhGroupName == null)
				DmhGroupName = GroupName;
			else if (DmhGroupName != GroupName)
				throw new ArgumentException("Cannot Change DMH Group Name after 1st use", "DMHGroupName");
			// Counted before the launch, so the catch can take the count back, either directly or
			// through ServerStop.
			UserCount++;
			if (TclServer == null)
			try
			{
                string tclexe;
                string ud;
				string exename = "BrabetoSDK.exe";
				bool useDotnetTcl = true;
				bindir = Environment.GetEnvironmentVariable("DMH_BIN");
				if (bindir == null)
					bindir = "/usr/local/bin";
				string SecsClientDir = bindir + "/../gem2/equip";
				bool exeFound = false;
				// The search order is DMH_DOTNET_TCLDIR, then the working directory, then two
				// levels above it. The whole search runs first for BrabetoSDK.exe and then again
				// for SecsServer.exe. The second pass ends the loop whether or not anything was
				// found.
				for(;;) // try to find our exe under the user's tcl dir
				{
					ud = Environment.GetEnvironmentVariable("DMH_DOTNET_TCLDIR");
					if (ud != null)
					{
						tclexe = ud + "/" + exename;
						if (File.Exists(tclexe))
						{
							exeFound = true;
							break;
						}
					}
					ud = Environment.CurrentDirectory; // where running from
					tclexe = ud + "/" + exename;
					if (File.Exists(tclexe))
					{
						exeFound = true;
						break;
					}
					// Two folders above the working directory: with C:/a/b/c as working directory
					// this tries C:/a/b/c/../../ plus the executable name, which is C:/a.
					ud = ud + "/../../";           // sdk repo "build" folder
					tclexe = ud + exename;
					if (File.Exists(tclexe))
					{
						exeFound = true;
						break;
					}
					if (exename == "SecsServer.exe")
						break;
					exename = "SecsServer.exe";
				}
				// No executable was found, so the Tcl script is looked for instead: first in
				// DMH_DOTNET_TCLDIR, then in bindir/../gem2/server, then in bindir/../gem/server.
				// Only the last location also moves SecsClientDir to the gem equip folder, and if
				// none has the script the launch fails with an exception.
				if (!exeFound) // SecsServer via Tcl
				{
					useDotnetTcl = false;
					exename = "SecsServer.tcl";
					bool tclFound = false;
					ud = Environment.GetEnvironmentVariable("DMH_DOTNET_TCLDIR");
					if (ud != null)
					{
						tclexe = ud + "/" + exename;
						tclFound = File.Exists(tclexe);
					}
					if (!tclFound)
					{
						ud = bindir + "/../gem2/server/";
						tclexe = ud + exename;
						if (!File.Exists(tclexe))
						{
							ud = bindir + "/../gem/server/";
							tclexe = ud + exename;
							if (File.Exists(tclexe))
								SecsClientDir = bindir + "/../gem/equip";
							else
								throw new Exception(
								    "Cannot find .NET SecsServer.tcl or .exe file (cwd=" + Environment.CurrentDirectory + ")");
						}
					}
				}
				// On the script route, the interpreter to start is dmh_wish.exe in bindir and the
				// script becomes an argument; eq_server.tcl must exist in SecsClientDir or the
				// launch stops.
				if (useDotnetTcl == false)
				{
					string initscript = SecsClientDir + "/eq_server.tcl";
					if (!File.Exists(initscript) && useDotnetTcl == false)
							throw new Exception("Brabeto GEM Software is not installed");
					tclexe = bindir + "/dmh_wish.exe";
				}
				TclServer = new Process();
				// Both routes get -notk. The script route wraps the group in -tclargs, giving for
				// group GEM: -f <script> -notk -tclargs "ServerStart GEM". The executable route
				// gets -notk GEM.
				string onlyConsole = "-notk";
				if (useDotnetTcl == false)
				{
					TclServer.StartInfo.Arguments = "-f " + exename + " "
                       + onlyConsole + " -tclargs \"ServerStart " + DmhGroupName + "\"";
				}
				else
					TclServer.StartInfo.Arguments = onlyConsole + " " + DmhGroupName;
				TclServer.StartInfo.CreateNoWindow = true;
				// ud still holds the folder where the server file was found, so the process runs
				// there and SecsServerDir records it for TraceSaveDir.
				TclServer.StartInfo.WorkingDirectory = ud;
				SecsServerDir = ud;
				TclServer.StartInfo.FileName = tclexe;
				TclServer.Start();
				MB_ServerTcl = "SERVER_RPC";
				MB_ServerSQL = "SERVER_SQL";
				MB_ServerError = "TCL_ERROR"; // crash or lost-connection catching
				// If the client cannot reach the server, DmhConnect throws with dmh already
				// assigned, so the catch below takes the ServerStop path.
				DmhConnect();
			}
			catch
			{
				// A failed start is taken back as the last ServerStop would, so that no group,
				// user count or server is left behind for the next ServerStart.
				if (dmh != null)
					ServerStop();
				else
				{
					UserCount--;
					DmhGroupName = null;
					TclServer = null;
				}
				// Rethrows the original exception after the rollback, keeping its stack.
				throw;
			}
		}

		/// <summary>
		/// Balances one ServerStart; calls made after the count is already zero return at once. The
		/// last user asks the server to exit through a 10 s transaction. If the client is not
		/// online, result keeps TIMEOUT, and so does a request that gets no reply; in both cases
		/// the process is killed, and an error from Kill is ignored.
		/// </summary>
		public static void ServerStop()
		{
            string result = TIMEOUT;
            if (UserCount == 0)
                return;
            UserCount--;
			if (UserCount == 0)
			{
				if (dmh.State == DmhOnlineState)
					result = dmh.DoXact(MB_ServerTcl, "after 100 exit", 10);
				// The client is disposed before the kill decision; a later ServerStart builds a
				// new one in DmhConnect.
				dmh.Dispose();
				dmh = null;
				if (result == TIMEOUT)
				{
					try
					{
						TclServer.Kill();
					}
					catch (Exception)
					{}
				}
				TclServer = null;
				DmhGroupName = null;
			}
		}

		/// <summary>
		/// Sends SQL text to the server's SQL mailbox without waiting. ServerSQLReply sends the
		/// same way but waits through DoXact and returns the reply text, which may be TIMEOUT.
		/// </summary>
		public static void ServerSQLCmd(string cmd)
		{
			dmh.Send(MB_ServerSQL, cmd);
		}
		public static string ServerSQLReply(string cmd)
		{
			return dmh.DoXact(MB_ServerSQL, cmd);
		}

        /// <summary>
        /// Sends to SERVER_RPC without waiting, so an error in the command is not reported to the
        /// caller. ServerTclReply below waits through DoXact and returns the reply text, which may
        /// be TIMEOUT.
        /// </summary>
        [Description("Execute a Tcl command in the Tcl Server process")]
		public static void ServerTclCmd(string cmd)
		{
            dmh.Send(MB_ServerTcl, cmd);
		}

        [Description("Execute a Tcl command in the Tcl Server process and wait for the reply")]
        public static string ServerTclReply(string cmd)
		{
			return dmh.DoXact(MB_ServerTcl, cmd);
		}

		/// <summary>
		/// Any exception while writing the trace line is swallowed, so the trace callback never
		/// throws back into the DMH client.
		/// </summary>
		static void dmh_Trace(object sender, TraceEventArgs e)
		{
			try
			{
				Console.WriteLine("DMH Trace: " + e.text);
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Writes the client's error text to the console; nothing else in this class reacts to it.
		/// </summary>
		static void dmh_Error(object sender, BralaNex.ErrorEventArgs e)
		{
			Console.WriteLine("DMH Error: " + e.text);
		}

        /// <summary>
        /// This method dispatches a DMH message to the mailbox specific callback method, or
        /// handles the message in place. Note that any call that takes place as a result of
        /// this callback from Tcl must not make synchronous DMH calls back into Tcl or DMH will deadlock.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        static void dmh_Whenmsg(object sender, WhenmsgEventArgs e)
        {
            // The handler is expected in the message's clientData, the handler given as the second
            // argument to dmh.Whenever when the mailbox was armed. Each instance arms its
            // mailboxes with dmh_WhenInstanceMsg; a message without a handler is only logged.
            WhenmsgEventHandler eh = (BralaNex.WhenmsgEventHandler)(e.clientData);
            if (eh != null)
                eh(sender, e);
            else
                Console.WriteLine("Unexpected DMH message: dest="
                    + e.destinationMailbox + " message=" + e.message);
        }

		/// <summary>
		/// Adds one server user like a constructor does, so OpcStop must balance it. The server
		/// must load the opcclient package; a reply whose first list element is not 0 is logged and
		/// thrown, and OpcStarted then stays false.
		/// </summary>
		public static void OpcStart(string GroupName)
		{
			ServerStart(GroupName);
			string code = ServerTclReply("package require opcclient");
			string[] r = dmh.ListSplit(code);
			if (r[0] != "0")
			{
				Console.WriteLine("OpcStart reply: " + code);
				throw new Exception("OPC SECS Server initialization failed - " + code +
                     "\nRun \"BrabetoSDK.exe -license \" to validate the server installation"
                     +"\nor Run \"dmh_wish.exe\" to validate an SDK installation");
			}
			OpcStarted = true;
		}

		/// <summary>
		/// Calls ServerStop only when OpcStart had succeeded, so a repeated OpcStop does not
		/// release a user that belongs to another instance.
		/// </summary>
		public static void OpcStop()
		{
			if (OpcStarted)
				ServerStop();
			OpcStarted = false;
		}

        /// <summary>
        /// ServerDisconnected if the SecsServer process disconnects from DMH, such as if a user kills it
        /// </summary>
        public event EventHandler ServerDisconnected;

		/// <summary>
		/// OpcDataChange notification - these event names are predefined for all OPC group updates
		/// and cannot be renamed or used for anything else. See OpcSubscribeAdd
		/// </summary>
		public event OpcDataEventHandler OpcDataChange;
        /// <summary>
        /// ParameterChange event notifies of a SecsMsg S2F15 change of equipment configuration
        /// </summary>
        public event ValueChangeEventHandler ParameterChange;
        /// <summary>
        /// RemoteCommand event notification
        /// </summary>
        public event RemoteCommandEventHandler RemoteCommand;
        /// <summary>
        /// SecsMsgReceive event indicates receipt of messages not otherwise handled in library.
        /// </summary>
        public event SecsMsgReceiveEventHandler SecsMsgReceive;
        /// <summary>
        /// SecsTrace event indentifies a SECS communication trace event
        /// </summary>
        public event SecsTraceEventHandler SecsTrace;
        /// <summary>
        /// ServerError provides for at least a notification of information and the opportunity to view a message box.
        /// The server will not generally continue after sending this event. The error is still being processed in
        /// the process and thread where the event is being notified, where exceptions are being caught.
        /// </summary>
        public event ServerErrorEventHandler ServerError;
        /// <summary>
        /// SpoolingAlert indicates that the buffer of SECS messages waiting to be sent successfully
        /// is approaching a configured capacity.
        /// </summary>
        public event EqSpoolingAlertEventHandler SpoolingAlert;
        /// <summary>
        /// StateChange notification event
        /// </summary>
        public event ValueChangeEventHandler StateChange;
        /// <summary>
        /// TerminalDisplay indicates that the host wants the equipment to display text
        /// (typically S10F1 or S10F5)
        /// </summary>
        public event TerminalDisplayEventHandler TerminalDisplay;
        /// <summary>
        /// VarValueRequest event gets the values of variables
        /// </summary>
        public event VarValueRequestEventHandler VarValueRequest;


        /// <summary>
        /// The setter forces the connection type first because it always writes the Tcl array
        /// element, which exists only after SecsEquip_new has run. ConnectTypeSet assigns this
        /// property to itself; p_State is already PENDING at that point, so the setter does not
        /// call ConnectTypeSet again.
        /// </summary>
        [Description ("whether alarm set and alarm clear events are the same for all alarms")]
        public bool AlarmsShareEvents
        {
            get {return p_AlarmsShareEvents;}
			set
			{
				if (p_State == null)
                    ConnectTypeSet();
                p_AlarmsShareEvents = value;
                string tcl = "set " + spname + "(alarms_share_events) " + (value ? "1" : "0");
                TclCmd(tcl);
			}
        }

        /// <summary>
        /// Only stored here; it reaches the server in CommEnable for SECS-I connections, and
        /// ConnectTypeSerial sets it as well.
        /// </summary>
        [DefaultValue(9600), Description("RS-232 baudrate for SECS-I")]
        public int BAUD
        {
            get {return p_BAUD;}
            set {p_BAUD = value;}
        }

        /// <summary>
        /// Calls CommEnable or CommDisable only when the online flag actually changes, so setting
        /// true twice sends only one enable.
        /// </summary>
        [DefaultValue(false), Description("Enable SECS communication- an alternative to CommEnable, CommDisable method calls")]
        public bool CommIsEnabled
        {
            get {return online;}
            set
            {
                if (value)
                {
                    if (!online)
                        CommEnable();
                } else
                {
                    if (online)
                        CommDisable();
                }
            }
        }

        /// <summary>
        /// Read-only shadow of the server's comm_state value, updated in StateChangeHandler.
        /// </summary>
        [Description("SECS interface communication state")]
        public string CommState {get {return p_CommState;}}

        /// <summary>
        /// Only a change is passed on; ControlIntentChange does nothing before the connection type
        /// is set, and CommEnable sends control_intent anyway.
        /// </summary>
        [DefaultValue(false), Description("SECS ON-LINE control state intention")]
        public bool ControlIntentOnline
        {
            get {return p_ControlIntentOnline;}
            set
            {
                if (value != p_ControlIntentOnline)
                {
                    p_ControlIntentOnline = value;
                    ControlIntentChange();
                }
            }
        }

        /// <summary>
        /// Same pattern as ControlIntentOnline: only a change calls ControlModeChange, which does
        /// nothing before the connection type is set.
        /// </summary>
        [DefaultValue(false), Description("SECS whether REMOTE control is intended when online")]
        public bool ControlModeRemote
        {
            get {return p_ControlModeRemote;}
            set
            {
                if (value != p_ControlModeRemote)
                {
                    p_ControlModeRemote = value;
                    ControlModeChange();
                }
            }
        }

        /// <summary>
        /// Not sent on its own. CommEnable first corrects it against ControlIntentOnline and
        /// ControlModeRemote in ControlStateStartupSet, which may overwrite the stored value.
        /// </summary>
        [Description("Initial GEM Control State applied when enabling communication, overruled by ControlMode and ControlIntent")]
        public ControlStateEnum ControlStateStartup
        {
            get {return p_ControlStateStartup;}
            set {p_ControlStateStartup = value;}
        }

        /// <summary>
        /// Read-only shadow of the server's control_state text, updated in StateChangeHandler.
        /// </summary>
        [Description("SECS interface control state reflecting startup, control intent, mode, and host interaction")]
        public string ControlState {get {return p_ControlState;}}

        /// <summary>
        /// Accepts 0..32767, so 40000 throws before anything is stored. property_sync sends the new
        /// value only while online, otherwise CommEnable sends it.
        /// </summary>
        [DefaultValue(0), Description("SECS Device ID")]
        public int DEVID
        {
            get {return p_DEVID;}
            set
            {
                if (value < 0 || value > 32767)
                    throw new ArgumentException("Out of range 0..32767", "DEVID");
                p_DEVID = value;
                property_sync("DEVID", p_DEVID.ToString());
            }
        }

        /// <summary>
        /// This setter and the HsmsHost, HsmsPassive and HsmsPort setters only store values; they
        /// take effect at the next ConnectTypeSet. PPbodyFileMode and the timer setters read Hsms
        /// to decide what to validate or send.
        /// </summary>
        [DefaultValue(true), Description("Whether Connection Type is HSMS")]
        public bool Hsms
        {
            get {return p_Hsms;}
            set {p_Hsms = value;}
        }

        [Description("HSMS target Host or IP Address when not passive"),
		 DefaultValue("")]
        public string HsmsHost
        {
            get {return p_HsmsHost;}
            set {p_HsmsHost = value;}
        }

        [DefaultValue(true), Description("HSMS Connection Type is passive, TCP/IP server role")]
        public bool HsmsPassive
        {
            get {return p_HsmsPassive;}
            set {p_HsmsPassive = value;}
        }
        [DefaultValue(5555), Description("HSMS Connection Type socket port number")]
		public int HsmsPort
        {
            get {return p_HsmsPort;}
            set {p_HsmsPort = value;}
        }
		/// <summary>
		/// When true, AlarmAdd, EventAdd, ParameterAdd and VariableAdd reject IDs outside their
		/// fixed ranges; when false, any ID is passed to the server.
		/// </summary>
		[DefaultValue(true), Description("Whether item ID values are restricted to non-colliding ranges")]
        public bool IdRangeChecked
		{
			get {return p_IdRangeChecked;}
			set {p_IdRangeChecked = value;}
		}

        /// <summary>
        /// More than 20 characters throws ArgumentException, and a null value throws when Length is
        /// read. The default set in secs_port is the connection name cut to 20 characters.
        /// </summary>
        [Description("SECS Model Type - 20 characters max")]
        public string MDLN
		{
			get {return p_MDLN;}
			set
			{
				if (value.Length > 20)
					throw new ArgumentException(
						"must be 20 chars max", "MDLN");
				p_MDLN = value;
                property_sync("_MDLN", p_MDLN);
			}
		}

        [Description("The SecsPort name passed to the constructor and used in the SECS Server process")]
        public string Name {get {return spname;}}

		/// <summary>
		/// Always stored, but sent at once only when the connection type is set; before that,
		/// CommEnable's array set carries the value.
		/// </summary>
		[Description("Whether parameters (ECVs) are saved and restored")]
        public bool ParametersAreSaved
        {
            get {return p_ParametersAreSaved;}
            set
            {
                p_ParametersAreSaved = value;
                if (p_State != null)
                {
                    string tcl = "set " + spname + "(ParametersAreSaved) "
                                 + (p_ParametersAreSaved?"1":"0");
                    TclCmd(tcl);
                }
            }
        }

        /// <summary>
        /// Turning it on is refused on a SECS-I connection; turning it off is allowed either way.
        /// CommEnable sends it only for HSMS connections.
        /// </summary>
        [DefaultValue(false), Description(
            "Whether process progam transfers with S7F3 or S7F6 are directly to the file system bypassing memory")]
		public bool PPbodyFileMode
		{
			get {return p_PPbodyFileMode;}
			set
			{
				if (value == true && p_Hsms == false)
					throw new ArgumentException(
						"Must be HSMS connection for PPbodyFileMode", "PPbodyFileMode");
                p_PPbodyFileMode = value;
				property_sync("ppbodyFileMode", p_PPbodyFileMode?"1":"0");
			}
		}

		/// <summary>
		/// Sent as 1 or 0 under binary_recipes through property_sync, or in CommEnable's batch when
		/// offline.
		/// </summary>
		[DefaultValue(true), Description("Whether process progams are transferred as binary (B) (if false ASCII (A) is used)")]
		public bool RecipesAreBinary
        {
            get {return p_RecipesAreBinary;}
            set
            {
                p_RecipesAreBinary = value;
                property_sync("binary_recipes", p_RecipesAreBinary ? "1" : "0");
            }
        }

        /// <summary>
        /// Passed on as given, without a check that the folder exists; sent under recipe_dir.
        /// </summary>
        [DefaultValue("./recipes"), Description("The file system directory for process programs")]
        public string RecipeDirectory
        {
            get {return p_RecipeDirectory;}
            set
            {
                p_RecipeDirectory = value;
                property_sync("recipe_dir", p_RecipeDirectory);
            }
        }

        [Description("Whether event reports are saved and restored - saving is standard")]
        public bool ReportsAreSaved
        {
            get {return p_ReportsAreSaved;}
            set
            {
                p_ReportsAreSaved = value;
                if (p_State != null)
                {
                    string tcl = "set " + spname + "(ReportsAreSaved) "
                                 + (p_ReportsAreSaved?"1":"0");
                    TclCmd(tcl);
                }
            }
        }

        [Description("SECS-I serial port device such as COM1")]
        public string SerialPort
        {
            get {return p_SerialPort;}
            set {p_SerialPort = value;}
        }

        /// <summary>
        /// Like MDLN: more than 20 characters throws, and the value is sent under _SOFTREV.
        /// </summary>
        [DefaultValue("1.0.0"), Description("SECS Software Revision - 20 characters max")]
        public string SOFTREV
        {
            get {return p_SOFTREV;}
            set {
                if (value.Length > 20)
                    throw new ArgumentException(
						"must be 20 chars max", "SOFTREV");
                p_SOFTREV = value;
                property_sync("_SOFTREV", p_SOFTREV);
            }
        }

        /// <summary>
        /// The setter validates and upper-cases the value through spooling_allow, so reading it
        /// back can differ in case, for example s5 s6 reads back as S5 S6.
        /// </summary>
        [Description("SECS message streams allowed for spooling- string list of [S<s>]*")]
        public string SpoolingAllow
        {
            get {
                return p_SpoolingAllow;
            }
            set // value comes in an Sx Fy in upper or lower case
            {
                spooling_allow(value);
            }
        }

        /// <summary>
        /// Null before ConnectTypeSet, PENDING right after it, then whatever value the server
        /// reports in its state messages.
        /// </summary>
        [Description("low-level state of the SECS connection (OFFLINE, LISTENING, COMMUNICATING)")]
        public string State {get {return p_State;}}

        // SECS-I communications parameters: RTY T1 T2 T4

        [DefaultValue(3), Description("SECS-I maximum send retry")]
		public int RTY
        {
            get {return p_RTY;}
            // The range 0..31 is checked in every mode, but the value is sent only on SECS-I; on
            // HSMS it is kept for a later change to serial.
            set
            {
                if (value >= 0 && value <= 31)
                    p_RTY = value;
                else
                    throw new ArgumentException("range 0..31", "RTY");
				if (p_Hsms == false)
					property_sync("RTY", p_RTY.ToString());
            }
        }

        [DefaultValue(500), Description("SECS-I Inter-Character Timeout in milliseconds")]
        public int T1
        {
            get {return p_T1;}
            set
            {
                // Accepts 100..10000 ms, so 50 throws. Like RTY, it is stored in every mode but
                // sent only on SECS-I connections.
                if (value >= 100 && value <= 10000)
                    p_T1 = value;
                else
                    throw new ArgumentException("range 100..10000 milliseconds", "T1");
				if (p_Hsms == false)
					property_sync("T1", p_T1.ToString());
            }
        }

        [DefaultValue(10000), Description("SECS-I Protocol Timeout in milliseconds")]
        public int T2
        {
            get {return p_T2;}
            set
            {
                // Accepts 200..25000 ms; stored always, sent only on SECS-I connections.
                if (value >= 200 && value <= 25000)
                    p_T2 = value;
                else
                    throw new ArgumentException("range 200..25000 milliseconds", "T2");
				if (p_Hsms == false)
					property_sync("T2", p_T2.ToString());
            }
        }

        [DefaultValue(45000), Description("SECS Reply Timeout in milliseconds")]
        public int T3
        {
            get {return p_T3;}
            set
            {
                // The only timer sent for both connection kinds. TclReply also reads it, so a
                // larger T3 also lengthens the wait of every DMH transaction.
                if (value >= 1000 && value <= 120000)
                    p_T3 = value;
                else
                    throw new ArgumentException("range 1000..120000 milliseconds", "T3");
                property_sync("T3", p_T3.ToString());
            }
        }

        [DefaultValue(45000), Description("SECS-I Inter-Block Timeout in milliseconds")]
        public int T4
        {
            get {return p_T4;}
            set
            {
                // Accepts 1000..120000 ms; stored always, sent only on SECS-I connections.
                if (value >= 1000 && value <= 120000)
                    p_T4 = value;
                else
                    throw new ArgumentException("range 1000..120000 milliseconds", "T4");
				if (p_Hsms == false)
					property_sync("T4", p_T4.ToString());
            }
        }

        // HSMS communication parameters: T5 (connect separation) T6 (control transaction)
        //     T7 (not selected) T8 (network intercharacter timeout)

        [DefaultValue(10000), Description(
			"HSMS Connect Separation Timeout - the delay between re-connection attempts in milliseconds")]
		public int T5
        {
            get {return p_T5;}
            set
            {
                // The HSMS timers T5, T6 and T7 accept 1000..240000 ms and are sent only when Hsms
                // is true.
                if (value >= 1000 && value <= 240000)
                    p_T5 = value;
                else
                    throw new ArgumentException("range 1000..240000 milliseconds", "T5");
				if (p_Hsms == true)
					property_sync("T5", p_T5.ToString());
            }
        }

        [DefaultValue(5000), Description("HSMS Control Transaction Timeout in milliseconds")]
        public int T6
        {
            get {return p_T6;}
            set
            {
                if (value >= 1000 && value <= 240000)
                    p_T6 = value;
                else
                    throw new ArgumentException("range 1000..240000 milliseconds", "T6");
				if (p_Hsms == true)
					property_sync("T6", p_T6.ToString());
            }
        }

        [DefaultValue(10000), Description("HSMS Not Selected Timeout in milliseconds")]
        public int T7
        {
            get {return p_T7;}
            set
            {
                if (value >= 1000 && value <= 240000)
                    p_T7 = value;
                else
                    throw new ArgumentException("range 1000..240000 milliseconds", "T7");
				if (p_Hsms == true)
					property_sync("T7", p_T7.ToString());
            }
        }

        [DefaultValue(5000), Description("HSMS Network Intercharacter Timeout (not used)")]
        public int T8
        {
            get {return p_T8;}
            set
			{
				// No range check and no send to the server; StartupSave and StartupRestore still
				// carry the value.
				p_T8 = value;
			}
        }

        [Description("Controls diagnostic trace information for SECS port activity")]
        public int TRACE
        {
            get {return p_TRACE & 0xFFFF;}
            set
            {
                // Only the low 16 bits of value are kept, and bits 16..30 of the old value stay,
                // so the saving flags survive. Example: with p_TRACE 0x30000, setting 0x1234 gives
                // 0x31234, and reading gives 0x1234 again.
                p_TRACE = (p_TRACE & 0x7FFF0000) | (value & 0xFFFF);
				if (p_State != null)
				{
					string tcl = "set " + spname + "(TRACE) " + p_TRACE.ToString();
					TclCmd(tcl);
				}
            }
        }

        [Description("Whether compression of trace data files is configured on")]
        public bool TraceDataIsCompressed
        {
            // Bit 0x20000 is set and cleared only by SetTraceSaving; the next property reads the
            // saving bit 0x10000.
            get {return (p_TRACE & 0x20000) != 0;}
        }

        [Description("Whether logging of trace data to files is active")]
        public bool TraceDataIsSaved
        {
            get {return (p_TRACE & 0x10000) != 0;}
        }

        [Description("The directory for saving trace data log files")]
        public string TraceSaveDir
        {
            get
            {
                // Defaults on first read to SecsServerDir/logs/<Name>, for example
                // C:/srv/logs/equip0 when SecsServerDir is C:/srv. SetTraceSaving replaces it
                // later.
                if (p_TraceSaveDir == null)
                    p_TraceSaveDir = SecsServerDir + "/logs/" + Name;
                return p_TraceSaveDir;
            }
        }

        [Description("The number of day files created per year")]
        public int TraceSaveMaxDayFiles
        {
            // Only SetTraceSaving changes this value and the zip command below; CommEnable sends
            // both to the server.
            get {return p_TraceSaveMaxDay;}
        }

        [Description ("The compression command executed in the saving directory with the additional argument of the day filename which was closed at midnight")]
        public string TraceSaveZipCmd
        {
            get {return p_TraceSaveZipCmd;}
        }

        [DefaultValue(4000), Description("Maximum number of characters per line when saving trace data to log files (0 = no limit, >= 1000)")]
        public int TraceLogMaxWidth
        {
            get {return p_TraceLogMaxWidth;}
            set
            {
                // 0 means no limit, so valid values are 0 and anything from 1000 up: 0 passes, 500
                // throws and 1000 passes.
                if (value < 0 || (value > 0 && value < 1000))
                    throw new ArgumentException(
                        "range 0 or >= 1000 characters", "TraceLogMaxWidth");
                p_TraceLogMaxWidth = value;
                property_sync("traceLogMaxWidth", p_TraceLogMaxWidth.ToString());
            }
        }

        [DefaultValue(4000), Description("Maximum number of characters displayed per line in the trace window")]
        public int TracewinMaxWidth
        {
            get {return p_TracewinMaxWidth;}
            set
            {
                // Accepts 1000..120000 characters; unlike TraceLogMaxWidth, 0 is not allowed.
                if (value < 1000 || value > 120000)
                    throw new ArgumentException(
						"range 1000..120000 characters", "TracewinMaxWidth");
                p_TracewinMaxWidth = value;
				property_sync("tracewin_maxwidth", p_TracewinMaxWidth.ToString());
            }
        }

        [DefaultValue(false), Description("Set true to use Stream 13 messages and enable large process program transfers")]
        public bool useS13
        {
            get {return use_s13 != 0;}
            set
            {
                // The bool is stored as 0 or 1, and that number is what property_sync sends.
                if (value == true)
                    use_s13 = 1;
                else
                    use_s13 = 0;
                property_sync("use_s13", use_s13.ToString());
            }
        }

        //////////////////////
        // helper methods
        //////////////////////

		public SecsPort(System.ComponentModel.IContainer container)
		{
			//
			// Required for Windows.Forms Class Composition Designer support
			//
			container.Add(this);
            // The default name uses the user count before secs_port's ServerStart increases it, so
            // the first instance in a process is equip0 and the next equip1; the group is always
            // GEM.
            InitializeComponent();
            secs_port("equip" + UserCount, "GEM");
		}

        [Description("Construct a GEM Equipment SECS interface")]
        public SecsPort()
		{
			// Same defaults as the container constructor, without registering with a designer
			// container.
			InitializeComponent();
            secs_port("equip" + UserCount, "GEM");
		}

        [Description("Construct a GEM Equipment SECS interface with a specified connection name and DMH group name")]
        public SecsPort(string spname, string DmhGroup)
        {
			InitializeComponent();
            // Both names must pass name_check, and the group name must equal any group already in
            // use in this process.
            secs_port(spname, DmhGroup);
        }

   		/// <summary>
   		/// Calls Delete(false), which keeps the persisted data like Close does. The deleted flag
   		/// makes this a no-op after Close or Delete.
   		/// </summary>
   		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
				if (!deleted)
					Delete(false);
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

        // used internally to escape a value quoted in an SQL statement
        private static string sql_quote(string value)
        {
            // Doubles single quotes so the text can sit inside '...' in SQL, for example it's
            // becomes it''s; null becomes an empty string.
            if (value == null)
                return "";
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Shared body of the constructors, and its order matters. The names are validated before
        /// anything is created, and the hidden control gets its handle before any DMH callback can
        /// need BeginInvoke. ServerStart runs before dmh is used, and MB_TCL is assigned before the
        /// default MessageTypeAdd calls at the end, because each of those rewrites the server proc
        /// through TclCmd.
        /// </summary>
        protected void secs_port(string spname, string DmhGroup)
        {
            string emsg;
            if ((emsg = name_check(spname)) != null)
                throw new ArgumentException(emsg, "spname");
            if ((emsg = name_check(DmhGroup)) != null)
                throw new ArgumentException(emsg, "DmhGroup");
            this.spname = spname;
            userControl = new UserControl();
            // CreateControl makes the window handle now, on the constructing thread;
            // InvokeRequired and BeginInvoke use that handle to find this thread.
            userControl.CreateControl();
            userControl.Visible = false;

            // No send is in progress yet; SendSecsMsg and Delete wait on this flag.
            sendmsgIsDone = true;
            sendmsgThread = new BackgroundWorker();
            sendmsgThread.DoWork += new DoWorkEventHandler(sendmsgThread_DoWork);
            sendmsgThread.RunWorkerCompleted += new RunWorkerCompletedEventHandler(sendmsgThread_RunWorkerCompleted);
            ServerStart(DmhGroup);

            // Each instance subscribes to the shared client; Delete removes this subscription
            // before its ServerStop.
            dmh.Disconnected += new DisconnectedEventHandler(dmh_Disconnected);
            WhenmsgEventHandler wmh = new WhenmsgEventHandler(dmh_WhenInstanceMsg);
            // register callbacks for state messages corresponding to our SECS Port connection Name
            MB_ALERT = spname + "_ALERT";
            dmh.Whenever(MB_ALERT, wmh);
            MB_PARAMETER = spname + "_PARAMETER"; dmh.Whenever(MB_PARAMETER, wmh);
            // MB_ServerError has no spname prefix, so every instance in the process arms the same
            // error mailbox with its own handler.
            dmh.Whenever(MB_ServerError, wmh);
            MB_STATE = spname + "_STATE"; dmh.Whenever(MB_STATE, wmh);
            MB_SECS_RECV = spname + "_SECS_RECV"; dmh.Whenever(MB_SECS_RECV, wmh);
            MB_VARVALUE = spname + "_VARVALUE"; dmh.Whenever(MB_VARVALUE, wmh);
            MB_OPCDATA = spname + "_OPCDATA"; dmh.Whenever(MB_OPCDATA, wmh);
            // Set up mailboxes for use with our Tcl interface connection, one for
            // procedure invocation and a second for use with SQL commands.
            // Set up a mailbox for SECS messages.
            MB_SEND = spname + "_SEND";
            MB_SQL = spname + "_SQL";
            MB_TCL = spname + "_RPC";
            // Names up to 20 characters become the MDLN whole; longer ones keep their first 20
            // characters.
            if (spname.Length <= 20)
                p_MDLN = spname; // the default character limit is 20
            else
                p_MDLN = spname.Substring(0,20);
            // initialize internals
            SecsMessageCallbacks = new Hashtable();
            SecsMsgReceiveDelegateInstance = new SecsMsgReceiveDelegate(OnSecsMsgReceive);
            VarValueCallbacks = new Hashtable();
            // register for default stream 10 and 2 callbacks
            SecsMsgReceiveDelegate stm = new SecsMsgReceiveDelegate(TerminalServices);
            MessageTypeAdd(10, 3, stm);
            MessageTypeAdd(10, 5, stm);
            stm = new SecsMsgReceiveDelegate(RemoteCommandReceive);
            MessageTypeAdd(2, 21, stm);
            MessageTypeAdd(2, 41, stm);
            MessageTypeAdd(2, 49, stm);
        }

        /// <summary>
        /// Called on a DMH thread. When that is not the control's thread, it posts itself again
        /// with BeginInvoke and returns, so every handler and public event below runs on the thread
        /// that created this SecsPort. The destination mailbox name then selects the handler.
        /// </summary>
        private void dmh_WhenInstanceMsg(object sender, WhenmsgEventArgs e)
        {
            if (userControl.InvokeRequired)
                userControl.BeginInvoke(new WhenmsgEventHandler(this.dmh_WhenInstanceMsg),
                    new Object[] {sender, e});
            else if (e.destinationMailbox == MB_STATE)
                StateChangeHandler(e);
            else if (e.destinationMailbox == MB_OPCDATA)
                OpcDataHandler(e);
            else if (e.destinationMailbox == MB_SECS_RECV)
                SecsReceiveHandler(e);
            else if (e.destinationMailbox == MB_PARAMETER)
                ParameterChangeHandler(e);
            else if (e.destinationMailbox == MB_VARVALUE)
                VarValueHandler(e);
            else if (e.destinationMailbox == MB_ALERT)
                SpoolingAlertHandler(e);
            else if (e.destinationMailbox == MB_ServerError)
                OnServerError(e);
            else
                Console.WriteLine("dmh_WhenInstanceMsg unexpected unhandled: dest="
                                + e.destinationMailbox);
        }


        // methods for defining equipment interface entries

        [Description("Add an alarm type definition")]
        public void AlarmAdd(int ALID, string ALTX)
        {
            // The default event pair is ALID for set and ALID+1 for clear, for example ALID 1002
            // uses CEIDs 1002 and 1003.
            AlarmAdd(ALID, ALTX, ALID, ALID + 1);
        }

        [Description("Add alarm definition with custom specification of the Set and Clear events")]
        public void AlarmAdd(int ALID, string ALTX, int alarmSetCEID, int alarmClearCEID)
        {
           if (p_State == null)
                ConnectTypeSet();
            // With separate set and clear events, ALID must also be even, so default pairs stay
            // apart: 1000 uses 1000/1001 and 1002 uses 1002/1003, while 1001 would reuse 1001.
            // With shared events any ID from 1000 to 3999 passes.
            if (p_IdRangeChecked)
            {
                if (p_AlarmsShareEvents)
                {
                    if (ALID < 1000 || ALID > 3999)
                        throw new ArgumentException(
							"want ALID 1000..3999", "ALID");
                }
                else
                {
                    if (ALID < 1000 || ALID > 3999 || (ALID & 1) == 1)
                        throw new ArgumentException(
							"want even number ALID 1000..3998", "ALID");
                }
            }
            // ALTX with a single quote or more than 120 characters is refused; it is sent as a Tcl
            // list element, so spaces are kept.
            if (ALTX.IndexOf('\'') >= 0)
                throw new ArgumentException(
					"suggest you not imbed single quotes", "ALTX");
            if (ALTX.Length > 120)
                throw new ArgumentException(
					"ALTX should be <=120 ASCII characters", "ALTX");
            // Builds the list eq_alarm_add spname ALID ALTX setCEID clearCEID, so an ALTX with
            // spaces stays one element.
            StringBuilder tcl = dmh.ListAppend(new StringBuilder("eq_alarm_add"),
                                               spname, ALID.ToString(), ALTX);
            tcl = ListAppend(tcl, alarmSetCEID.ToString(), alarmClearCEID.ToString());
            TclCmd(tcl.ToString());
        }

        [Description("Enable or Disable reporting of an Alarm - not commonly used")]
        public void AlarmEnable(int ALID, bool is_enabled)
        {
            string op = (is_enabled ? "1" : "0");
            // Sent as a SQL {...} command to the instance mailbox without waiting; a missing ALID
            // changes no row and gives no error here.
            string tcl = "SQL {update ei_alarm set is_enabled=" + op
                       + " where spname='" + spname + "' and ALID=" + ALID.ToString() + "}";
            TclCmd(tcl);
        }
        [Description("See if the reporting of an alarm is enabled")]
        public bool AlarmIsEnabled(int ALID)
        {
            string tcl = "lindex [SQL {select is_enabled from ei_alarm where spname='"
                       + spname + "' and ALID=" + ALID.ToString() + "}] 6 0 0";
            // lindex ... 6 0 0 picks the first column of the first row of the SQL result. The
            // reply then holds a result code and that value, so 0 1 means success with is_enabled
            // 1; any other reply, TIMEOUT included, gives false.
            string rc = TclReply(tcl);
            if (rc == "0 1")
                return true;
            return false;
        }
        [Description("see if an alarm is currently set")]
        public bool AlarmIsSet(int ALID)
        {
            string tcl = "lindex [SQL {select is_set from ei_alarm where spname='" + spname
                         + "' and ALID=" + ALID.ToString() + "}] 6 0 0";
            // Same reply rule as AlarmIsEnabled, reading is_set instead.
            string rc = TclReply(tcl);
            if (rc == "0 1")
                return true;
            return false;
        }

        [Description("Set or Clear alarmed state of an alarm")]
        public void AlarmSet(int ALID, bool is_set)
        {
            // Changes the stored is_set column through SQL without waiting.
            string op = (is_set ? "1" : "0");
            string tcl = "SQL {update ei_alarm set is_set=" + op
                       + " where spname='" + spname + "' and ALID=" + ALID.ToString() + "}";
            TclCmd(tcl);
        }

        [Description("Convert SECS B type (SEMI 10) formatted as hexadecimal to integer")]
        public int BinToInt(string binValue)
        {
            // A 0x or 0X prefix means hexadecimal, so 0x1F gives 31; anything else is parsed as
            // decimal, so 12 gives 12. Parse errors are not caught here.
            if (binValue.StartsWith("0x") || binValue.StartsWith("0X"))
                return System.Int32.Parse(binValue.Substring(2),
                    NumberStyles.HexNumber);
            else
                return System.Int32.Parse(binValue);
        }

        /// <summary>
        /// Same teardown as Delete(), but the server keeps this name's saved data: it gets
        /// SecsEquip_delete instead of SecsEquip_expunge.
        /// </summary>
        [Description("Shutdown an instance while preserving its persisted data for future use")]
        public void Close()
        {
            Delete(false);
        }

        [Description("disable SECS communication - can call after using CommEnable")]
        public void CommDisable()
        {
            // Does nothing before the connection type is set, and then the online flag is left as
            // it was.
            if (p_State == null)
                return;
            TclCmd("eq_comm_disabled " + spname);
            online = false;
        }

        [Description("Enable SECS communication")]
        public void CommEnable()
        {
            // The order is: set the connection type if needed, reconcile the startup control
            // state, run pending OPC inits, then send every shadowed setting in one array set
            // followed by eq_comm_enabled in the same command, so the server has the settings
            // before it enables.
            if (p_State == null)
                ConnectTypeSet();
            ControlStateStartupSet();
            // Indexed after the correction above, so OnlineRemote (4) sends ON-LINE REMOTE.
            string initialControl = ControlStateText[(int)p_ControlStateStartup];
            if (OpcStarted)
                OpcCommInit();
            // The script starts like array set equip0 { _MDLN equip0 _SOFTREV 1.0.0 ... and is
            // closed below with } ; eq_comm_enabled equip0.
            StringBuilder scr = new StringBuilder("array set " + spname + " {");
            dmh.ListAppend(scr, "_MDLN", p_MDLN);
            dmh.ListAppend(scr, "_SOFTREV", p_SOFTREV);
            dmh.ListAppend(scr, "binary_recipes", p_RecipesAreBinary ? "1" : "0");
            dmh.ListAppend(scr, "control_intent",
                p_ControlIntentOnline ? "ON-LINE" : "OFF-LINE");
            dmh.ListAppend(scr, "control_mode", p_ControlModeRemote ? "REMOTE" : "LOCAL");
            dmh.ListAppend(scr, "control_state", initialControl);
            dmh.ListAppend(scr, "DEVID", p_DEVID.ToString());
            dmh.ListAppend(scr, "ParametersAreSaved", p_ParametersAreSaved ? "1" : "0");
			dmh.ListAppend(scr, "recipe_dir", p_RecipeDirectory);
			dmh.ListAppend(scr, "ReportsAreSaved", p_ReportsAreSaved ? "1" : "0");
			dmh.ListAppend(scr, "spooling_allow", p_SpoolingAllow);
			dmh.ListAppend(scr, "T3", p_T3.ToString());
			dmh.ListAppend(scr, "TRACE", p_TRACE.ToString());
			dmh.ListAppend(scr, "traceDir", TraceSaveDir);
			dmh.ListAppend(scr, "traceLogMaxWidth", TraceLogMaxWidth.ToString());
			dmh.ListAppend(scr, "traceMax", TraceSaveMaxDayFiles.ToString());
			dmh.ListAppend(scr, "traceZipCmd", TraceSaveZipCmd);
			dmh.ListAppend(scr, "tracewin_maxwidth", p_TracewinMaxWidth.ToString());
			dmh.ListAppend(scr, "use_s13", use_s13.ToString());
            // Only the settings of the current connection kind are added; active_reconnect is the
            // inverse of HsmsPassive.
            if (p_Hsms)
            {
                if (HsmsPassive)
                    dmh.ListAppend(scr, "active_reconnect", "0");
                else
                    dmh.ListAppend(scr, "active_reconnect", "1");
				dmh.ListAppend(scr, "ppbodyFileMode", p_PPbodyFileMode ? "1" : "0");
                dmh.ListAppend(scr, "T5", p_T5.ToString());
                dmh.ListAppend(scr, "T6", p_T6.ToString());
                dmh.ListAppend(scr, "T7", p_T7.ToString());
            } else
            {
                dmh.ListAppend(scr, "T1", p_T1.ToString());
                dmh.ListAppend(scr, "T2", p_T2.ToString());
                dmh.ListAppend(scr, "T4", p_T4.ToString());
                dmh.ListAppend(scr, "RTY", p_RTY.ToString());
                dmh.ListAppend(scr, "BAUD", p_BAUD.ToString());
            }
            scr.Append("} ; eq_comm_enabled " + spname);
            TclCmd(scr.ToString());
            // Set after the send, which does not wait, so true here does not mean the link to the
            // host is up; CommState shows that.
            online = true;
        }

		[Description("Set the connection type to HSMS Passive (TCP/IP server, equipment default)")]
		public int ConnectTypeHsmsPassive(int port)
		{
			// Only the shadow fields change here; ConnectTypeSet then rebuilds the server
			// interface and returns 0 or -1.
			p_Hsms = true;
			p_HsmsPassive = true;
			p_HsmsPort = port;
			p_HsmsHost = "";
			return ConnectTypeSet();
		}

		[Description("Set the connection type to HSMS Active (TCP/IP client)")]
		public int ConnectTypeHsmsActive(string host_or_ip, int port)
        {
			p_Hsms = true;
			p_HsmsPassive = false;
            p_HsmsHost = host_or_ip;
            p_HsmsPort = port;
            return ConnectTypeSet();
        }

        [Description("Set the connection type to serial SECS-I, device COM1, 9600 baud")]
        public int ConnectTypeSerial()
        {
            // Shortcut for device COM1 at 9600 baud.
            return ConnectTypeSerial("COM1", 9600);
        }

        [Description("Set the connection type to serial SECS-I")]
        public int ConnectTypeSerial(string comDevice, int baudrate)
        {
			p_Hsms = false;
			p_BAUD = baudrate;
            p_SerialPort = comDevice;
            return ConnectTypeSet();
        }

        [Description("set the SECS connection type per the current property values")]
        public int ConnectTypeSet()
        {
            StringBuilder scr;
            // A repeated call builds the server interface again; the earlier state is only logged.
            if (p_State != null)
                Console.WriteLine("ConnectType Reset for " + spname + " State=" + p_State);
			// Set before the server call so that the AlarmsShareEvents assignment below, and any
			// method that tests for null, sees a set connection type; StateChangeHandler
			// overwrites it with the server's value.
			p_State = "PENDING"; // true value set by SECS server process
            scr = new StringBuilder();
            // Builds the list SecsEquip_new spname port hsms passive host. A passive HSMS port
            // 5555 gives SecsEquip_new equip0 5555 1 1 {}; serial COM1 gives SecsEquip_new equip0
            // COM1 0 0 {}.
            dmh.ListAppend(scr, "SecsEquip_new", spname);
            if (p_Hsms)
            {
                if (p_HsmsPassive)
                    dmh.ListAppend(scr, p_HsmsPort.ToString(), "1", "1", "");
                else
                    dmh.ListAppend(scr, p_HsmsPort.ToString(), "1", "0", p_HsmsHost);
            }
            else
                dmh.ListAppend(scr, p_SerialPort, "0", "0", "");
            string result = ServerTclReply(scr.ToString());
            string[] rcx = dmh.ListSplit(result);
            // The reply must be a list of 0 and this spname. Otherwise -1 is returned and online
            // cleared, while p_State keeps PENDING.
            if (rcx[0] != "0" || rcx[1] != spname)
            {
                Console.WriteLine("unexpected internal error constructing Secs Interface for desired ConnectType: "
                                + result);
                online = false;
                return -1;
            }
            // ensure the SECS Server applies an initial shared/non-shared status to:
            //     upd_alarm UPD_state_variables
            AlarmsShareEvents = AlarmsShareEvents;
            return 0;
        }

		/// <summary>
		/// Sets the array element and calls the server in one command, for example set
		/// equip0(control_intent) ON-LINE ; eq_ui_control_intent equip0.
		/// </summary>
		protected void ControlIntentChange()
		{
			if (p_State == null)
				return; // not connected
			StringBuilder scr = new StringBuilder("set ");
			scr.Append(spname);
			scr.Append("(control_intent) ");
			scr.Append(p_ControlIntentOnline?"ON-LINE":"OFF-LINE");
			scr.Append(" ; eq_ui_control_intent ");
			scr.Append(spname);
			TclCmd(scr.ToString());
		}

		/// <summary>
		/// Same pattern for the mode, for example set equip0(control_mode) REMOTE ;
		/// eq_ui_control_mode equip0.
		/// </summary>
		protected void ControlModeChange()
		{
			if (p_State == null)
				return; // not connected
			StringBuilder scr = new StringBuilder("set ");
			scr.Append(spname);
			scr.Append("(control_mode) ");
			scr.Append(p_ControlModeRemote?"REMOTE":"LOCAL");
			scr.Append(" ; eq_ui_control_mode ");
			scr.Append(spname);
			TclCmd(scr.ToString());
		}

        /// <summary>
        /// Makes the startup state agree with intent and mode. With intent off, any ON-LINE or
        /// seeking state becomes OfflineEquipment. With intent on, OfflineEquipment becomes
        /// OfflineAttemptOnline, and OnlineLocal and OnlineRemote are swapped to match
        /// ControlModeRemote. OfflineHost is left as it is in both cases.
        /// </summary>
        protected void ControlStateStartupSet()
        {
            if (ControlIntentOnline == false)
            {
                if (p_ControlStateStartup == ControlStateEnum.OnlineLocal
                    || p_ControlStateStartup == ControlStateEnum.OnlineRemote
                    || p_ControlStateStartup == ControlStateEnum.OfflineAttemptOnline)
                {
                    Console.WriteLine("ON-LINE ControlStateStartup overruled by OFF-LINE Control Intent");
                    p_ControlStateStartup = ControlStateEnum.OfflineEquipment;
                }
            } else
            {
                if (p_ControlStateStartup == ControlStateEnum.OfflineEquipment)
                {
                    Console.WriteLine("OFF-LINE ControlStateStartup overruled by ON-LINE Control Intent");
                    p_ControlStateStartup = ControlStateEnum.OfflineAttemptOnline;
                } else if (p_ControlStateStartup == ControlStateEnum.OnlineLocal)
                {
                    if (ControlModeRemote == true)
                    {
                        Console.WriteLine("LOCAL ControlStateStartup overruled by REMOTE ControlMode");
                        p_ControlStateStartup = ControlStateEnum.OnlineRemote;
                    }
                } else if (p_ControlStateStartup == ControlStateEnum.OnlineRemote)
                {
                    if (ControlModeRemote == false)
                    {
                        Console.WriteLine("REMOTE ControlStateStartup overruled by LOCAL ControlMode");
                        p_ControlStateStartup = ControlStateEnum.OnlineLocal;
                    }
                }
            }
        }

        // customize Tcl interface for equip online control processing.
        // called when MessageTypeAdd or MessageTypeRemove is called to change the set
        // of handled SECS messages or allowed spooling streams or functions.
        internal void CustomOnlineUpdate()
        {
            IDictionaryEnumerator id;
            SecsHandlerRec snr;
            string stm;
            // Writes the whole proc eq_custom_online_<spname> again from the table each time, so
            // the server always gets the complete set. Each record becomes a line such as $spname
            // whenever S2F41 [list DMH_forward $spname], or a bare $spname whenever S10F3 for a
            // disabled record; the S2F43 line always comes first.
            StringBuilder scr = new StringBuilder("proc eq_custom_online_" + spname
                              + " {spname} {\n# this procedure is dynamically written"
                              + " from SecsPort.CustomOnlineUpdate\n# control spooling "
                              + "using the SpoolingAllow property\n$spname whenever "
                              + "S2F43 [list eq_custom_spool_control $spname]\n"
                              + "# message type forwards & cancellations set with"
                              + " MessageTypeAdd() & MessageTypeRemove():\n");
            bool lockWasTaken = false;
            try
            {
                // The table is walked under its lock so no add or remove can change it during the
                // walk; the Tcl send happens after the lock is released.
                Monitor.Enter(SecsMessageCallbacks.SyncRoot, ref lockWasTaken);
                id = SecsMessageCallbacks.GetEnumerator();
                while (id.MoveNext())
                {
                    snr = (SecsHandlerRec)id.Value;
                    stm = (string)id.Key;
                    scr.Append("$spname whenever ");
                    scr.Append(stm);
                    if (snr.want_added == true)
                        scr.Append(" [list DMH_forward $spname]");
                    scr.Append("\n");
                }
            }
            finally
            {
                if (lockWasTaken)
                    Monitor.Exit(SecsMessageCallbacks.SyncRoot);
            }
            scr.Append("}");
            TclCmd(scr.ToString());
        }

        [Description("Show/Hide the DMH Message System Status window")]
        public void DebugDMHStatus(bool Show)
        {
            string tcl;
            // Showing runs mh_statuswin in the server; hiding destroys .mh_status only if it
            // exists.
            if (Show)
                tcl = "mh_statuswin";
            else
                tcl = "if {[winfo exists .mh_status]} {destroy .mh_status}";
            ServerTclCmd(tcl);
        }

        [Description("Exec the Inspect Debug Tool")]
        public void DebugInspect()
        {
            string hwexe = bindir + "/inspect.exe";
            // The argument has the form mailbox@host:group, for example SERVER_RPC@localhost:GEM;
            // a failed start is only logged.
            string hwargs = MB_ServerTcl + "@localhost:" + DmhGroupName;
            ProcessStartInfo psi = new ProcessStartInfo(hwexe, hwargs);
            try
            {
                Process.Start(psi);
            } catch (Exception x)
            {
                Console.WriteLine("DebugInspect exec inspect.exe error: " + x.Message);
            }
        }

        [Description("Show/Hide the Table Management Window")]
        public void DebugTableWindow(bool Show)
        {
            string tcl;
            // Hiding withdraws the server's main window (.) rather than destroying it.
            if (Show)
                tcl = "eq_server_tabwin";
            else
                tcl = "wm withdraw .";
            ServerTclCmd(tcl);
        }

        [Description("Show/Hide the Tcl command console")]
        public void DebugTclConsole(bool Show)
        {
            string tcl;
            if (Show)
                tcl = "console show";
            else
                tcl = "console hide";
            ServerTclCmd(tcl);
        }

        [Description("Show/Hide the SECS Trace Window")]
        public void DebugTraceWindow(bool Show)
        {
            string tcl;
            // Showing sets a default trace mask only when TRACE is 0, so an existing selection is
            // kept. Hiding sets TRACE to 0 in the server but leaves p_TRACE here unchanged.
            if (Show)
                tcl = "if {[set " + spname + "(TRACE)] == 0} {set " + spname + "(TRACE) 0x440C} ; "
                    + spname + " tracewin ; raise [set " + spname + "(tracewin)]";
            else
                tcl = "set " + spname + "(TRACE) 0 ; destroy [set " + spname + "(tracewin)]";
            ServerTclCmd(tcl);
        }

        [Description("Delete an instance and its persistent data with no intention of future use")]
        public void Delete()
        {
            Delete(true);
        }

        /// <summary>
        /// Teardown order: mark deleted, abort pending DMH transactions, let the send worker
        /// finish, disarm this instance's receive mailboxes, disable communication, close the trace
        /// window, remove the server interface and finally release this server user. All DMH calls
        /// come before ServerStop because the last ServerStop disposes the shared client.
        /// </summary>
        private void Delete(bool deletePersistence)
        {
            deleted = true;
            dmh.Abort(); // terminate backgrond worker threads
            // DoEvents lets the worker's completion handler run on this thread. If the worker is
            // no longer busy but the flag is still false, it waits 100 ms once and then goes on.
            while (!sendmsgIsDone)
            {
                Application.DoEvents(); // allow them to finish
                if (sendmsgThread.IsBusy == false)
                {
                    Thread.Sleep(100);
                    break; // didn't finish but there isn't a thread any more
                }
            }
           // remove the DMH mailbox handling for this instance
            dmh.Disarm(MB_ALERT);
            dmh.Disarm(MB_PARAMETER);
            dmh.Disarm(MB_STATE);
            dmh.Disarm(MB_SECS_RECV);
            dmh.Disarm(MB_VARVALUE);
            // deactivate COMM if it is still running
            CommDisable();
            // discontinue any trace window
            Tracewin(false);
			// delete our instance data in the SECS Server process
			if (deletePersistence)
				ServerTclCmd("SecsEquip_expunge " + spname);
			else
				ServerTclCmd("SecsEquip_delete " + spname);
            // disconnect from the central SECS Server if not already disconnected
            dmh.Disconnected -= new DisconnectedEventHandler(dmh_Disconnected);
            ServerStop();
            userControl.Dispose();
			sendmsgThread.Dispose();
        }

        /// <summary>
        /// On the control's thread it raises ServerDisconnected, if anyone has subscribed, and then
        /// writes two console lines.
        /// </summary>
        private void dmh_Disconnected(object sender, EventArgs e)
        {
            if (userControl.InvokeRequired)
            {
                userControl.BeginInvoke(new EventHandler(dmh_Disconnected));
            }
            else
            {
                if (ServerDisconnected != null)
                    ServerDisconnected(this, new EventArgs());
                Console.WriteLine("The SECS Server disconnected - did you kill it?");
                Console.WriteLine("normal operation is no longer possible");
            }
        }

        [Description("Define an event type with a default name, default CEID range is 5000..9999")]
        public void EventAdd(int CEID, bool is_reported, string description)
        {
            // The default event name is the CEID in decimal, so 5001 becomes 5001, which passes
            // name_check because a leading digit is allowed.
            this.EventAdd(CEID.ToString(), CEID, is_reported, description);
        }

        [Description("Define a named event type,  default CEID range is 5000..9999")]
        public void EventAdd(string eventName, int CEID, bool is_reported, string description)
        {
            if (p_State == null)
                ConnectTypeSet();
            // Checks: CEID 5000..9999 when range checking is on, a description of up to 120
            // characters without single quotes, and a valid event name of up to 32 characters. The
            // insert is then sent without waiting for its result.
            if (p_IdRangeChecked)
            {
                if (CEID < 5000 || CEID > 9999)
                    throw new ArgumentException("valid range 5000 - 9999", "CEID");
            }
            if (description.Length > 120 || description.IndexOf('\'') >= 0)
                throw new ArgumentException("not allowing imbedded single quotes or >120 chars",
                    "description");
            string emsg;
            if ((emsg = name_check(eventName)) != null)
                throw new ArgumentException(emsg, "eventName");
            if (eventName.Length > 32)
                throw new ArgumentException("length limit is 32 characters", "eventName");
            string tcl = "SQL {insert into ei_event (spname, eventname, CEID, ID_TSN, is_reported, description) values ('"
                       + spname + "','" + eventName + "','" + CEID + "','U4'," + (is_reported?"1":"0") + ",'"
                       + description + "')}";
            TclCmd(tcl);
        }

        [Description("Specify the DVVAL variables associated with an event for S1F24.")]
        public void EventDvvals(string eventName, string[] dvvalNames)
        {
            if (p_State == null)
                ConnectTypeSet();
            // The names become one Tcl list passed as a single element: eq_event_dvvals spname
            // eventName {n1 n2}.
            StringBuilder reports = new StringBuilder();
            int i;
            for (i=0; i < dvvalNames.Length; i++)
                this.ListAppend(reports, dvvalNames[i]);
            StringBuilder vals = new StringBuilder("eq_event_dvvals");
            this.ListAppend(vals, spname, eventName, reports.ToString());
            TclCmd(vals.ToString());
        }

        [Description("Enable or Disable reporting of an Event")]
        public void EventEnable(int CEID, bool is_enabled)
        {
            // Changes is_reported for this CEID through SQL without waiting; an unknown CEID
            // changes no row.
            string op = (is_enabled ? "1" : "0");
            string tcl = "SQL {update ei_event set is_reported=" + op
                       + " where spname='" + spname + "' and CEID='" + CEID + "'}";
            TclCmd(tcl);
        }

        [Description("test if an event is defined")]
        public bool EventExists(int CEID)
        {
            if (p_State == null)
                ConnectTypeSet();
            string tcl = "lindex [SQL {select CEID from ei_event where spname='"
                       + spname + "' and CEID='" + CEID + "'}] 6 0 0";
            string rc = TclReply(tcl);
            // A found row gives the code and the CEID, for example 0 5001 for CEID 5001; any other
            // reply means the event is not defined.
            if (rc == "0 " + CEID.ToString())
                return true;
            return false;
        }
        [Description("see if the reporting of an event is enabled")]
        public bool EventIsEnabled(int CEID)
        {
            string tcl = "lindex [SQL {select is_reported from ei_event where spname='"
                       + spname + "' and CEID='" + CEID + "'}] 6 0 0";
            // Same reply rule as AlarmIsEnabled, reading is_reported.
            string rc = TclReply(tcl);
            if (rc == "0 1")
                return true;
            return false;
        }

        [Description("announce a data collection event has occurred using the CEID")]
        public void EventPost(int CEID)
        {
            // Both post methods go through eventPoster; the flag tells the server whether id is a
            // CEID (1) or a name (0).
            eventPoster(CEID.ToString(), true);
        }

        [Description("announce a data collection event has occurred using the event name")]
        public void EventPostByName(string eventName)
        {
            eventPoster(eventName, false);
        }

        /// <summary>
        /// Does nothing while offline. The simple path sends eq_gem_event at once. It is taken off
        /// the control's thread and when no variable uses the VarValueRequest event, so
        /// VarValueRequest is only raised on the control's thread.
        /// </summary>
        internal void eventPoster(string id, bool isCEID)
        {
            if (online == false)
                return; // if not online need nothing done
            StringBuilder scr = ListAppend(new StringBuilder("eq_gem_event"),
                                           spname, id, isCEID ? "1" : "0");
            if (userControl.InvokeRequired
                || VarValueCallbacks.Count == 0)
            {
                TclCmd(scr.ToString()); // nothing more to do, simple event posting
                return;
            }
            // we have VarValueCallbacks - see if the event needs any variables
            StringBuilder evt = ListAppend(new StringBuilder("eq_secsequip_event"),
                             spname, id, isCEID ? "1" : "0");
            // Asks the server which variable IDs this event needs from the application; a failed
            // reply falls back to the simple post.
            RcResult rest = TclReplyRcResult(evt.ToString());
            if (rest.rc != 0)
            {
                TclCmd(scr.ToString()); // oops, post with default event behavoir
                Console.WriteLine("eq_secsport_event error: " + rest.result
                    + " retrying with simple event post");
                return;
            }
            string[] impl = ListSplit(rest.result);
            int n = impl.Length;
            if (n == 0)
                return; // nothing more to do, the event posting succeeded
            // have to fill out a varValueRequest response
            VarValueRequestEventArgs vve
                = new VarValueRequestEventArgs(new int[n], new string[n]);
            int i;
            for (i=0; i<n; i++)
            {
                vve.varID[i] = int.Parse(impl[i]);
                vve.value[i] = "";
            }
            // The handler fills vve.value in place. Each ID and value then become a two-element
            // list, and the list of those pairs is added as one final element, so IDs 3001 and
            // 3002 add a single element holding {3001 12} and {3002 ok}.
            VarValueRequest(this, vve);
            StringBuilder vals, all = new StringBuilder();
            for (int k=0; k<n; k++)
            {
                vals = ListAppend(new StringBuilder(), impl[k], vve.value[k]);
                ListAppend(all, vals.ToString());
            }
            ListAppend(evt, all.ToString());
            TclCmd(evt.ToString());
        }

        [Description("returns a list of int [2] arrays for the current CEID, RPTID association links")]
        public ArrayList EventReportLinks()
        {
            // The SQL reply is read as a 7-element list whose element 4 is the row count and
            // element 6 the rows; any other length gives an empty list. Each row is CEID then
            // RPTID, so the row 5001 10 becomes the array {5001, 10}.
            string tcl = "select CEID,RPTID from ei_event_report where spname='"
                       + spname + "'";
            string rc = ServerSQLReply(tcl);
            string[] rcx = this.ListSplit(rc);
            ArrayList links = new ArrayList();
            if (rcx.Length == 7)
            {
                int nRows = int.Parse(rcx[4]);
                string[] rows = this.ListSplit(rcx[6]);
                int i;
                for (i=0; i < nRows; i++)
                {
                    string[] l2 = this.ListSplit(rows[i]);
                    int[] l3 = new int[2];
                    l3[0] = int.Parse(l2[0]);
                    l3[1] = int.Parse(l2[1]);
                    links.Add(l3);
                }
            }
            return links;
        }

        [Description("Reassign the CEID of a built-in event")]
        public int EventRenumber(string eventName, int newID)
        {
            // Returns -3 before the connection type is set and -2 on a transaction error or when
            // the server answers -2. Otherwise it returns the number the server gives back.
            if (p_State == null)
                return -3;
            StringBuilder cmd;
            RcResult rcx;
            cmd = new StringBuilder("eq_event_renumber");
            this.ListAppend(cmd, spname, eventName, newID.ToString());
            rcx = TclReplyRcResult(cmd.ToString());
            if (rcx.rc != 0 || rcx.result.Equals("-2"))
                return -2; // internal error or ID collision
            return int.Parse(rcx.result);
        }

        [Description("Unlink (disassociate) all associated reports from an event")]
        public void EventUnlink(int CEID)
        {
            // Waits through ServerSQLReply, so the delete is done when this returns; the reply
            // text is not checked.
            string tcl = "delete from ei_event_report where spname='"
                       + spname + "' and CEID='" + CEID.ToString() + "'";
            ServerSQLReply(tcl);
        }

        [Description("convert a hex character to its number value")]
        public int HexValue(char s)
        {
            // Works by ASCII offsets: '7' is 55, so 'A' (65) gives 10, and 'W' is 87, so 'a' (97)
            // gives 10. Characters above 'f' give 0; other characters are not checked here, which
            // is IsHexDigit's job.
            if (s <= '9')
                return s - '0';
            if (s <= 'F')
                return s - '7';
            else if (s <= 'f')
                return s-'W';
            else
                return 0; // shouldn't ever happen
        }


        [Description("test if a character is a hexadecimal digit")]
        public bool IsHexDigit(char b)
        {
            // Accepts 0-9, A-F and a-f only.
            if (b >= '0' && b <= '9')
                return true;
            if (b >= 'A' && b <= 'F')
                return true;
            if (b >= 'a' && b <= 'f')
                return true;
            return false;
        }

        /// <summary>
        /// Save an HTML document of everything about the interface configuration
        /// </summary>
        public string HtmlSave()
        {
            // Returns the result text of ei_html_save, or null when the reply code is not 0, a
            // TIMEOUT included.
            RcResult rcx;
            StringBuilder cmd;
            
            cmd = new StringBuilder("ei_html_save");
            this.ListAppend(cmd, spname);
            rcx = TclReplyRcResult(cmd.ToString());
            if (rcx.rc != 0)
                return null;
            return rcx.result;
        }


        //------------------------------
        // helpful utility methods
        //------------------------------

        [Description("append an element to a formatted list")]
        public StringBuilder ListAppend(string tclList, string element)
        {
            // A null string starts a new list; otherwise the text is copied into a new builder, so
            // the caller's string is not touched.
            if (tclList == null)
                return dmh.ListAppend(new StringBuilder(), element);
            else
                return dmh.ListAppend(new StringBuilder(tclList), element);
        }

        [Description("append an element to a Tcl list")]
        public StringBuilder ListAppend(StringBuilder tclList, string element)
        {
            // Callers in this file often ignore the return value and keep using the builder they
            // passed, so the element must be appended to that builder itself.
            return dmh.ListAppend(tclList, element);
        }

        [Description("append two elements to a Tcl list")]
        public StringBuilder ListAppend(StringBuilder tclList, string element1, string element2)
        {
            dmh.ListAppend(tclList, element1);
            return dmh.ListAppend(tclList, element2);
        }

        [Description("append three elements to a Tcl list")]
        public StringBuilder ListAppend(StringBuilder tclList,
                                        string element1, string element2, string element3)
        {
            dmh.ListAppend(tclList, element1);
            dmh.ListAppend(tclList, element2);
            return dmh.ListAppend(tclList, element3);
        }

        [Description("append four elements to a Tcl list")]
        public StringBuilder ListAppend(StringBuilder tclList,
                                        string element1, string element2,
                                        string element3, string element4)
        {
            dmh.ListAppend(tclList, element1);
            dmh.ListAppend(tclList, element2);
            dmh.ListAppend(tclList, element3);
            return dmh.ListAppend(tclList, element4);
        }

        [Description("parse a Tcl list for an element")]
        public string ListElement(string list, int index)
        {
            // Unused nesting levels are passed to the client as -1.
            return dmh.ListElement(list, index, -1, -1);
        }

        [Description("parse a Tcl list for a nested element")]
        public string ListElement(string list, int index1, int index2)
        {
            return dmh.ListElement(list, index1, index2, -1);
        }

        [Description("parse a Tcl list for a nested element")]
        public string ListElement(string list, int index1, int index2, int index3)
        {
            return dmh.ListElement(list, index1, index2, index3);
        }

        [Description("join strings as Tcl list elements to for a Tcl list")]
        public string ListJoin(string[] argv)
        {
            // ListJoin and ListSplit pass straight through to the shared client, so they work only
            // while it exists.
            return dmh.ListJoin(argv);
        }

        [Description("split a Tcl list into string elements")]
        public string[] ListSplit(string list)
        {
            return dmh.ListSplit(list);
        }

        protected string name_check(string name)
        {
            // Same check with spaces refused.
            return name_check(name, false);
        }

        /// <summary>
        /// Returns null when valid, otherwise the message used for ArgumentException. Letters,
        /// digits and underscore are allowed anywhere; '-' and, with allow_space, a space are
        /// allowed only after the first character, and a space never at the end. So a-b passes and
        /// -ab fails; Temp 1 passes only with allow_space, and a trailing space always fails.
        /// </summary>
        protected string name_check(string name, bool allow_space)
        {
            if (name == null)
                return "name cannot be null";
            int i;
            int nLen = name.Length;
            if (nLen == 0)
                return "name cannot be empty string";
            for (i = 0; i < nLen; i++)
            {
                char s = name[i];
                if (s >= 'a' && s <= 'z')
                    continue;
                if (s >= 'A' && s <= 'Z')
                    continue;
                if (s >= '0' && s <= '9')
                    continue;
                if (s == '_')
                    continue;
                if (i == 0)
                    return "name must start with an ANSI letter digit or underscore";
                if (allow_space == true && s == ' ' && i != nLen - 1)
                    continue;
                if (s == '-')
                    continue;
                return "name must contain only ANSI letters, digits, -, or _";
            }
            return null; // all good
        }

        [Description("Setup event receiving of a SECS message when in online control")]
        public void MessageTypeAdd(int stream, int function)
        {
            // Routes the message to the SecsMsgReceive event through the shared default delegate.
            MessageTypeAdd(stream, function, SecsMsgReceiveDelegateInstance);
        }

        [Description("Setup callback receiving of a SECS message when in online control")]
        public void MessageTypeAdd(int stream, int function,
                                   SecsMsgReceiveDelegate callback)
        {
            // Key text, for example stream 6 and function 11 give S6F11.
            string stmfn = "S" + stream + "F" + function;
            SecsHandlerRec snr;
            if (callback == null)
                throw new ArgumentNullException("callback", "need a non-null callback");
            // record the callback instance in the internal table
            bool lockWasTaken = false;
            try
            {
                Monitor.Enter(SecsMessageCallbacks.SyncRoot, ref lockWasTaken);
                // An existing record is removed and added again with the new callback, so adding
                // twice just replaces the handler. want_added is always set true, which also turns
                // a record disabled by MessageTypeRemove back on.
                snr = (SecsHandlerRec)SecsMessageCallbacks[stmfn];
                if (snr != null)
                    SecsMessageCallbacks.Remove(stmfn);
                else
                    snr = new SecsHandlerRec();
                snr.want_added = true;
                snr.callback = callback;
                SecsMessageCallbacks.Add(stmfn, snr);
            }
            finally
            {
                if (lockWasTaken)
                    Monitor.Exit(SecsMessageCallbacks.SyncRoot);
            }
            CustomOnlineUpdate();
            // While the control state starts with ON, the running connection also gets a direct
            // command, for example equip0 whenever S6F11 {DMH_forward equip0}.
            if (p_ControlState.StartsWith("ON"))
            {
				// update the DMH queuing in case of online control already operational
				StringBuilder fwd = ListAppend("DMH_forward", spname);
				StringBuilder cmd = ListAppend(new StringBuilder(spname),
										       "whenever", stmfn, fwd.ToString());
                TclCmd(cmd.ToString());
            }
        }

        [Description("disable receiving and handling of a particular message when in online control")]
        public void MessageTypeRemove(int stream, int function)
        {
            // Three cases. An active record is removed, and S10F3, S10F5, S2F21 and S2F41 are kept
            // as disabled records. A missing key gets a disabled record, so the proc writes a bare
            // whenever for it. A record that is already disabled returns without contacting the
            // server.
            string stmfn = "S" + stream + "F" + function;
            SecsHandlerRec snr;
            bool lockWasTaken = false;
            try
            {
                Monitor.Enter(SecsMessageCallbacks.SyncRoot, ref lockWasTaken);
                snr = (SecsHandlerRec)SecsMessageCallbacks[stmfn];
                if (snr != null && snr.want_added == true)
                {
                    SecsMessageCallbacks.Remove(stmfn);
                    if (stmfn.Equals("S10F3") || stmfn.Equals("S10F5")
                        || stmfn.Equals("S2F21") || stmfn.Equals("S2F41"))
                    {
                        snr = new SecsHandlerRec(); // record state disabled
                        snr.callback = null;
                        snr.want_added = false;
                        SecsMessageCallbacks.Add(stmfn, snr);
                    }
                } // else it wan't in the table or it is already disabled 
                else if (snr == null)
                {
                    snr = new SecsHandlerRec(); // stop Tcl queueing and reconstruct
                    snr.callback = null;
                    snr.want_added = false;
                    SecsMessageCallbacks.Add(stmfn, snr);
                } else
                    return;
            }
            finally
            {
                if (lockWasTaken)
                    Monitor.Exit(SecsMessageCallbacks.SyncRoot);
            }
            CustomOnlineUpdate();
			// While the control state starts with ON, a whenever without a handler is also sent
			// directly, for example equip0 whenever S6F11.
			if (p_ControlState.StartsWith("ON"))
			{
				// update the DMH queuing in case of online control already operational
				StringBuilder cmd = ListAppend(new StringBuilder(spname), "whenever", stmfn);
				TclCmd(cmd.ToString());
			}
        }

        // used by derived method StateChangeHandler
        protected void OnParameterChange(string varname, string varvalue)
        {
            // Without subscribers the change is only written to the console.
            ValueChangeEventArgs vc = new ValueChangeEventArgs(varname, varvalue);
            if (ParameterChange != null)
                ParameterChange(this, vc);
            else
                Console.WriteLine("ParameterChange: " + varname + "=" + varvalue);
        }

        /// <summary>
        /// With a subscriber it returns null, so RemoteCommandReceive sends nothing and the
        /// subscriber must reply itself, for example through SendReply. Without one it returns a
        /// fixed reply body: U1 1 for S2F21, and L:2 {U1 1} L:0 for S2F41 and S2F49.
        /// </summary>
        protected string OnRemoteCommand(int function, string rcmd, string dataid, string objspec,
                                         string TSN_CmdArgs, bool replyWanted,
                                         int transactionID, string header)
        {
           if (RemoteCommand != null)
               RemoteCommand(this,
                       new RemoteCommandEventArgs(function, rcmd, dataid, objspec,
                                TSN_CmdArgs, replyWanted, transactionID, header));
            else
            {
                Console.WriteLine("Unhandled Remote Command received S2F" + function + ": "
                                + rcmd);
                if (TSN_CmdArgs != null)
                    Console.WriteLine("Remote Command Argument Data: " + TSN_CmdArgs);
                if (function == 21)
                    return "U1 1"; // must send a reply if we get one
                else if(function == 41 || function == 49)
                    return "L:2 {U1 1} L:0";
            }
            return null; 
        }

        // used by the SecsMsgReceiveHandler
        protected void OnSecsMsgReceive(object sender,
                                    int stream, int function, bool sendReply,
                                    int transactionID, string TsnData, string header)
        {
            // Without a subscriber the message is only logged, and no reply or abort is sent from
            // here.
            if (SecsMsgReceive != null)
                SecsMsgReceive(this, new SecsMsgReceiveEventArgs(stream, function, sendReply,
                                        transactionID, TsnData, header));
            else
                Console.WriteLine("MessageTypeAdd called for SecsMsgReceive event without event setup");
        }
        // used by derived methods (typically just to forward to event handling mechanism
        protected void OnSecsTrace(string traceType, string text)
        {
            SecsTraceEventArgs st = new SecsTraceEventArgs(traceType, text);
            // Without a subscriber trace events are dropped silently.
            if (SecsTrace != null)
                 SecsTrace(this, st);
        }
        [Description("Notification of Server background errors")]
        protected void OnServerError(WhenmsgEventArgs e)
        {
            // The message text of the server error mailbox is passed on unchanged; without a
            // subscriber it goes to the console.
            ServerErrorEventArgs se = new ServerErrorEventArgs(e.message);
            if (ServerError != null)
                ServerError(this, se);
            else
                Console.WriteLine("Unhandled ServerError Event: " + e.message);
        }
        protected void OnSpoolingAlert(string msgid)
        {
            // Like the other On methods: raise the event if subscribed, else log.
            EqSpoolingAlertEventArgs de = new EqSpoolingAlertEventArgs(msgid);
            if (SpoolingAlert != null)
                SpoolingAlert(this, de);
            else
                Console.WriteLine("Unhandled SpoolingAlert: " + msgid);
        }
        // used by the derived EventUnsolicited to deliver event notifications
        protected void OnStateChange(string varname, string varvalue)
        {
            // Without a subscriber the name and value go to the console.
            ValueChangeEventArgs vc = new ValueChangeEventArgs(varname, varvalue);
            if (StateChange != null)
                StateChange(this, vc);
            else
                Console.WriteLine("SecsPort.OnStateChange: " + varname + "=" + varvalue); // to console
        }
        protected void OnTerminalDisplay(int tid, string[] text, int replyFunction,
                                        bool replyWanted, int transactionID)
        {
            // Without a subscriber each line is printed, and when the host wants a reply a B 1
            // body is sent as stream 10 with the given reply function. With a subscriber the reply
            // is left to it.
            if (TerminalDisplay != null)
                TerminalDisplay(this,
                    new TerminalDisplayEventArgs(tid, text, replyFunction,
                               replyWanted, transactionID));
            else // no event listener, just a default terminal ID 0 display
            {
                Console.WriteLine("Unhandled Terminal Display for terminal ID " + tid);
                for (int i = 0; i < text.Length; i++)
                    Console.WriteLine(string.Format("Terminal Display[{0}]: {1}",
                        i, text[i]));
                if (replyWanted == true) // send a simple accept reply
                    SendReply(10, replyFunction, transactionID, "B 1");
            }
        }

        /// <summary>
        /// Called from CommEnable while OPC is started. Each flagged kind gets its server init
        /// once, the reply is printed and the flag is cleared, so a later CommEnable skips it
        /// unless a new link sets it again. Parameters and variables share one init.
        /// </summary>
        private void OpcCommInit()
        {
            RcResult rc;
            string tcl;
            if (OpcUsingAlarms)
            {
                tcl = "opc_secs_alarm_init ";
                rc = TclReplyRcResult(tcl + spname);
                Console.WriteLine(tcl + (string)rc);
                OpcUsingAlarms = false;
            }
            if (OpcUsingEvents)
            {
                tcl = "opc_secs_event_init ";
                rc = TclReplyRcResult(tcl + spname);
                Console.WriteLine(tcl + (string)rc);
                OpcUsingEvents = false;
            }
            if (OpcUsingParameters || OpcUsingVariables)
            {
                tcl = "opc_secs_parameter_init ";
                rc = TclReplyRcResult(tcl + spname);
                Console.WriteLine(tcl + (string)rc);
                OpcUsingParameters = false;
                OpcUsingVariables = false;

            }
        }

        [Description("Use an OPC item to a trigger a SECS Alarm")]
        public void OpcAlarmAdd(string opcConnectionName, string opcItemId,
                int ALID, string ALTX)
        {
            // Shortcut using events ALID and ALID+1, with both bounds enabled and set to 0.
            OpcAlarmAdd(opcConnectionName, opcItemId, ALID, ALTX,
                ALID, ALID + 1, true, 0, true, 0);
        }

        [Description("Use an OPC item to trigger a SECS alarm - specified data range")]
        public void OpcAlarmAdd(string opcConnectionName, string opcItemId, int ALID, string ALTX,
			bool hasMin, float min, bool hasMax, float max)
        {
            // Same, with the caller's bounds and the default event pair.
            OpcAlarmAdd(opcConnectionName, opcItemId, ALID, ALTX,
                ALID, ALID + 1, hasMin, min, hasMax, max);
        }

        [Description("Use an OPC item to trigger a SECS alarm - specified data range and events")]
        public void OpcAlarmAdd(string opcConnectionName, string opcItemId, int ALID, string ALTX,
			int alarmSetCEID, int alarmClearCEID, bool hasMin, float min, bool hasMax, float max)
        {
            // Starts OPC on demand, which adds one server user that only OpcStop releases.
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            AlarmAdd(ALID, ALTX, alarmSetCEID, alarmClearCEID);
            // client_data becomes the list SECS_ALARM spname ALID hasMin min hasMax max, for
            // example SECS_ALARM equip0 1000 1 0 1 100. The floats use the invariant format, so
            // 2.5 is written with a point in any culture.
            StringBuilder clientData = new StringBuilder("SECS_ALARM");
            ListAppend(clientData, spname, ALID.ToString(), (hasMin ? "1" : "0"),
				min.ToString(System.Globalization.NumberFormatInfo.InvariantInfo));
            ListAppend(clientData, hasMax ? "1" : "0",
				max.ToString(System.Globalization.NumberFormatInfo.InvariantInfo));
            string upd_client = "SQL {update opc_item set client_data='"
                              + sql_quote(clientData.ToString())
                              + "' where ocname='" + sql_quote(opcConnectionName)
                              + "' and item_id='" + sql_quote(opcItemId) + "'}";
            string rc = ServerTclReply(upd_client);
            // Success is taken to be a reply containing //c 0; otherwise OpcException shows
            // diagnostics and OpcUsingAlarms stays unset.
            if (rc.IndexOf("//c 0") < 0)
            {
                Console.WriteLine(upd_client + "\n" + rc);
                OpcException("OPC item - error using for SECS alarm - " + rc);
                return;
            }
            OpcUsingAlarms = true; // OK, this version of our code cares
        }

        [Description("define a SECS Alarm when an OPC connection is broken")]
        public void OpcConnectionAlarmAdd(string opcConnectionName, int ALID, string ALTX)
        {
            // Uses the default pair ALID and ALID+1; a reply that does not start with 0 is
            // reported through OpcException.
            string[] argv = new string[4];
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            AlarmAdd(ALID, ALTX, ALID, ALID + 1);
            argv[0] = "opc_secs_connect_alarm";
            argv[1] = spname;
            argv[2] = opcConnectionName;
            argv[3] = ALID.ToString();
            string cmd = ListJoin(argv);
            string rc = ServerTclReply(cmd);
            if (!rc.StartsWith("0"))
            {
                Console.WriteLine(cmd + "\n" + rc);
                OpcException("OPC - error linking disconnect alarm: " + rc);
            }
        }

        [Description("Use an OPC item to trigger SECS events")]
        public void OpcEventAdd(string opcConnectionName, string opcItemId,
            int CEID, bool isReported, string Description)
        {
            // Shortcut with an empty criteria text and no delay.
            OpcEventAdd(opcConnectionName, opcItemId, CEID, isReported, Description, "", 0);
        }

        [Description("Use an OPC item to trigger SECS events")]
        public void OpcEventAdd(string opcConnectionName, string opcItemId,
                int CEID, bool isReported, string description, string criteria, int delayMilliseconds)
        {
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            // An event with this CEID is created only if missing, using the decimal default name;
            // an existing event keeps its settings. client_data becomes SECS_EVENT spname CEID
            // criteria delay.
            if (EventExists(CEID) == false)
                EventAdd(CEID, isReported, description);
            StringBuilder clientData = new StringBuilder("SECS_EVENT");
            ListAppend(clientData, spname, CEID.ToString(), criteria,
                delayMilliseconds.ToString());
            string upd_client = "SQL {update opc_item set client_data='"
                              + sql_quote(clientData.ToString()) + "' where ocname='"
                              + sql_quote(opcConnectionName) + "' and item_id='" + sql_quote(opcItemId) + "'}";
            string rc = ServerTclReply(upd_client);
            if (rc.IndexOf("//c 0") < 0)
            {
                Console.WriteLine(upd_client + "\n" + rc);
                OpcException("OPC item - error using for SECS event - " + rc);
                return;
            }
            OpcUsingEvents = true; // OK, we have to support this
        }

        [Description("subscribe to the data changes of an OPC group as OpcDataChange events")]
        public RcResult OpcGroupSubscribe(string opcConnectionName, string opcGroupname)
        {
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            // Subscribes this client's MB_OPCDATA mailbox, so changes arrive at OpcDataHandler. A
            // zero code whose result lacks //c 0 is turned into rc -1; other codes are returned as
            // they are.
            StringBuilder tcl = new StringBuilder("opc_subscribe_group");
            ListAppend(tcl, dmh.ClientID, MB_OPCDATA, opcConnectionName, opcGroupname);
            RcResult rc = TclReplyRcResult(tcl.ToString());
            if (rc.rc == 0 && rc.result.Contains("//c 0") == false)
                rc.rc = -1;
            return rc;
        }

        [Description("close your OpcDataChange subscriptions")]
        public RcResult OpcSubscribeClose(string opcConnectionName)
        {
            // Throws when OPC was never started instead of starting it; the reply rule is the same
            // as in OpcGroupSubscribe.
            if (!OpcStarted)
                throw new Exception("OPC was not started");
            StringBuilder tcl = new StringBuilder("opc_subscribe_close");
            ListAppend(tcl, dmh.ClientID, MB_OPCDATA);
            RcResult rc = TclReplyRcResult(tcl.ToString());
            if (rc.rc == 0 && rc.result.Contains("//c 0") == false)
                rc.rc = -1;
            return rc;
        }

        [Description("Link an OPC item to a SECS Parameter (ECV)")]
        public void OpcParameterAdd(
                string opcConnectionName, string opcGroupname, string opcItemId,
                int varID, string varname, string description, string value_TSN,
                string minValue, string maxValue, string defaultValue,
                string units, bool affectsProcessing)
        {
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            StringBuilder clientData = new StringBuilder("opc_value");
            ListAppend(clientData, opcConnectionName, opcItemId);
            // create or overwrite a SECS Variable entry
            string curValue = defaultValue;
            // The parameter is created only when the varID is free, with the default value as its
            // first value. The OPC columns are updated in either case, with VFEIname holding the
            // group and item as a two-element list.
            if (!VariableExists(varID))
                ParameterAdd(varID, varname, description,
                    value_TSN, curValue, minValue, maxValue, defaultValue,
                    units, affectsProcessing);
            // update the OPC information and linkage for the parameter
            StringBuilder VFEIname = new StringBuilder(opcGroupname);
            ListAppend(VFEIname, opcItemId);
            string update_variable = "SQL {update ei_variable set eqname='OPC', eqvarID='"
                                   + sql_quote(opcConnectionName) + "', VFEIname='" + sql_quote(VFEIname.ToString())
                                   + "' where spname='" + spname + "' and varID='" + varID + "'}";
            string rc = ServerTclReply(update_variable);
            if (rc.IndexOf("//c 0") < 0)
            {
                Console.WriteLine(update_variable + "\n" + rc);
                OpcException("OPC item - error using for SECS parameter - " + rc);
                return;
            }
            OpcUsingParameters = true; // OK, this version of our code cares
        }

        /// <summary>
        /// add a Status Variable whose value comes from an OPC item, optionally
        /// with the quality added too
        /// </summary>
        [Description("add a Status Variable whose value comes from an OPC item, optionally with the quality added too")]
        public void OpcVariableAdd(string opcConnectionName, string opcItemId,
                int varID, string varname, string description,
                string value_TSN, string units,
                bool addQuality, int qualVarID, string qualVarname, string qualDescription,
                bool linkWrites, string opcGroupname, string valueMapping)
        {
            if (!OpcStarted)
                OpcStart(DmhGroupName);
            string tcl;
            // The same Tcl command is used twice: now to read the current value, and as the new
            // variable's stored varmethod. Types starting with L use opc_list_value.
            if (value_TSN.StartsWith("L"))
                tcl = ListJoin(new string[] {"opc_list_value", opcConnectionName, opcItemId});
            else
                tcl = ListJoin(new string[] {"opc_value", opcConnectionName, opcItemId});
            string rc;
			VariableInfo vix = VariableGetInfo(varID);
			// A varID already used under another name stops the call. One used under the same name
			// skips the add, but the quality, mapping and write steps still run.
			if (vix.varname != null && vix.varname != varname)
			{
                OpcException("varID is already in use for variable " + vix.varname);
                return;
			}
            if (vix.varname == null)
            {
                rc = ServerTclReply(tcl);
                string[] rcx = dmh.ListSplit(rc);
                string curValue;
                if (rcx[0] != "0")
                {
                    OpcException("failed OPC variable evaluation - " + rc);
                    return;
                }
                curValue = rcx[1];
                VariableAdd(varID, varname, description, "SV",
                            value_TSN, tcl, curValue, units);
            }
            if (addQuality == true)
            {
                string tcl_q;
                vix = VariableGetInfo(qualVarID);
				if (vix.varname != null && vix.varname != qualVarname)
				{
					OpcException("quality variable varID " + qualVarID + " is already in use for variable " + vix.varname);
					return;
				}
				if (vix.varname == null)
				{
					// The quality variable reads the same item with the extra argument last_qual
					// and is always typed U2 with no units.
					tcl_q = ListJoin(new string[] {"opc_value", opcConnectionName,
											   opcItemId, "last_qual"});
					rc = ServerTclReply(tcl_q);
					string[] rcx = dmh.ListSplit(rc);
					string curValue;
					if (rcx[0] != "0")
					{
						OpcException("failed OPC quality variable evaluation - " + rc);
						return;
					}
					curValue = rcx[1];
					VariableAdd(qualVarID, qualVarname, qualDescription, "SV", "U2",
							   tcl_q, curValue, "");
				}
            }
            // A non-empty mapping is stored in the varmethod column of the opc_item row, not of
            // the variable.
            if (valueMapping != null && valueMapping != "")
            {
                string udVarMethod = "SQL {update opc_item set varmethod='"
                    + sql_quote(valueMapping) + "' where ocname='" + sql_quote(opcConnectionName) + "' and item_id='"
                    + sql_quote(opcItemId) + "'}";
                string result = ServerTclReply(udVarMethod);
                if (result.IndexOf("//c 0") < 0)
                {
                    Console.WriteLine(udVarMethod + "\n" + result);
                    OpcException("OPC item - error using for SECS parameter - " + result);
                    return;
                }
            }
            // Reuses OpcVariableLinkWrites, which sets OpcUsingVariables so the next CommEnable
            // runs the parameter init.
            if (linkWrites == true)
                OpcVariableLinkWrites(varID, opcConnectionName, opcGroupname, opcItemId);
        }

        [Description("link VariableSet calls to also write to an OPC item")]
        public void OpcVariableLinkWrites(int varID, string opcConnectionName,
                string opcGroupName, string opcItemId)
        {
            // Stores OPC as eqname, the connection as eqvarID and {group item} as VFEIname on the
            // variable row of this interface.
            StringBuilder VFEIname = new StringBuilder();
            dmh.ListAppend(VFEIname, opcGroupName, opcItemId);
            string update_variable = "SQL {update ei_variable set eqname='OPC', eqvarID='"
                                   + sql_quote(opcConnectionName) + "', VFEIname='" + sql_quote(VFEIname.ToString())
                                   + "' where spname='" + spname + "' and varID='" + varID + "'}";
            string rc = ServerTclReply(update_variable);
            if (rc.IndexOf("//c 0") < 0)
            {
                Console.WriteLine(update_variable + "\n" + rc);
                OpcException("OPC item - error linking SECS value to OPC write - " + rc);
                return;
            }
            OpcUsingVariables = true; // yes, this version of the code needs to be aware
        }

        [Description("undo all saved linking of OPC items to SECS alarms and events")]
        public void OpcItemClearClientData()
        {
            // Clears client_data on every opc_item row, whatever SecsPort name it was set for,
            // then writes the table to opc_item.tab in the OPC data folder; both commands are sent
            // without waiting.
            string clientDataClear = "SQL {update opc_item set client_data='' where client_data<>''}";
            string updateSidecar = "SQL [list write over opc_item [file join $::opc_app_data_dir opc_item.tab]]";
            ServerTclCmd(clientDataClear);
            ServerTclCmd(updateSidecar);
        }

        // used internally by the OpcDataChange event subscriptions
        private void OpcDataHandler(WhenmsgEventArgs e)
        {
            // The message is a list of notifications, each parsed by OpcDataEventArgs and raised
            // on its own. Without a subscriber each row is printed as column="value" pairs
            // separated by commas.
            string[] notifications = ListSplit(e.message);
            foreach (string rx in notifications)
            {
                OpcDataEventArgs ep = new OpcDataEventArgs(rx);
                if (OpcDataChange == null)
                {
                    Console.WriteLine("OPC Data Change Event with no event listener: "
                                      + ep.notification);
                    string[] rows;
                    int i;
                    int m;
                    for (i = 0; i < ep.rowCount; i++)
                    {
                        rows = ListSplit(ep.rows[i]);
                        for (m = 0; m < ep.columns.Length; m++)
                        {
                            Console.Write(ep.columns[m] + "=\"" + rows[m] + "\"");
                            if (m < ep.columns.Length - 1)
                                Console.Write(", ");
                            else
                                Console.Write("\n");
                        }
                    }
                } else
                    OpcDataChange(this, ep);
            }
        }

        [Description("called on failure in order to provide diagnostic information")]
        private void OpcException(string message)
        {
            DebugTableWindow(true);
            DebugTclConsole(true);
            ServerTclCmd("opc_client_superwin");
            StringBuilder errmsg = new StringBuilder();
            errmsg.Append("An error occurred working with the OPC items during initialization.\n");
            errmsg.Append("The Server executeable is " + TclServer.StartInfo.FileName + "\n");
            errmsg.Append("To use OPC features, BrabetoSDK.exe or dmh_wish.exe should be used instead of SecsServer.exe\n");
            string rc = ServerTclReply("set ::opc_app_data_dir");
            string[] rcx = ListSplit(rc);
            if (rcx[0] == "0")
                errmsg.Append("The OPC logic is using directory \"" + rcx[1]
                   + "\" for your OPC configuration data.\n");
            string opcDataDir = Environment.GetEnvironmentVariable("BRABETO_OPC_DATA_DIR");
            if (opcDataDir == null)
            {
                errmsg.Append("Environment variable BRABETO_OPC_DATA_DIR has not been defined.\n");
                errmsg.Append("You may want to define this variable to specify the directory of your OPC configuration.\n");
            } else
                errmsg.Append("Environment variable BRABETO_OPC_DATA_DIR is set: \"" + opcDataDir + "\"\n");
            errmsg.Append("The error diagnostic is:" + message + "\n");
            errmsg.Append("If the server is running with the correct configuration,\n");
            errmsg.Append("check the identifier values in your method calls for errors.\n");
            Console.Write(errmsg.ToString());
            ServerTclCmd(ListJoin(new string[] {"puts", errmsg.ToString()}));
        }

        [Description("define an Equipment Configuration parameter (ECV)")]
        public void ParameterAdd(int varID, string varname, string description,
                    string value_TSN, string initialValue, string minValue, string maxValue,
                    string defaultValue, string units, bool affectsProcessing)
        {
            string emsg;
            // Checks: varID 1000..2999 when range checking is on, a valid name of up to 32
            // characters with spaces allowed, a valid non-list TSN type, and a description of at
            // least 3 characters. Null optional values become empty and all texts get doubled
            // quotes; the insert goes straight to the SQL mailbox without waiting.
            string varmethod = "return $varvalue";
            if (p_State == null)
                ConnectTypeSet();
            if (p_IdRangeChecked)
            {
                if (varID < 1000 || varID > 2999)
                    throw new ArgumentException(
						"outside of 1000..2999 recommendations", "varID");
            }
            if ((emsg = name_check(varname, true)) != null)
                throw new ArgumentException(emsg, "varname");
            if (varname.Length > 32)
                throw new ArgumentException("length limit 32", "varname");
            if (!TsnTypeIsOk(value_TSN))
                throw new ArgumentException("improper TSN value type", "value_TSN");
            if (value_TSN.StartsWith("L"))
                throw new ArgumentException(
					"list values should not be used for an ECV", "value_TSN");
            if (description == null || description.Length < 3)
                throw new ArgumentException("need a real description", "description");
            if (initialValue == null)
                initialValue = "";
            if (minValue == null)
                minValue = "";
            if (maxValue == null)
                maxValue = "";
            if (defaultValue == null)
                defaultValue = "";
            if (units == null)
                units = "";
            initialValue = initialValue.Replace("'", "''");
            description = description.Replace("'", "''");
            defaultValue = defaultValue.Replace("'", "''");
            minValue = minValue.Replace("'", "''");
            maxValue = maxValue.Replace("'", "''");
            units = units.Replace("'", "''");
            varmethod = varmethod.Replace("'", "''");
            StringBuilder scr = new StringBuilder(4000);
            scr.Append("insert into ei_variable (spname,varID, ID_TSN,varname, description,varclass,");
            scr.Append("value_TSN,varmethod,varvalue,units,ECMIN,ECMAX,ECDEF) values ('");
            scr.Append(spname);
            scr.Append("','");
            scr.Append(varID);
            scr.Append("','U4','");
            scr.Append(varname);
            scr.Append("','");
            scr.Append(description);
            // affectsProcessing selects the varclass PPV instead of ECV.
            if (affectsProcessing)
                scr.Append("','PPV','");
            else
                scr.Append("','ECV','");
            scr.Append(value_TSN);
            scr.Append("','");
            scr.Append(varmethod);
            scr.Append("','");
            scr.Append(initialValue);
            scr.Append("','");
            scr.Append(units);
            scr.Append("','");
            scr.Append(minValue);
            scr.Append("','");
            scr.Append(maxValue);
            scr.Append("','");
            scr.Append(defaultValue);
            scr.Append("')");
            ServerSQLCmd(scr.ToString());
        }

        public void ParameterAdd(int varID, string varname, string description,
                    string value_TSN, string initialValue, string minValue, string maxValue,
                    string defaultValue, string units)
        {
            // Same as the full overload with affectsProcessing false, so the class is ECV.
            ParameterAdd(varID, varname, description, value_TSN, initialValue,
                         minValue, maxValue, defaultValue, units, false);
        }

        private void ParameterChangeHandler(WhenmsgEventArgs e)
        {
            string[] parms = dmh.ListSplit(e.message);
            // Expects exactly set name value, for example set MyParam 10; anything else is logged
            // and dropped.
            if (parms.Length != 3 || parms[0] != "set")
            {
                Console.WriteLine("Unexpected Parameter Change message: " + e.message);
                return;
            }
            OnParameterChange(parms[1], parms[2]);
        }

        [Description("get the current value of an ECV parameter")]
        public string ParameterGet(int varID)
        {
            // The parameter getters and setters below are the variable methods under another name;
            // ECV parameters live in the same ei_variable table.
            return VariableGet(varID);
        }

        [Description("get the current value of an ECV parameter")]
        public string ParameterGetByName(string varname)
        {
            return VariableGetByName(varname);
        }

        [Description("Get the configuration information of an ECV Parameter")]
        public VariableInfo ParameterGetInfo(int varID)
        {
            return VariableGetInfo(varID);
        }

        [Description("Get the configuration information of an ECV Parameter")]
        public VariableInfo ParameterGetInfoByName(string varname)
        {
            return VariableGetInfoByName(varname);
        }

        [Description("set the value of an ECV Parameter using the varID")]
        public void ParameterSet(int varID, string newValue)
        {
            VariableSet(varID, newValue);
        }

        [Description("set the value of an ECV Parameter using the name")]
        public void ParameterSetByName(string varname, string newValue)
        {
            VariableSetByName(varname, newValue);
        }

        [Description("restore and initialize saving of parameter values")]
        public void ParametersRestore()
        {
            // Does nothing before the connection type is set; otherwise sends
            // eq_parameters_restore spname without waiting.
            if (p_State == null)
                return;
            StringBuilder tcl = ListAppend("eq_parameters_restore", spname);
            TclCmd(tcl.ToString());
        }

        [Description("Equipment initiated Process Program Download from the Host to the equipment (S7F5R)")]
        public RcResult ProcessProgramDownload(string ppid)
        {
            RcResult rx;
            // Returns -2 DISABLED while offline. The request goes through MB_SEND, the mailbox
            // SendSecsMsg uses, and waits as long as TclReply allows. A non-zero code becomes -1
            // with the text prefixed; a good reply is a code and a text.
            if (online == false)
            {
                rx.rc = -2;
                rx.result = "DISABLED";
                return rx;
            }
            StringBuilder cmd = new StringBuilder("eq_pp_download");
            ListAppend(cmd, spname, ppid);
            rx = TclReplyRcResult(cmd.ToString(), MB_SEND);
            if (rx.rc != 0)
            {
                rx.rc = -1;
                rx.result = "Unexpected transaction error: " + rx.result;
                return rx;
            }
            string[] rcx = dmh.ListSplit(rx.result);
            if (rcx.Length != 2)
            {
                rx.rc = -1;
                rx.result = "Unexpected format error: " + rx.result;
            }
            rx.rc = int.Parse(rcx[0]);
            rx.result = rcx[1];
            return rx;
        }

        [Description("Equipment initiated Process Program Download using Stream 13")]
        public RcResult ProcessProgramLargeRequest(string ppid)
        {
            // Same return handling as ProcessProgramDownload, using the Stream 13 command
            // ei_PP_large_request.
            RcResult rx;
            if (online == false)
            {
                rx.rc = -2;
                rx.result = "DISABLED";
                return rx;
            }
            StringBuilder cmd = new StringBuilder("ei_PP_large_request");
            ListAppend(cmd, spname, ppid);
            rx = TclReplyRcResult(cmd.ToString(), MB_SEND);
            if (rx.rc != 0)
            {
                rx.rc = -1;
                rx.result = "Unexpected transaction error: " + rx.result;
                return rx;
            }
            string[] rcx = dmh.ListSplit(rx.result);
            if (rcx.Length != 2)
            {
                rx.rc = -1;
                rx.result = "Unexpected format error: " + rx.result;
            }
            rx.rc = int.Parse(rcx[0]);
            rx.result = rcx[1];
            return rx;
        }

        [Description("Equipment initiated Process Program upload using Stream 13")]
        public RcResult ProcessProgramLargeSend(string filename)
        {
            // Same return handling, using ei_PP_large_send with a file name instead of a PPID.
            RcResult rx;
            if (online == false)
            {
                rx.rc = -2;
                rx.result = "DISABLED";
                return rx;
            }
            StringBuilder cmd = new StringBuilder("ei_PP_large_send");
            ListAppend(cmd, spname, filename);
            rx = TclReplyRcResult(cmd.ToString(), MB_SEND);
            if (rx.rc != 0)
            {
                rx.rc = -1;
                rx.result = "Unexpected transaction error: " + rx.result;
                return rx;
            }
            string[] rcx = dmh.ListSplit(rx.result);
            if (rcx.Length != 2)
            {
                rx.rc = -1;
                rx.result = "Unexpected format error: " + rx.result;
            }
            rx.rc = int.Parse(rcx[0]);
            rx.result = rcx[1];
            return rx;
        }

        [Description("Equipment initiated Process Program Upload to the Host from the equipment (S7F3R)")]
        public RcResult ProcessProgramUpload(string ppid)
        {
            RcResult rx;
            if (online == false)
            {
                rx.rc = -2;
                rx.result = "DISABLED";
                return rx;
			}
			StringBuilder cmd = new StringBuilder("eq_pp_upload");
			ListAppend(cmd, spname, ppid);
			rx = TclReplyRcResult(cmd.ToString(), MB_SEND);
			if (rx.rc != 0)
			{
				rx.rc = -1;
				rx.result = "Unexpected transaction error: " + rx.result;
				return rx;
			}
			string[] rcx = dmh.ListSplit(rx.result);
			if (rcx.Length != 2)
			{
				rx.rc = -1;
                rx.result = "Unexpected format error: " + rx.result;
            }
            rx.rc = int.Parse(rcx[0]);
            rx.result = rcx[1];
            // A 0 code result is split again. Its second element is the ACKC7 byte, converted by
            // BinToInt and mapped to a text, so 0x02 gives 2 and Length error; codes of 5 and up
            // keep the generic text.
            if (rx.rc == 0) // process program upload ok, parse the ACKC7 handshake
            {
                rcx = dmh.ListSplit(rx.result);
                if (rcx.Length == 2)
                {
                    rx.rc = BinToInt(rcx[1]);
                    string[] es = {"Upload succeeded","Permission denied","Length error",
                                   "Matrix overflow","PPID not found"};
                    if (rx.rc < es.Length)
                        rx.result = es[rx.rc];
                    else
                        rx.result = "ACKC7 acknowledge code";
                } // else return the rx.result anyhow, and an rc=0
            }
            return rx;
        }

        /// <summary>
        /// Sends set spname(subscript) value only while online, for example set equip0(DEVID) 5.
        /// While offline the value waits for CommEnable, which sends these settings in its batch.
        /// </summary>
        protected void property_sync(string subscript, string svalue)
        {
            if (online == false)
                return;
            string scr = "set " + spname + "(" + subscript + ")" ;
            TclCmd(dmh.ListAppend(scr, svalue).ToString());
        }

        [Description("Update, create, or delete an event report definition")]
        public int ReportDefine(int rptID, int[] varIDs)
        {
            // Returns -3 for a negative rptID and -2 for any negative varID before contacting the
            // server; null varIDs count as an empty list. The command is eq_ReportDefine spname
            // rptID {v1 v2}. A reply not starting with 0 gives -1; otherwise element 1 of the
            // reply is returned.
            if (rptID < 0)
                return -3; // bad parameter
            int i;
            StringBuilder vrs = new StringBuilder();
            if (varIDs == null)
                varIDs = new int[0];
            for (i = 0; i < varIDs.Length; i++)
            {
                if (varIDs[i] < 0)
                    return -2; // bad variable ID
                ListAppend(vrs, varIDs[i].ToString());
            }
            StringBuilder cmd = new StringBuilder("eq_ReportDefine");
            ListAppend(cmd, spname, rptID.ToString(), vrs.ToString());
            string rc = TclReply(cmd.ToString());
            if (!rc.StartsWith("0"))
                return -1; // error forming the report
            return int.Parse(ListElement(rc, 1));
        }

        [Description("Delete an event report definition")]
        public void ReportDelete(int rptID)
        {
            // The delete is sent to the SQL mailbox without waiting and without checking the
            // result.
            string cmd = "delete from ei_report where spname='"
                       + spname + "' and RPTID='" + rptID.ToString() + "'";
            ServerSQLCmd(cmd);
        }

        [Description("Returns the Variable IDs in an event report definition")]
        public int[] ReportGetDef(int rptID)
        {
            // Returns an empty array unless exactly one row matches, and null when the reply is
            // not the 7-element result form. The VIDs column is itself a list, so 3001 3002 gives
            // {3001, 3002}.
            string icmd = "select VIDs from ei_report where spname='"
                        + spname + "' and RPTID='" + rptID.ToString() + "'";
            string rc = ServerSQLReply(icmd);
            string[] rcx = ListSplit(rc);
            if (rcx.Length == 7)
            {
                int nRows = int.Parse(rcx[4]);
                if (nRows != 1)
                    return new int[0]; // 0 if not found, or many if corruption in the database
                string[] rows = ListSplit(rcx[6]);
                for (int i=0; i < nRows; i++)
                {
                    string[] cols = ListSplit(ListElement(rows[i], 0));
                    int[] vidvec = new int[cols.Length];
                    for (int m=0; m < cols.Length; m++)
                        vidvec[m] = int.Parse(cols[m]);
                    return vidvec;
                }
            }
            return null; // internal error - bad RPTID or syntax error
        }

        [Description("returns a list of VariableInfo structs for the variables of a report definition")]
        public ArrayList ReportGetInfo(int rptID)
        {
            // One VariableGetInfo round trip per ID; an unknown ID gives an entry whose varname is
            // null.
            int[] vids = ReportGetDef(rptID);
            ArrayList info = new ArrayList();
            int i;
            if (vids == null)
                return info;
            for (i = 0; i < vids.Length; i++)
                info.Add(VariableGetInfo(vids[i]));
            return info;
        }

        [Description("link a report to an event type")]
        public int ReportLink(int rptID, int CEID)
        {
            // Same reply rule as ReportDefine: -1 unless the reply starts with 0, otherwise
            // element 1.
            string tcl = "eq_ReportLink " + spname + " " + rptID.ToString() + " " + CEID.ToString();
            string rc = TclReply(tcl);
            if (!rc.StartsWith("0"))
                return -1; // error forming the report
            return int.Parse(ListElement(rc, 1));
        }

        [Description("remove the association of a report from all events")]
        public void ReportUnlink(int rptID)
        {
            // Removes every link of the report to any event; the report definition itself stays.
            string tcl = "delete from ei_event_report where spname='"
                       + spname + "' and RPTID='" + rptID.ToString() + "'";
            ServerSQLCmd(tcl);
        }

        [Description("remove the association of a report from a particular event")]
        public void ReportUnlink(int rptID, int CEID)
        {
            string tcl = "delete from ei_event_report where spname='" + spname
                       + "' and RPTID='" + rptID.ToString() + "' and CEID='"
                       + CEID.ToString() + "'";
            ServerSQLCmd(tcl);
        }

        [Description("delete current and saved event report configuration")]
        public void ReportsClear()
        {
            // Does nothing before the connection type is set; eq_reports_clear is sent without
            // waiting.
            if (p_State == null)
                return;
            StringBuilder tcl = ListAppend("eq_reports_clear", spname);
            TclCmd(tcl.ToString());
        }

        [Description("returns an array of rptIDs for current report definitions")]
        public int[] ReportsList()
        {
            // Returns null for an unexpected reply; otherwise an array with the first column of
            // each row.
            string tcl = "select RPTID from ei_report where spname='" + spname + "'";
            string rc = ServerSQLReply(tcl);
            string[] rcx = ListSplit(rc);
            if (rcx.Length == 7)
            {
                int nRows = int.Parse(rcx[4]);
                int[] vec = new int[nRows];
                string[] rows = ListSplit(rcx[6]);
                for (int i=0; i < nRows; i++)
                    vec[i] = int.Parse(ListElement(rows[i], 0));
                return vec;
            }
            return null; // internal error - syntax error?
        }

        [Description("restore and initialize saving of event reports")]
        public void ReportsRestore()
        {
            // Same guard and send pattern as ParametersRestore.
            if (p_State == null)
                return;
            StringBuilder tcl = ListAppend("eq_reports_restore", spname);
            TclCmd(tcl.ToString());
        }

        // default handler of the S2F21, S2F41 and S2F49 remote command messages
        protected void RemoteCommandReceive(object sender, int stream, int function, bool send_reply,
                                            int transactionID, string TSN_data, string header)
        {
            // Reads the command from the split TSN data. S2F21 needs 2 items, with the command in
            // item 1. S2F41 needs 3 items: the command is the value of item 1 and item 2 holds the
            // arguments, so L:2 {A START} L:0 gives START with arguments L:0. S2F49 needs 5 items,
            // for DATAID, object spec, command and arguments.
            string[] itms = dmh.ListSplit(TSN_data);
            string rcmd = null;
            string dataid = null;
            string objspec = null;
            string cmdArgs = null;
            bool formatOk = true;
            if (function == 21)
            {
                if (itms.Length == 2)
                    rcmd = itms[1];
                else
                    formatOk = false;
            } else if (function == 41)
            {
                if (itms.Length == 3)
                {
                    rcmd = dmh.ListElement(itms[1], 1);
                    cmdArgs = itms[2];
                } else
                    formatOk = false;
            } else if (function == 49)
            {
                if (itms.Length == 5)
                {
                    dataid = dmh.ListElement(itms[1], 1);
                    objspec = dmh.ListElement(itms[2], 1);
                    rcmd = dmh.ListElement(itms[3], 1);
                    cmdArgs = itms[4];
                } else
                    formatOk = false;
            }
            // A wrong item count is answered with S9F7 and an empty command with S9F5, both built
            // from the message header.
            if (!formatOk)
            {
                SendS9(7, header); // invalid format
                return;
            }
            if (rcmd == null || rcmd.Length == 0)
            {
                SendS9(5, header); // invalid function
                return;
            }
            string reply = OnRemoteCommand(function, rcmd, dataid, objspec, cmdArgs, send_reply, transactionID, header);
            // A reply is sent only when the host asked for one and OnRemoteCommand returned a
            // body; it uses function+1, so S2F41 is answered with S2F42.
            if (reply != null && send_reply)
                SendReply(2, function + 1, transactionID, reply);
        }

        // dispatches received SECS messages to the callbacks set with MessageTypeAdd
        private void SecsReceiveHandler(WhenmsgEventArgs e)
        {
            // The message has six list elements: stream, function, reply flag (1 means wanted),
            // transaction ID, TSN data and header. The record is looked up under the lock, but the
            // callback runs outside it.
            string[] parts = dmh.ListSplit(e.message);
            if (parts.Length != 6)
            {
                Console.WriteLine("Unexpected message format in SecsReceiveHandler: " + e.message);
                return;
            }
            int stream = int.Parse(parts[0]);
            int function = int.Parse(parts[1]);
            bool sendReply = (parts[2] == "1");
            int transactionID = int.Parse(parts[3]);
            string TsnData = parts[4];
            string header = parts[5];
            string stmfn = "S" + stream + "F" + function;
            SecsHandlerRec snr;
            bool lockWasTaken = false;
            try
            {
                Monitor.Enter(SecsMessageCallbacks.SyncRoot, ref lockWasTaken);
                snr = (SecsHandlerRec)SecsMessageCallbacks[stmfn];
            }
            finally
            {
                if (lockWasTaken)
                    Monitor.Exit(SecsMessageCallbacks.SyncRoot);
            }
            // An exception from the callback is logged with its stack, and the message is then
            // treated as unhandled, which sends an F0 abort when a reply was wanted.
            try
            {
                if (snr != null)
                {
                    snr.callback(this, stream, function, sendReply, transactionID, TsnData, header);
                    return;
                }
            }
            catch (Exception x)
            {
                Console.WriteLine("Trapped exception in the application SECS processing Logic (Stream="
                                + stream + " Function=" + function + "): " + x.Message);
                Console.WriteLine("Execution stack: " + x.StackTrace);
            }
            Console.WriteLine("Unhandled SECS message received: stream=" + stream + " fn=" + function);
            if (sendReply)
                SendAbort(stream, function);
        }

        [Description("Send a SECS F0 abort message reply")]
        public void SendAbort(int stream, int primaryFunction)
        {
            // Only a primary (odd) function can be aborted; the server command is <spname> abort
            // S<s>F<f>, for example equip0 abort S6F11.
            if ((primaryFunction & 1) != 1)
                throw new ArgumentException("should be odd", "primaryFunction");
            string buf = string.Format("{0} abort S{1}F{2}", this.spname,
                stream, primaryFunction);
            TclCmd(buf);
        }


        [Description("Send a SECS reply message, header only, no data")]
        public void SendReply(int stream, int function, int transactionID)
        {
            // Passes null as the data element.
            SendReply(stream, function, transactionID, null);
        }

        [Description("Send a SECS reply message with data")]
        public void SendReply(int stream, int function, int transactionID, string TSN_data)
        {
            // Sent as the list DMH_reply spname stream function transactionID data through the
            // instance mailbox, without waiting.
            StringBuilder tcl = dmh.ListAppend(new StringBuilder("DMH_reply"),
                                 spname, stream.ToString(), function.ToString(),
                                 transactionID.ToString());
            dmh.ListAppend(tcl, TSN_data);
            TclCmd(tcl.ToString());
        }

         [Description("Send a Stream 9 error, 3==bad stream, 5=bad fn, 7=bad data")]
        public void SendS9(int function, string header)
        {
            // The header is sent as binary data with no reply requested; RemoteCommandReceive and
            // TerminalServices use function 5 for a bad function and 7 for bad data.
            string data = "B " + header;
            StringBuilder tcl = new StringBuilder("eq_send");
            ListAppend(tcl, spname, "9", function.ToString(), "0");
            dmh.ListAppend(tcl, data);
            TclCmd(tcl.ToString());
        }

         private void sendmsgThread_DoWork(object sender, DoWorkEventArgs e)
         {
             // Runs on a worker thread; the transaction goes to MB_SEND just like the direct path.
             e.Result = new RcResult();
             e.Result = TclReplyRcResult((string)(e.Argument), MB_SEND);
         }

         private void sendmsgThread_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
         {
             // BackgroundWorker raises this through the WinForms context of the thread that
             // started it, so it runs inside SendSecsMsg's DoEvents loop. An exception from DoWork
             // becomes rc -1 with its message.
             if (e.Error != null)
             {
                 sendmsgRcResult.rc = -1;
                 sendmsgRcResult.result = e.Error.Message;
             } else
             {
                 sendmsgRcResult.rc = ((RcResult)(e.Result)).rc;
                 sendmsgRcResult.result = ((RcResult)(e.Result)).result;
             }
             sendmsgIsDone = true;
         }

         [Description("Send a SECS message")]
         public RcResult SendSecsMsg(int stream, int function,
                                     bool replyWanted, string TsnData,
                                     bool waitForReply)
         {
             // The worker is used only on the control's own thread, and only when waiting could
             // need that thread: when some variable uses VarValueRequest, or when a reply is
             // waited for. The loop in the other overload then keeps messages flowing, so handlers
             // posted with BeginInvoke, such as VarValueHandler, still run during the wait.
             bool useWorkerThread = false;
             if (!userControl.InvokeRequired
                 && (VarValueCallbacks.Count > 0 || (replyWanted && waitForReply)))
                 useWorkerThread = true;
             return SendSecsMsg(stream, function, replyWanted, TsnData, waitForReply, useWorkerThread);
         }

        [Description("Send a SECS message")]
        public RcResult SendSecsMsg(int stream, int function,
                            bool replyWanted, string TsnData, bool waitForReply, bool useWorkerThread)
        {
            RcResult rx;
            StringBuilder cmd = new StringBuilder("eq_send");
            // The command is eq_send spname stream function replyWanted data wait, for example
            // eq_send equip0 6 11 1 <data> 1.
            ListAppend(cmd, spname, stream.ToString(), function.ToString(),
                       replyWanted ? "1" : "0");
            dmh.ListAppend(cmd, TsnData, waitForReply ? "1" : "0");
            if (useWorkerThread)
            {
                // Only one worker send at a time; a second call during the wait, for example from
                // an event handler running inside the DoEvents loop, gets -5 BUSY.
                if (sendmsgIsDone == false)
                {
                    rx.rc = -5;
                    rx.result = "BUSY - SendSecsMsg already in progress";
                    return rx;
                }
                sendmsgIsDone = false;
                sendmsgThread.RunWorkerAsync(cmd.ToString());
                while (sendmsgIsDone == false)
                    Application.DoEvents();
                rx = sendmsgRcResult;
            } else
                rx = TclReplyRcResult(cmd.ToString(), MB_SEND);
            // Any transaction failure, TIMEOUT included, becomes -1 with the text kept. A good
            // reply is a code and a result, and both are returned as parsed.
            if (rx.rc != 0)
            {
                rx.rc = -1;
                return rx;
            }
            string[] rcx = dmh.ListSplit(rx.result);
            if (rcx.Length != 2)
            {
                rx.rc = -1;
                rx.result = "unexpected internal format error: " + rx.result;
                return rx;
            }
            rx.rc = int.Parse(rcx[0]);
            rx.result = rcx[1];
            return rx;
         }

        [Description("set trace data saving (logging) properties")]
        public RcResult SetTraceSaving(bool save, bool compress,
            int maxDayFiles, string saveDir, string zipCmd)
        {
            RcResult rcx = new RcResult();
            // Backslashes become forward slashes before validation and storage, so C:\logs becomes
            // C:/logs. The server validates first: the reply has an outer code, and its result
            // holds the validation code as element 0 and a text as element 1. A negative
            // validation code returns before anything changes.
            saveDir = saveDir.Replace('\\', '/');
            StringBuilder cmd = new StringBuilder("::dmh::tracelog_cfg_validate");
            ListAppend(cmd, save ? "1" : "0", compress ? "1" : "0",
                                maxDayFiles.ToString());
            ListAppend(cmd, saveDir, zipCmd);
            rcx = TclReplyRcResult(cmd.ToString(), MB_ServerTcl);
            if (rcx.rc != 0)
            {
                rcx.result = "Unexpected error: " + rcx.result;
                return rcx;
            }
            rcx.rc = int.Parse(ListElement(rcx.result, 0));
            rcx.result = ListElement(rcx.result, 1);
            if (rcx.rc < 0)
                return rcx;
            // Only the flag bits 0x10000 (save) and 0x20000 (compress) change; the TRACE selection
            // bits stay as they were.
            if (save)
                p_TRACE |= 0x10000;
            else
                p_TRACE &= ~0x10000;
            if (compress)
                p_TRACE |= 0x20000;
            else
                p_TRACE &= ~0x20000;
            p_TraceSaveDir = saveDir;
            p_TraceSaveMaxDay = maxDayFiles;
            p_TraceSaveZipCmd = zipCmd;
            // When the interface exists, the settings apply at once. Turning saving off sets the
            // message, closes the log and then sets the array. Turning it on closes the log, sets
            // the array, sets the log up again and then sets the message, so the new log starts
            // with the new settings.
            if (p_State != null)
            {
                cmd = new StringBuilder();
                ListAppend(cmd, "array", "set", this.Name);
                StringBuilder elms = new StringBuilder();
                ListAppend(elms, "TRACE", p_TRACE.ToString(), "traceDir", saveDir);
                ListAppend(elms, "traceMax", maxDayFiles.ToString(), "traceZipCmd", zipCmd);
                ListAppend(cmd, elms.ToString());
                StringBuilder both = new StringBuilder();
                string msg
                    = "set " + this.Name + "(trace) \"File saving configuration updated at [localtime 9].\"";
                if (!save)
                {
                    both.Append(msg);
                    both.Append("; ::dmh::tracelog_close " + this.Name + "; " + cmd.ToString());
                }
                else
                {
                    both.Append("::dmh::tracelog_close " + this.Name + "; ");
                    both.Append(cmd.ToString());
                    both.Append("; ::dmh::tracelog_setup " + this.Name);
                    both.Append(" ; " + msg);
                }
                TclCmd(both.ToString());
            }
            return rcx;
        }

        protected void spooling_allow(string SFlist)
        {
            // Null becomes empty. Otherwise the text is upper-cased and each list element must
            // contain S followed by digits, so s5 s6f11 becomes S5 S6F11 and passes. The value is
            // sent only once the connection type is set, and CommEnable sends it too.
            if (SFlist == null)
                SFlist = "";
            else if (SFlist.Length > 0)
            {
                // convert to upper case
                SFlist = SFlist.ToUpper();
                string[] streamlist = ListSplit(SFlist);
                Regex stmspec = new Regex("S[0-9]+");
                foreach (string stmx in streamlist)
                {
                    if (stmspec.IsMatch(stmx) == false)
                        throw new ArgumentException(
                            "element \"" + stmx + "\" must match S[0-9]+", "SpoolingAllow");
                }
            }
            p_SpoolingAllow = SFlist;
            if (p_State != null)
            {
                StringBuilder tcl = new StringBuilder();
                ListAppend(tcl, "set", spname + "(spooling_allow)", p_SpoolingAllow);
                TclCmd(tcl.ToString());
            }
        }

        protected void SpoolingAlertHandler(WhenmsgEventArgs e)
        {
            // msgid might hypothetically embed a header in addition to S/F
            int nEnd = e.message.IndexOf(' ');
            if (nEnd < 0)
                nEnd = e.message.Length;
            string msgid = e.message.Substring(0, nEnd);
            OnSpoolingAlert(msgid);
        }
        [Description("Purge any Spooled Messages")]
        public void SpoolPurge()
        {
            if (p_State == null)
                return;
            // Does nothing before the connection type is set; the trailing 0 is passed to
            // eq_spool_purge as given.
            TclCmd("eq_spool_purge " + spname + " 0");
        }

        [Description("Stop Spooling any more messages")]
        public void SpoolStop()
        {
            if (p_State == null)
                return;
            // Writes an empty SpoolStreamFns value through SpoolStreamFns.
            SpoolStreamFns("");
        }

        [Description("Enable all allowed spooling of Alarm and Event reports")]
        public void SpoolStreamFns()
        {
            SpoolStreamFns(p_SpoolingAllow);
        }
        [Description("Configure Streams (S<s>) and or S<s>F<f> message types for spooling - bypasses SpoolingAllow property")]
        public void SpoolStreamFns(string StreamFns)
        {
            if (p_State == null)
                return;
            // Writes the list into the SpoolStreamFns variable row of this interface, not into
            // p_SpoolingAllow, without waiting.
            string tcl = "update ei_variable set varvalue='" + sql_quote(StreamFns)
                       + "' where varname='SpoolStreamFns' and spname='" + spname + "'";
            ServerSQLCmd(tcl);
        }

        // startup & restoration
        public static EquipStartupData StartupLoad(string name)
        {
            string[] rcols;
            string[] rows;
            int nRows;
            int nCols;
            int i;
            int m;
            string scol;
            string sval;
            // The name is cleared at once and set again only from the spname column of a found
            // row, so a null name means no row or a parse error.
            EquipStartupData esd = new EquipStartupData(name);
            // see if we have a Tcl level designated startup procedure
            esd.name = null; // in case of any kind of failure.....
            // Sent to the server Tcl mailbox without waiting for it.
            ServerTclCmd("eq_startup_restore");
            // load and parse the ei_equipment entry, if any
            string rc = ServerSQLReply("select * from ei_equipment where spname='" + sql_quote(name) + "'");
            try
            {
                string[] rcx = dmh.ListSplit(rc);
                if (rcx.Length != 7)
                    return esd; // no named row is not an error - returns name==null
                // Only the first row is read, since the loop breaks after it. Column names come
                // from element 2 of the reply, and values are matched to them by position.
                nRows = int.Parse(rcx[4]);
                rcols = dmh.ListSplit(rcx[2]);
                rows = dmh.ListSplit(rcx[6]);
                for (i = 0; i < nRows; i++)
                {
                    nCols = rcols.Length;
                    string[] cols = dmh.ListSplit(rows[i]);
                    for (m = 0; m < nCols; m++)
                    {
                        scol = rcols[m];
                        sval = cols[m];
                        if (scol.Equals("spname"))
                        {
                            esd.name = sval;
                        }
                        else if (scol.Equals("port"))
                        {
                            // The port text decides the connection. host:port gives HSMS, for
                            // example myhost:5000. A bare number is only the port and keeps the
                            // default type. Anything else, such as COM1, fails int.Parse and
                            // becomes the serial device.
                            if (sval.IndexOf(':') >= 0)
                            {
                                string[] nh = sval.Split(':');
                                esd.hsmsHost = nh[0];
                                esd.hsmsPort = int.Parse(nh[1]);
                                esd.connectionType = (int)EquipStartupData.ConnectionTypes.hsms;
                            }
                            else
                            {
                                try
                                {
                                    esd.hsmsPort = int.Parse(sval);
                                }
                                catch (Exception)
                                {
                                    esd.serialDevice = sval;
                                    esd.connectionType = (int)EquipStartupData.ConnectionTypes.serial;
                                }
                            }
                        }
                        else if (scol.Equals("auto_start"))
                            esd.autoInstantiate = !sval.Equals("0");
                        else if (scol.Equals("BAUD"))
                            esd.baud = int.Parse(sval);
                        else if (scol.Equals("DEVID"))
                            esd.deviceID = int.Parse(sval);
                        else if (scol.Equals("MULT"))
                            esd.mult = !sval.Equals("0");
                        else if (scol.Equals("RTY"))
                            esd.rty = int.Parse(sval);
                        else if (scol.Equals("T1"))
                            esd.T1 = int.Parse(sval);
                        else if (scol.Equals("T2"))
                            esd.T2 = int.Parse(sval);
                        else if (scol.Equals("T3"))
                            esd.T3 = int.Parse(sval);
                        else if (scol.Equals("T4"))
                            esd.T4 = int.Parse(sval);
                        else if (scol.Equals("T5"))
                            esd.T5 = int.Parse(sval);
                        else if (scol.Equals("T6"))
                            esd.T6 = int.Parse(sval);
                        else if (scol.Equals("T7"))
                            esd.T7 = int.Parse(sval);
                        else if (scol.Equals("T8"))
                            esd.T8 = int.Parse(sval);
                        else if (scol.Equals("TRACE"))
                            esd.traceBits = int.Parse(sval);
                        else if (scol.Equals("comm_enabled"))
                            esd.commEnable = !sval.Equals("0");
                        else if (scol.Equals("controlIntentOnline"))
                            esd.controlIntentOnline = !sval.Equals("0");
                        else if (scol.Equals("controlModeRemote"))
                            esd.controlModeRemote = !sval.Equals("0");
                        else if (scol.Equals("controlStateStartup"))
                        {
                            int val = int.Parse(sval);
                            // Values outside 0..4 are ignored, and the default startup state
                            // stays.
                            if (val >= 0 && val <= 4)
                                esd.controlStateStartup = (SecsPort.ControlStateEnum)val;
                        } else if (scol.Equals("hsms_passive"))
                            esd.hsmsPassive = !sval.Equals("0");
                        else if (scol.Equals("hsms_PROTOCOL") && esd.connectionType !=
							(int)EquipStartupData.ConnectionTypes.serial)
                        {
                            // Only refines a connection that is not serial: 1995 selects hsms and
                            // 1993 selects secs1on2; other values leave it unchanged.
                            if (sval.Equals("1995"))
								esd.connectionType = (int)EquipStartupData.ConnectionTypes.hsms;
							else if (sval.Equals("1993"))
								esd.connectionType = (int)EquipStartupData.ConnectionTypes.secs1on2;
                        }
                        else if (scol.Equals("traceLogMaxWidth"))
                            esd.traceLogMaxWidth = int.Parse(sval);
                        else if (scol.Equals("traceMax"))
                            esd.traceMax = int.Parse(sval);
                        else if (scol.Equals("traceZipCmd"))
                            esd.traceZipCmd = sval;
                        else if (scol.Equals("traceDir"))
                            esd.traceDir = sval;
                    } // end of equipment column loop
                    break;
                } // end of equipment row loop
            } catch (Exception)
            {
                // Any exception, such as a non-numeric timer column, leaves the name null.
                esd.name = null; // format/syntax error
            }
            return esd;
        }

        /// <summary>
        /// Assigns through the public properties, so the same range checks apply and a bad stored
        /// value throws ArgumentException here. Only the timers of the stored connection kind are
        /// applied. TRACE comes before SetTraceSaving, which keeps its flag bits, and
        /// ConnectTypeSet runs last with every value in place.
        /// </summary>
        public void StartupRestore(EquipStartupData esd)
        {
			if (esd.connectionType == (int)EquipStartupData.ConnectionTypes.hsms)
			{
				Hsms = true;
				HsmsHost = esd.hsmsHost;
				HsmsPassive = esd.hsmsPassive;
				HsmsPort = esd.hsmsPort;
				T5 = esd.T5;
				T6 = esd.T6;
				T7 = esd.T7;
				T8 = esd.T8;
			} else
			{
				Hsms = false;
				BAUD = esd.baud;
				RTY = esd.rty;
				SerialPort = esd.serialDevice;
				T1 = esd.T1;
				T2 = esd.T2;
				T4 = esd.T4;
			}
            ControlIntentOnline = esd.controlIntentOnline;
            ControlModeRemote = esd.controlModeRemote;
            ControlStateStartup = esd.controlStateStartup;
            DEVID = esd.deviceID;
            T3 = esd.T3;
            TRACE = esd.traceBits; // "TRACE" Tcl array set elm must be restored before enable is called
            SetTraceSaving(esd.isSaved(), esd.isCompressed(), esd.traceMax,
                           esd.traceDir, esd.traceZipCmd);
            TraceLogMaxWidth = esd.traceLogMaxWidth;
            ConnectTypeSet(); // done last, because we want the syntax validations above to have persisted from our startup load
        }

        /// <summary>
        /// Validates the trace settings with the same server call as SetTraceSaving, then inserts a
        /// row for the name, updates all of its columns, and sends write over ei_equipment. The
        /// insert is sent without waiting and its result is not checked; the update then fills the
        /// row for that name.
        /// </summary>
        public static RcResult StartupSave(EquipStartupData esd)
        {
            RcResult rcx = new RcResult();
            StringBuilder tclscr;
            // first validate the SetTraceSaving() method parameters silently
            esd.traceDir = esd.traceDir.Replace('\\', '/');
            tclscr = new StringBuilder("::dmh::tracelog_cfg_validate");
            dmh.ListAppend(tclscr, esd.isSaved() ? "1" : "0", esd.isCompressed() ? "1" : "0",
                                esd.traceMax.ToString());
            dmh.ListAppend(tclscr, esd.traceDir, esd.traceZipCmd);
            string rc = ServerTclReply(tclscr.ToString());
            // Only TIMEOUT is checked at this level; then two nested levels are read the way
            // SetTraceSaving reads them.
            if (rc.Equals(TIMEOUT))
            {
                rcx.rc = -1;
                rcx.result = "Unexpected timeout error.";
                return rcx; // error return - unreachable server?
            }
            rcx.rc = int.Parse(dmh.ListElement(rc, 0));
            rcx.result = dmh.ListElement(rc, 1);
            if (rcx.rc != 0)
            {
                rcx.result = "Unexpected error: " + rcx.result;
                return rcx;
            }
            rcx.rc = int.Parse(dmh.ListElement(rcx.result, 0));
            rcx.result = dmh.ListElement(rcx.result, 1);
            if (rcx.rc < 0)
                return rcx; // validation failed for trace saving
            // create a new row in ei_equipment for our startup settings
            ServerSQLCmd("insert into ei_equipment (spname) values ('" + sql_quote(esd.name) + "')");
			tclscr = new StringBuilder();
			tclscr.Append("update ei_equipment set ");
			string portStr;
			int hsmsProto = (int)EquipStartupData.ConnectionTypes.hsms;
			// The port text carries the connection kind: host:port for HSMS, the device name
			// otherwise, which is the form StartupLoad parses.
			if (esd.connectionType == (int)EquipStartupData.ConnectionTypes.hsms)
				portStr = esd.hsmsHost + ":" + esd.hsmsPort.ToString();
			else 
				portStr = esd.serialDevice;
			tclscr.Append("port='" + sql_quote(portStr) + "'");
            tclscr.Append(", auto_start=" + (esd.autoInstantiate ? "1" : "0"));
            tclscr.Append(", BAUD=" + esd.baud.ToString());
            tclscr.Append(", DEVID=" + esd.deviceID.ToString());
            tclscr.Append(", MULT=" + (esd.mult ? "1" : "0"));
            tclscr.Append(", RTY=" + esd.rty.ToString());
            tclscr.Append(", T1=" + esd.T1.ToString());
            tclscr.Append(", T2=" + esd.T2.ToString());
            tclscr.Append(", T3=" + esd.T3.ToString());
            tclscr.Append(", T4=" + esd.T4.ToString());
            tclscr.Append(", T5=" + esd.T5.ToString());
            tclscr.Append(", T6=" + esd.T6.ToString());
            tclscr.Append(", T7=" + esd.T7.ToString());
            tclscr.Append(", T8=" + esd.T8.ToString());
            tclscr.Append(", TRACE=" + esd.traceBits.ToString());
            tclscr.Append(", comm_enabled=" + (esd.commEnable ? "1" : "0"));
            tclscr.Append(", controlIntentOnline=" + (esd.controlIntentOnline ? "1" : "0"));
            tclscr.Append(", controlModeRemote=" + (esd.controlModeRemote ? "1" : "0"));
            tclscr.Append(", controlStateStartup=" + ((int)esd.controlStateStartup).ToString());
            tclscr.Append(", hsms_passive=" + (esd.hsmsPassive ? "1" : "0"));
            tclscr.Append(", hsms_PROTOCOL=" + hsmsProto.ToString());
            tclscr.Append(", traceLogMaxWidth=" + esd.traceLogMaxWidth.ToString());
            tclscr.Append(", traceMax=" + esd.traceMax.ToString());
            tclscr.Append(", traceZipCmd='" + esd.traceZipCmd.Replace("'", "''") + "'");
            tclscr.Append(", traceDir='" + sql_quote(esd.traceDir) + "'");
            tclscr.Append(" where spname='" + sql_quote(esd.name) + "'");
            rc = ServerSQLReply(tclscr.ToString());
            // Both SQL replies must start with //c 0; otherwise rc is -1 with the reply in the
            // text.
            if (!rc.StartsWith("//c 0"))
            {
                rcx.rc = -1;
                rcx.result = "Unexpected failure updating startup row: " + rc;
                return rcx;
            }
            rc = ServerSQLReply("write over ei_equipment");
            if (!rc.StartsWith("//c 0"))
            {
                rcx.rc = -1;
                rcx.result = "Unexpected error saving startup data:" + rc;
            }
            return rcx;
        }

        /// <summary>
        /// Messages are set name value. state, comm_state and control_state update the shadow
        /// fields before StateChange is raised, so handlers read the new values through the
        /// properties. Empty recipe_delete, recipe_download and recipe_upload values are dropped,
        /// and the three trace names go only to SecsTrace.
        /// </summary>
        protected void StateChangeHandler(WhenmsgEventArgs e)
        {
            string[] parms = dmh.ListSplit(e.message);
            if (parms.Length != 3 || parms[0] != "set")
            {
                Console.WriteLine("Unexpected State Change message: " + e.message);
                return;
            }
            switch(parms[1])
            {
            case "state":
                p_State = parms[2];
                break;
            case "comm_state":
                p_CommState = parms[2];
                break;
            case "control_state":
                p_ControlState = parms[2];
                break;
            case "recipe_delete":
                if (parms[2].Equals(""))
                    return;
                break;
            case "recipe_download":
                if (parms[2].Equals(""))
                    return;
                break;
            case "recipe_upload":
                if (parms[2].Equals(""))
                    return;
                break;
            case "rtrace":
            case "strace":
            case "trace":
                OnSecsTrace(parms[1], parms[2]);
                return;
            }
            OnStateChange(parms[1], parms[2]);
        }

        /// <summary>
        /// Sent to this instance's MB_TCL mailbox, for example equip0_RPC, without waiting.
        /// </summary>
        [Description("send a Tcl command to our SECS connection mailbox")]
        public void TclCmd(string tcl)
        {
            dmh.Send(MB_TCL, tcl);
         }

        [Description("send a Tcl command to our SECS connection mailbox and wait for the reply")]
        public string TclReply(string tcl)
        {
            return TclReply(tcl, MB_TCL);
        }

        [Description("send a Tcl command to our SECS connection and wait for the reply")]
        string TclReply(string tcl, string MB)
        {
            // Uses the client's default timeout unless T3 in seconds is larger, in which case it
            // uses T3 plus 3 s. With T3 at 45000 ms, ti is 45, so a smaller default becomes 48.
            int to = dmh.DefaultTimeout;
            int ti = p_T3 / 1000; // T3 limits configuration inquiries & S7F5R/S7F3R (GEM2)
            if (ti > to)      // apply our worst T3 for our intra-process communication
                to = ti + 3;
            return dmh.DoXact(MB, tcl, to);
        }

        [Description("send a Tcl command to our SECS connection, wait for the reply, parse the result")]
        public RcResult TclReplyRcResult(string tcl)
        {
            return TclReplyRcResult(tcl, MB_TCL);
        }

        [Description("send a Tcl command to our SECS connection, wait for the reply, parse the result")]
        RcResult TclReplyRcResult(string tcl, string MB)
        {
            // TIMEOUT becomes rc -1 with the result TIMEOUT. Otherwise element 0 is parsed as the
            // code and element 1 is the result, so 0 {a b} gives rc 0 and result a b.
            RcResult rcx;
            string rc = TclReply(tcl, MB);
            if (rc == TIMEOUT)
            {
                rcx.rc = -1;
                rcx.result = TIMEOUT;
                return rcx;
            }
            string[] rec = dmh.ListSplit(rc);
            rcx.rc = int.Parse(rec[0]);
            rcx.result = rec[1];
            return rcx;
        }

        [Description("call this method to Acknowledge a Terminal Display")]
        public void TerminalDisplayAck()
        {
            // Posts the named event, so like any event post it does nothing while offline.
            EventPostByName("TerminalServicesOperatorAck");
        }

        protected void TerminalServices(object sender, int stream, int function, bool send_reply,
                                        int transactionID, string TSN_data, string header)
        {
            string[] itms = dmh.ListSplit(TSN_data);
            int tid;
            string[] vchrs;

            if (function == 3)
            {
                // S10F3 must be L:2 with a B:1 terminal ID item and one text item, giving a single
                // line. S10F5 has a list as its third item whose elements after the header are the
                // lines, so L:2 {A one} {A two} gives two lines. Other functions get S9F5 and
                // malformed data gets S9F7; the reply function passed on is function+1.
                if (itms.Length == 3 && itms[0] == "L:2" && dmh.ListElement(itms[1],0) == "B:1")
                {
                    tid = BinToInt(dmh.ListElement(itms[1], 1));
                    vchrs = new string[1];
                    vchrs[0] = dmh.ListElement(itms[2], 1);
                    OnTerminalDisplay(tid, vchrs, function+1, send_reply, transactionID);
                    return;
                }
            } else if (function == 5)
            {
                if (itms.Length == 3 && itms[0] == "L:2" && dmh.ListElement(itms[1],0) == "B:1")
                {
                    tid = BinToInt(dmh.ListElement(itms[1], 1));
                    string[] ml = dmh.ListSplit(itms[2]);
                    if (ml.Length >= 1 && ml[0].StartsWith("L"))
                    {
                        vchrs = new string[ml.Length-1];
                        for (int k=0; k < ml.Length-1; k++)
                            vchrs[k] = dmh.ListElement(ml[k+1],1);
                         OnTerminalDisplay(tid, vchrs, function+1, send_reply, transactionID);
                         return;
                    }
                }
            } else // syntax error or eh? stream 10 doesn't have a "function 0"?
            {
                SendS9(5, header); // invalid function
                return;
            }
            SendS9(7, header); // invalid format
        }

        [Description("Format a TSN I8 (signed 8 byte) integer value using hexadecimal notation")]
        public string TsnI8Value(long int64bit)
        {
            // Writes 16 lower-case hex digits of the two's complement value: 255 gives
            // 0x00000000000000ff and -1 gives 0xffffffffffffffff.
            return "0x" + int64bit.ToString("x16");
        }

        [Description("Show/Hide the .NET SECS Trace Window")]
        public void Tracewin(bool show)
        {
            // Same as Tracewin(show, false).
            this.Tracewin(show, false);
       }

        /// <summary>
        /// Creates the window on first show, after making sure the connection type is set. Its
        /// Closing handler clears the reference, so the next show builds a new window.
        /// </summary>
        public void Tracewin(bool show, bool allowLogging)
        {
            if (show)
            {
                if (p_State == null)
                    ConnectTypeSet();
                if (tracewin == null)
                {
                    tracewin = new Tracewin(this);
                    tracewin.Closing += new CancelEventHandler(tracewin_Closing);
                }
                tracewin.Show(allowLogging);
            } else if (tracewin != null)
                tracewin.Close();
        }
        void tracewin_Closing(object sender, CancelEventArgs e)
        {
            tracewin = null;
        }

        [Description("validate the TSN type code specified for a variable")]
        public static bool TsnTypeIsOk(string value_TSN)
        {
            // Only the part before a colon is checked, so U4:3 is judged as U4. Accepted: BOOLEAN,
            // L, A, B, U1, U2, U4, U8, I1, I2, I4, I8, F4, F8, TF, BL, and V followed by 1..9 or
            // A..F. For example U4 and V2 pass, while U3, VG and I16 fail.
            if (value_TSN == null || value_TSN.Length == 0)
                return false;
            string q;
            int n = value_TSN.IndexOf(":");
            if (n > 0)
                q = value_TSN.Substring(0, n);
            else
                q = value_TSN;
            if (q == "BOOLEAN")
                return true;
            // Names longer than two characters are allowed only when they start with V, and never
            // longer than five.
            if (q.Length < 1 || (q.Length > 2 && q[0] != 'V') || q.Length > 5)
                return false;
            if (q.Length == 1)
            {
                if (q == "L" || q == "A" || q == "B")
                    return true;
                // else go on to see if we have something weird like U1U
            }
            if (q[0] == 'U' || q[0] == 'I')
            {
                if (q.Length != 2)
                    return false; // superfluous leading or trailing chacters
                if (q[1] == '1' || q[1] == '2' || q[1] == '4' || q[1] == '8')
                    return true;
                else
                    return false;
            }
            if (q == "F4" || q == "F8")
                return true;
            if (q == "TF" || q == "BL")
                return true;
            if (q[0] == 'V')
            {
                if (q[1] >= '1' && q[1] <= '9')
                    return true;
                if (q[1] >= 'A' && q[1] <= 'F')
                    return true;
                return false;
            }
            return false;
        }

        [Description("Set the values for a group of variables.")]
        public void VarGroupSet(int[] varIDs, string[] values)
        {
            // Same command as VarGroupSetEventPost, with CEID -1.
            VarGroupSetEventPost(varIDs, values, -1);
        }

        [Description("Set the values for a group of variables and post an event.")]
        public void VarGroupSetEventPost(int[] varIDs, string[] values, int CEID)
        {
            if (p_State == null)
                ConnectTypeSet();
            // The values go as one flat list of varID and value pairs, for example
            // eq_varGroupSetEventPost equip0 {3001 12 3002 ok} 5001. values needs at least as many
            // elements as varIDs.
            StringBuilder cmd = new StringBuilder("eq_varGroupSetEventPost");
            StringBuilder vals = new StringBuilder();
            for (int i = 0; i < varIDs.Length; i++)
                ListAppend(vals, varIDs[i].ToString(), values[i]);
            ListAppend(cmd, spname, vals.ToString(), CEID.ToString());
            TclCmd(cmd.ToString());
        }

        [Description("define a Status Variable (SV) or a Data Value Variable (DVVAL)")]
        public void VariableAdd(int varID, string varname, string description,
                          string varClass, string value_TSN, string varmethod,
                          string initialValue, string units)
        {
            string emsg;
            // A varClass other than DVVAL becomes SV, and an empty varmethod becomes return
            // $varvalue. Checks: varID 3000..9999 when range checking is on, a valid name of up to
            // 256 characters with spaces allowed, a valid TSN type, and a description of at least
            // 3 characters. Unlike ParameterAdd, the insert goes through the instance Tcl mailbox
            // and waits for a reply, which is not checked.
            if (p_State == null)
                 ConnectTypeSet();
            if (varClass != "DVVAL")
                varClass = "SV";
            if (varmethod == null || varmethod == "")
                varmethod = "return $varvalue";
            if (p_IdRangeChecked)
            {
                if (varID < 3000 || varID > 9999)
                    throw new ArgumentException(
						"outside of 3000..9999 recommendations", "varID");
            }
            if ((emsg = name_check(varname, true)) != null)
                throw new ArgumentException(emsg, "varname");
            if (varname.Length > 256)
                throw new ArgumentException("length limit 256", "varname");
            if (!TsnTypeIsOk(value_TSN))
                throw new ArgumentException("improper TSN value type", "value_TSN");
            if (description == null || description.Length < 3)
                throw new ArgumentException("need a real description", "description");
            if (initialValue == null)
                initialValue = "";
            if (units == null)
                units = "";
            description = description.Replace("'", "''");
            initialValue = initialValue.Replace("'", "''");
            units = units.Replace("'", "''");
            varmethod = varmethod.Replace("'", "''");
            StringBuilder scr = new StringBuilder(4000);
            scr.Append("SQL {insert into ei_variable (spname,varID, ID_TSN,varname, description,varclass,");
            scr.Append("value_TSN,varmethod,varvalue,units) values ('");
            scr.Append(spname);
            scr.Append("','");
            scr.Append(varID);
            scr.Append("','U4','");
            scr.Append(varname);
            scr.Append("','");
            scr.Append(description);
            scr.Append("','");
            scr.Append(varClass);
            scr.Append("','");
            scr.Append(value_TSN);
            scr.Append("','");
            scr.Append(varmethod);
            scr.Append("','");
            scr.Append(initialValue);
            scr.Append("','");
            scr.Append(units);
            scr.Append("')}");
            TclReply(scr.ToString());
        }

        [Description("Test if a variable or parameter is defined")]
        public bool VariableExists(int varID)
        {
            if (p_State == null)
                ConnectTypeSet();
			// True when VariableGetInfo found a row, that is when varname was filled.
			VariableInfo vix = VariableGetInfo(varID);
			return (vix.varname != null);
        }

        [Description("get the current value of a Variable")]
        public string VariableGet(int varID)
        {
            // query the SecsEquip::var_value_item method for the value
            if (p_State == null)
                ConnectTypeSet();
            // Asks eq_VV_item. TIMEOUT, or any reply that is not code 0 with one result, returns
            // null. The result's first element is followed by the value elements: two elements
            // return the value, so A hello gives hello; one element returns an empty string; more
            // are joined back into a list.
            StringBuilder buf = new StringBuilder("eq_VV_item");
            dmh.ListAppend(buf, spname, varID.ToString());
            string rcx = TclReply(buf.ToString());
            if(rcx == TIMEOUT)
                return null;
            string[] rec = dmh.ListSplit(rcx);
            if (rec.Length != 2 || rec[0] != "0")
                return null; // failed                
            string[] evals = dmh.ListSplit(rec[1]);
            if (evals.Length == 2)
                return evals[1];
            if (evals.Length == 1)
                return ""; // empty string evaluation SECS "L:0"
            // multiple list elements for the result                
            string[] vals = new string[evals.Length-1];
            Array.Copy(evals, 1, vals, 0, evals.Length-1);
            return dmh.ListJoin(vals);
        }

        [Description("get the current value of a Variable")]
        public string VariableGetByName(string varname)
        {
            // query the SecsEquip::var_value_item method for the value
            if (p_State == null)
                ConnectTypeSet();
            StringBuilder buf = new StringBuilder("eq_VV_item");
            // Same parsing as VariableGet, with the name and the extra element varname passed to
            // eq_VV_item.
            dmh.ListAppend(buf, spname, varname, "varname");
            string rcx = TclReply(buf.ToString());
            if(rcx == TIMEOUT)
                return null;
            string[] rec = dmh.ListSplit(rcx);
            if (rec.Length != 2 || rec[0] != "0")
                return null; // failed                
            string[] evals = dmh.ListSplit(rec[1]);
            if (evals.Length == 2)
                return evals[1];
            if (evals.Length == 1)
                return ""; // empty string evaluation SECS "L:0"
            // multiple list elements for the result                
            string[] vals = new string[evals.Length-1];
            Array.Copy(evals, 1, vals, 0, evals.Length-1);
            return dmh.ListJoin(vals);
        }

        [Description("Get the configuration information of a variable")]
        public VariableInfo VariableGetInfo(int varID)
        {
            if (p_State == null)
                ConnectTypeSet();
            VariableInfo vsi = new VariableInfo();
            vsi.varID = varID;
            StringBuilder icmd 
                = new StringBuilder(200);
            // Sent to the server Tcl mailbox, not the instance one. When no row matches, or on any
            // error, only varID is filled and varname stays null, which VariableExists and
            // OpcVariableAdd rely on. With several rows the last one wins.
            icmd.Append("SQL {select varname,description,varclass,value_TSN,units,ECMIN,ECMAX,ECDEF,varmethod from ei_variable where spname='");
            icmd.Append(spname);
            icmd.Append("' and varID='");
            icmd.Append(varID);
            icmd.Append("'}");
            RcResult rcx = TclReplyRcResult(icmd.ToString(), MB_ServerTcl);
            if (rcx.rc != 0)
                return vsi;
            string[] rcs = ListSplit(rcx.result);
            if (rcs.Length == 7)
            {
                int nRows = int.Parse(rcs[4]);
                string[] rows = ListSplit(rcs[6]);
                for (int i=0; i < nRows; i++)
                {
                    string[] cols = ListSplit(rows[i]);
					vsi.varname  = cols[0];
                    vsi.description = cols[1];
                    vsi.varClass = cols[2];
                    vsi.value_TSN = cols[3];
                    vsi.units = cols[4];
                    vsi.minValue = cols[5];
                    vsi.maxValue = cols[6];
                    vsi.defaultValue = cols[7];
                    vsi.varmethod = cols[8];
                }
            }
            return vsi;
        }

        [Description("Get the configuration information of a variable")]
        public VariableInfo VariableGetInfoByName(string varname)
        {
            if (p_State == null)
                ConnectTypeSet();
            VariableInfo vsi = new VariableInfo();
            vsi.varname = varname;
            StringBuilder icmd 
                = new StringBuilder(200);
            // The reverse lookup: varname is kept from the argument and varID is read from the
            // row, with quotes in the name doubled for the SQL text.
            icmd.Append("SQL {select varID,description,varclass,value_TSN,units,ECMIN,ECMAX,ECDEF,varmethod from ei_variable where spname='");
            icmd.Append(spname);
            icmd.Append("' and varname='");
            icmd.Append(sql_quote(varname));
            icmd.Append("'}");
            RcResult rcx = TclReplyRcResult(icmd.ToString(), MB_ServerTcl);
            if (rcx.rc != 0)
                return vsi;
            string[] rcs = ListSplit(rcx.result);
            if (rcs.Length == 7)
            {
                int nRows = int.Parse(rcs[4]);
                string[] rows = ListSplit(rcs[6]);
                for (int i=0; i < nRows; i++)
                {
                    string[] cols = ListSplit(rows[i]);
					vsi.varID = int.Parse(cols[0]);
                    vsi.description = cols[1];
                    vsi.varClass = cols[2];
                    vsi.value_TSN = cols[3];
                    vsi.units = cols[4];
                    vsi.minValue = cols[5];
                    vsi.maxValue = cols[6];
                    vsi.defaultValue = cols[7];
                    vsi.varmethod = cols[8];
                }
            }
            return vsi;
        }

        [Description("Reassign the ID of a built-in variable or parameter")]
        public int VariableRenumber(string varname, int newID)
        {
            // Same return rules as EventRenumber: -3 before the connection type is set, -2 on
            // error or collision, else the server's number.
            if (p_State == null)
                return -3;
            StringBuilder cmd;
            RcResult rcx;
            cmd = new StringBuilder("eq_variable_renumber");
            this.ListAppend(cmd, spname, varname, newID.ToString());
            rcx = TclReplyRcResult(cmd.ToString());
            if (rcx.rc != 0 || rcx.result.Equals("-2"))
                return -2; // internal error or ID collision
            return int.Parse(rcx.result);
        }

        [Description("set the value of a variable for a variable whose value is maintained in the ei_variable table")]
        public void VariableSet(int varID, string newValue)
        {
            // Throws instead of setting the connection type, unlike most calls. A null value
            // stores an empty string, and quotes are doubled; the update is sent without waiting.
            if (p_State == null)
                throw new Exception("Connection Type has not been set");
            if (newValue == null)
                newValue = "";
            else
                newValue = newValue.Replace("'", "''");
            StringBuilder icmd = new StringBuilder(newValue.Length+100);
            icmd.Append("SQL {update ei_variable set varvalue='");
            icmd.Append(newValue);
            icmd.Append("' where spname='");
            icmd.Append(spname);
            icmd.Append("' and varID='");
            icmd.Append(varID);
            icmd.Append("'}");
            TclCmd(icmd.ToString());
        }

        [Description("set the value of a variable for a variable whose value is maintained in the ei_variable table")]
        public void VariableSetByName(string varname, string newValue)
        {
            // Same as VariableSet, selecting the row by name, with quotes in the name doubled too.
            if (p_State == null)
                throw new Exception("Connection Type has not been set");
            if (newValue == null)
                newValue = "";
            else
                newValue = newValue.Replace("'", "''");
            StringBuilder icmd = new StringBuilder(newValue.Length+varname.Length+80);
            icmd.Append("SQL {update ei_variable set varvalue='");
            icmd.Append(newValue);
            icmd.Append("' where spname='");
            icmd.Append(spname);
            icmd.Append("' and varname='");
            icmd.Append(sql_quote(varname));
            icmd.Append("'}");
            TclCmd(icmd.ToString());
        }

        [Description("set a variable's evaluation method to be done using a .NET event request")]
        public void VariableMethodSet(int varID, bool useVarValueRequestEvent)
        {
            if (p_State == null)
                throw new Exception("Connection Type has not been set");
            string vs = varID.ToString();
            object ex;
            StringBuilder vevt;
            bool lockWasTaken = false;
            try
            {
                Monitor.Enter(VarValueCallbacks.SyncRoot, ref lockWasTaken);
                ex = VarValueCallbacks[vs];
                if (ex != null)
                    VarValueCallbacks.Remove(vs);
                if (useVarValueRequestEvent)
                    VarValueCallbacks.Add(vs, null);
            }
            finally
            {
                if (lockWasTaken)
                    Monitor.Exit(VarValueCallbacks.SyncRoot);
            }
            vevt = new StringBuilder(200);
            vevt.Append("SQL {update ei_variable set varmethod='");
            if (useVarValueRequestEvent)
            {
                vevt.Append("eq_clientValuesRequest ");
                vevt.Append(spname);
                vevt.Append(" $varID");
            } else
                vevt.Append("return $varvalue");
            vevt.Append("' where spname='");
            vevt.Append(spname);
            vevt.Append("' and varID='");
            vevt.Append(varID.ToString());
            vevt.Append("'}");
            TclCmd(vevt.ToString());
        }

        protected void VarValueHandler(WhenmsgEventArgs e)
        {
            // The message lists the requested varIDs, for example 3001 3002. VarValueRequest fills
            // one value per ID, each starting empty, and the values go back as one list to the
            // request's reply mailbox.
            string[] vars = ListSplit(e.message);
            int n = vars.Length;
            VarValueRequestEventArgs vqa= new VarValueRequestEventArgs(new int[n], new string[n]);
            for (int i = 0; i < n; i++)
            {
                vqa.varID[i] = int.Parse(vars[i]);
                vqa.value[i] = "";
            }
            VarValueRequest(this, vqa);
            dmh.Send(e.replyMailbox, ListJoin(vqa.value));
        }
    }
}
