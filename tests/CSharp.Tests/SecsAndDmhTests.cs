using System;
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
    }
}
