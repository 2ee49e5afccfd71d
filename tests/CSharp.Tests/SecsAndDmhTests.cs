using System;
using System.Collections.Generic;
using System.IO;
using Xunit;

namespace CSharp.Tests
{
    /// <summary>026_BralaNex's DMH client and 047_BrabetoSECS's port with no message server running.</summary>
    public class SecsAndDmhTests
    {
        [Fact]
        public void DmhClientWithNoServerReturnsTheErrorAndStaysOffline()
        {
            var c = new BralaNex.DmhClient { RemoteGroup = "H29NOSERVER" };
            Assert.NotNull(c.Init());
            Assert.Equal(0, c.State);
        }

        [Fact]
        public void SecsPortWithNoServerInstalledFailsWithItsMessage()
        {
            // Constructing a port starts the shared SECS server first; with none installed it stops there.
            var x = Assert.ThrowsAny<Exception>(() => new Brabeto.SECS.SecsPort("h29port", "GEM"));
            Assert.StartsWith("Cannot find .NET SecsServer.tcl or .exe file", x.Message);
            // The failed start keeps no group: a port of another group is tried as the first.
            x = Assert.ThrowsAny<Exception>(() => new Brabeto.SECS.SecsPort("h65port", "H65GROUP"));
            Assert.StartsWith("Cannot find .NET SecsServer.tcl or .exe file", x.Message);
        }
    
        /// <summary>
        /// An alarm defined, set and cleared through SecsPort on the SECS server stand-in
        /// (stubs/SecsServer, started by SecsPort from DMH_DOTNET_TCLDIR).
        /// </summary>
        [Fact]
        public void AlarmSetAndClearedOnTheServer()
        {
            string here = Path.GetDirectoryName(new Uri(typeof(SecsAndDmhTests).Assembly.CodeBase).LocalPath);
            Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Path.Combine(here, "SecsServer"));
            var sp = new Brabeto.SECS.SecsPort("h31alarms", "H31GROUP");
            try
            {
                sp.AlarmAdd(1000, "Recipe Error");
                Assert.False(sp.AlarmIsSet(1000));
                sp.AlarmSet(1000, true);
                Assert.True(sp.AlarmIsSet(1000));
                sp.AlarmSet(1000, false);
                Assert.False(sp.AlarmIsSet(1000));
            }
            finally
            {
                sp.Delete();
                Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", null);
            }
        }

        /// <summary>
        /// Event report definitions and their event links as the port reads them from the server's
        /// tables (made here: the server stand-in keeps none of its own).
        /// </summary>
        [Fact]
        public void ReportsAreReadFromTheServersTables()
        {
            string here = Path.GetDirectoryName(new Uri(typeof(SecsAndDmhTests).Assembly.CodeBase).LocalPath);
            Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Path.Combine(here, "SecsServer"));
            var sp = new Brabeto.SECS.SecsPort("h65reports", "H65GROUP");
            try
            {
                Brabeto.SECS.SecsPort.ServerSQLReply("create table ei_report (spname TEXT, RPTID INTEGER, VIDs TEXT)");
                Brabeto.SECS.SecsPort.ServerSQLReply("create table ei_event_report (spname TEXT, CEID INTEGER, RPTID INTEGER)");
                Brabeto.SECS.SecsPort.ServerSQLReply("insert into ei_report values ('h65reports', 7, '1 2')");
                Brabeto.SECS.SecsPort.ServerSQLReply("insert into ei_event_report values ('h65reports', 3000, 7)");
                Assert.Equal(new[] { 7 }, sp.ReportsList());
                Assert.Equal(new[] { 1, 2 }, sp.ReportGetDef(7));
                Assert.Equal(new[] { 3000, 7 }, (int[])Assert.Single(sp.EventReportLinks()));
            }
            finally
            {
                sp.Delete();
                Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", null);
            }
        }

        /// <summary>
        /// A host S2F41 routed by the server stand-in into an ON-LINE REMOTE port with tracing on (the
        /// trace window's default bits): the message and the equipment's reply each come as a SecsTrace line.
        /// </summary>
        [Fact]
        public void HostMessageAndReplyAreTraced()
        {
            string here = Path.GetDirectoryName(new Uri(typeof(SecsAndDmhTests).Assembly.CodeBase).LocalPath);
            Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Path.Combine(here, "SecsServer"));
            var sp = new Brabeto.SECS.SecsPort("h33trace", "H33GROUP");
            var host = new BralaNex.DmhClient { RemoteGroup = "H33GROUP" };
            try
            {
                var lines = new List<string>();
                sp.SecsTrace += (s, e) => lines.Add(e.traceType + " " + e.text);
                sp.RemoteCommand += (s, e) => sp.SendReply(2, e.replyFunction, e.transactionID, "L:2 {B 0} L:0");
                sp.TRACE = 0x440E;
                sp.ControlIntentOnline = true;
                sp.ControlModeRemote = true;
                sp.CommEnable();
                Pump(() => sp.ControlState == "ON-LINE REMOTE");
                Assert.Null(host.Init());
                host.Send("SERVER_RPC", "eq_host_send h33trace 2 41 1 {L:2 {A PP-SELECT} L:0}");
                Pump(() => lines.Count == 2);
                Assert.Equal(new[] { "rtrace S2F41 W L:2 {A PP-SELECT} L:0", "strace S2F42 L:2 {B 0} L:0" }, lines);
            }
            finally
            {
                host.Dispose();
                sp.Delete();
                Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", null);
            }
        }

        /// <summary>
        /// A host S2F41 into an ON-LINE REMOTE port that has no RemoteCommand listener: the port's
        /// default reply reaches the host.
        /// </summary>
        [Fact]
        public void RemoteCommandWithNoListenerGetsTheDefaultReply()
        {
            string here = Path.GetDirectoryName(new Uri(typeof(SecsAndDmhTests).Assembly.CodeBase).LocalPath);
            Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Path.Combine(here, "SecsServer"));
            var sp = new Brabeto.SECS.SecsPort("h34rcmd", "H34GROUP");
            var host = new BralaNex.DmhClient { RemoteGroup = "H34GROUP" };
            try
            {
                sp.ControlIntentOnline = true;
                sp.ControlModeRemote = true;
                sp.CommEnable();
                Pump(() => sp.ControlState == "ON-LINE REMOTE");
                Assert.Null(host.Init());
                var reply = System.Threading.Tasks.Task.Run(() => host.DoXact("SERVER_RPC", "eq_host_send h34rcmd 2 41 1 {L:2 {A PP-SELECT} L:0}", 5));
                Pump(() => reply.IsCompleted);
                Assert.Equal("0 {S2F42 {L:2 {U1 1} L:0}}", reply.Result);
            }
            finally
            {
                host.Dispose();
                sp.Delete();
                Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", null);
            }
        }

        /// <summary>Runs the port's events (posted to this thread) until the condition holds, at most 10 s.</summary>
        static void Pump(Func<bool> done)
        {
            for (int i = 0; i < 1000 && !done(); i++)
            {
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            Assert.True(done());
        }
    }
}
