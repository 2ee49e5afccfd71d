using System;
using System.Diagnostics;
using System.IO;
using Xunit;

// Quasi97 keeps its state in module-wide variables, so one running program serves the whole test run.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CSharp.Tests
{
    /// <summary>
    /// The C# form of tests/Quasi.Tests/QuasiFixture.vb: installs the data, starts Quasi97.Application with
    /// /OPTIONLESS and a new setup (a copy of quasi2k.mda), and enables modules and adds tests as the program does.
    /// </summary>
    public class QuasiFixture
    {
        public readonly Quasi97.Application Qst;
        public readonly string SetupFile;

        public QuasiFixture()
        {
            string here = Path.GetDirectoryName(new Uri(typeof(QuasiFixture).Assembly.CodeBase).LocalPath);
            var install = Process.Start(new ProcessStartInfo("sh", "\"" + Path.GetFullPath(Path.Combine(here, "..", "..", "install-data.sh")) + "\"") { UseShellExecute = false });
            install.WaitForExit();
            Assert.Equal(0, install.ExitCode);
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US", false);
            Directory.SetCurrentDirectory(here);
            SetupFile = Path.Combine(Path.GetTempPath(), "quasi-" + Guid.NewGuid().ToString("N") + ".mds");
            Qst = new Quasi97.Application();
            Qst.FullInit("/OPTIONLESS\r\n/SETUP=" + SetupFile + "\r\n");
            Assert.False(Qst.StartFailed);
            File.Copy(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97", "quasi2k.mda"), SetupFile);
            string sf = SetupFile;
            Assert.NotEqual("", Qst.QuasiParameters.OpenSetupFile(ref sf));
        }

        /// <summary>Enables a test module ("X.Application") as Add-Ins > Selected Modules does.</summary>
        public object LoadModule(string className)
        {
            var a = Qst.AddIns;
            if (!a.lstAddIns.Exists(x => x.ClassName == className))
            {
                a.lstAddIns.Add(new Quasi97.clsModules.lAddIn { ClassName = className });
                a.StoreParameters();
            }
            a.ActivateModules();
            return a.colModules[className];
        }

        /// <summary>Adds a new setup of a registered test to the open setup and returns the test.</summary>
        public Quasi97.clsQSTTestNET AddTest(string testID)
        {
            short setup = -1;
            string cls = "";
            Assert.NotEqual("", Qst.QuasiParameters.AddTest(ref testID, ref setup, ref cls));
            return Qst.QuasiParameters.Test(ref testID, ref setup);
        }

        /// <summary>A new object of the test's class restored from the open setup.</summary>
        public Quasi97.clsQSTTestNET Reload(Quasi97.clsQSTTestNET test)
        {
            var back = (Quasi97.clsQSTTestNET)Activator.CreateInstance(test.GetType());
            back.Key = test.Key;
            back.Setup = test.Setup;
            string db = Qst.QuasiParameters.SetupTmpFileName;
            object none = null;
            back.SetDBase(ref db, ref none);
            back.RestoreParameters();
            return back;
        }
    }

    [CollectionDefinition("Quasi")]
    public class QuasiCollection : ICollectionFixture<QuasiFixture> { }
}
