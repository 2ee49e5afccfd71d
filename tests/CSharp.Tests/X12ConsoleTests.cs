/*
 * Runs x12console's private static command methods by reflection against a clsRootCOM port,
 * capturing Console output in a StringWriter and putting the old writer back afterwards. Run calls
 * one command directly, while Main plays a whole session by feeding typed lines through Console.In
 * after emptying the static functionDict. Writes land in the port's register image, which GetImage
 * reads back. GETW and GETB read the hardware instead, so with no board they print 0. The session
 * test names a board through ISIUCOM_BOARD and clears it in finally.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;
using x12core;

namespace CSharp.Tests
{
    /// <summary>
    /// x12console's command families, run through the program's own command methods on its port with no
    /// board attached (the port keeps the register image of what was written).
    /// </summary>
    public class X12ConsoleTests
    {
        /// <summary>
        /// Passing true makes a missing type throw when the class is first used, rather than
        /// leaving Program null.
        /// </summary>
        private static readonly Type Program = Type.GetType("x12console.Program, x12console", true);

        /// <summary>
        /// The args array keeps the command's own layout with the name first, so SETW 10 1234
        /// becomes {"SETW","10","1234"}; dev may be null for commands that never touch the port,
        /// such as HELP and TRACE.
        /// </summary>
        private static string Run(string cmd, clsRootCOM dev, params string[] args)
        {
            var sw = new StringWriter();
            var old = Console.Out;
            Console.SetOut(sw);
            // Invoke wraps a command's exception in TargetInvocationException; the finally
            // restores Console.Out even then, so later tests still print.
            try { Program.GetMethod(cmd, BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { dev, args }); }
            finally { Console.SetOut(old); }
            return sw.ToString();
        }

        [Fact]
        public void WordAndBitCommandsReadZeroWithoutBoard()
        {
            var dev = new clsRootCOM();
            Run("SETW", dev, "SETW", "10", "1234");
            // The mask 0xFFFF reads the whole 16-bit word, and the hex arguments show up as 0x1234
            // at address 0x10.
            Assert.Equal(0x1234, dev.GetImage(0x10, 0xFFFF));
            Run("SETB", dev, "SETB", "10", "F", "5");
            // 0x1235 differs from 0x1234 only in bit 0, so SETB changed that one bit and left the
            // rest of the word.
            Assert.Equal(0x1235, dev.GetImage(0x10, 0xFFFF));
            // Reads go to the hardware, which is absent.
            Assert.Equal("0\n", Run("GETW", dev, "GETW", "10").Replace("\r", ""));
            Assert.Equal("0\n", Run("GETB", dev, "GETB", "10", "F").Replace("\r", ""));
        }

        [Fact]
        public void SaveMapWritesNonZeroImageAndRestoreMapReadsItBack()
        {
            var dev = new clsRootCOM();
            string map = Path.GetTempFileName();
            // One line uses a comma and the other a space; RESTOREMAP takes both, and SAVEMAP
            // writes them back in comma form.
            File.WriteAllText(map, "1A,FF\n1C 7\n");
            Run("RESTOREMAP", dev, "RESTOREMAP", map);
            // Of addresses 0x19 to 0x1D, only 0x1A and 0x1C are non-zero, so the saved map holds
            // just those two lines.
            Run("SAVEMAP", dev, "SAVEMAP", map, "19", "1D");
            Assert.Equal(new[] { "1A,FF", "1C,7" }, File.ReadAllLines(map));
            Assert.Equal("FF\n", Run("GETIMAGE", dev, "GETIMAGE", "1A").Replace("\r", ""));
        }

        [Fact]
        public void GetBlockWritesCountWordsToFile()
        {
            var dev = new clsRootCOM();
            string f = Path.GetTempFileName();
            // GETBLOCK 100 with a count of 3 prints 0 and writes one line per word, giving three
            // zeros.
            Assert.Equal("0\n", Run("GETBLOCK", dev, "GETBLOCK", "100", f, "3").Replace("\r", ""));
            Assert.Equal(new[] { "0", "0", "0" }, File.ReadAllLines(f));
        }

        /// <summary>One x12console session through its Main, typed lines in, printed lines out.</summary>
        private static string Main(string input)
        {
            // Main fills its static command table, which a process fills once.
            ((System.Collections.IDictionary)Program.GetField("functionDict", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null)).Clear();
            var sw = new StringWriter();
            var old = Console.Out;
            var oldIn = Console.In;
            Console.SetOut(sw);
            Console.SetIn(new StringReader(input));
            try { Program.GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { new string[0] }); }
            finally { Console.SetOut(old); Console.SetIn(oldIn); }
            // Stripping \r lets the expected strings use \n on any platform.
            return sw.ToString().Replace("\r", "");
        }

        [Fact]
        public void SessionOnTheStandInBoardSetsAndGetsWordsAndSavesAndRestoresTheMap()
        {
            // The USB stand-in attaches a board under the name and ids that clsEZUSB.DetectAll matches.
            Environment.SetEnvironmentVariable("ISIUCOM_BOARD", "Ezusb-0,0547,1013");
            try
            {
                // SETW prints nothing, GETW prints ABCD, SAVEMAP keeps 10,ABCD, SETW 10 0 clears
                // the word, RESTOREMAP restores it, and GETW prints ABCD again; QUIT ends the
                // loop, so the last GETW is never read.
                Assert.Equal("Started...\nABCD\nABCD\nprogram is finished\n",
                    Main("SETW 10 ABCD\nGETW 10\nSAVEMAP X12MAP.TXT 0 20\nSETW 10 0\nRESTOREMAP X12MAP.TXT\nGETW 10\nQUIT\nGETW 10\n"));
                Assert.Equal(new[] { "10,ABCD" }, File.ReadAllLines("X12MAP.TXT"));
            }
            finally
            {
                Environment.SetEnvironmentVariable("ISIUCOM_BOARD", null);
                File.Delete("X12MAP.TXT");
            }
        }

        [Fact]
        public void StartWithNoBoardReportsItAndHelpListsTheCommands()
        {
            // Main fills the command table, then finds no board and ends.
            Assert.Equal("Failed to find/initialize ISI2010\nprogram is finished\n", Main("HELP\n"));

            string o = Run("HELP", null, "HELP").Replace("\r", "");
            Assert.StartsWith("---\nList of Available Commands", o);
            Assert.Contains("\nSAVEMAP\n", o);
            // An unknown command name gets its own message instead of the list.
            Assert.Contains("Could not find NOPE command", Run("HELP", null, "HELP", "NOPE"));
        }

        [Fact]
        public void TraceSwitchesTraceLevelOnTheLoadedRules()
        {
            var cfg = new NLog.Config.LoggingConfiguration();
            var rule = new NLog.Config.LoggingRule("*", NLog.LogLevel.Info, new NLog.Targets.NullTarget());
            cfg.LoggingRules.Add(rule);
            // TRACE changes the rules of the configuration that is already loaded, so that
            // configuration has to be in place before the command runs.
            NLog.LogManager.Configuration = cfg;
            Run("TRACE", null, "TRACE", "ON");
            Assert.True(rule.IsLoggingEnabledForLevel(NLog.LogLevel.Trace));
            Run("TRACE", null, "TRACE", "OFF");
            Assert.False(rule.IsLoggingEnabledForLevel(NLog.LogLevel.Trace));
            // Clearing the configuration keeps this rule out of later tests.
            NLog.LogManager.Configuration = null;
        }
    }
}
