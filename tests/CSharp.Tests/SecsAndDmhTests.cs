using System;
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
    }
}
