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
            FailedStart.Forget();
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
    }

    /// <summary>
    /// A ServerStart that found no server keeps its group name and user count (and ServerStop cannot
    /// undo them, having no connection), so a later port of another group is refused; this forgets them.
    /// </summary>
    class FailedStart : Brabeto.SECS.SecsPort
    {
        internal static void Forget()
        {
            if (TclServer == null)
            {
                UserCount = 0;
                DmhGroupName = null;
            }
        }
    }
}
