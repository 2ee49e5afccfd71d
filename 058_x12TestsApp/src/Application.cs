/*
 * Connects a set of special test classes to the host Quasi97 application. Initialize2 stores the
 * host object in the shared modMain state and fills the color palette. It then synchronizes this
 * module's database file with the host's setup temp file and registers eight test classes, each
 * with an icon and a form. Last, it looks up a temperature controller option to decide how the
 * heater is handled. Dispose unregisters the same eight tests and clears the controller reference,
 * but only after Initialize2 has set modMain.qst.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Quasi97;
using Q97Shared;
using x12TestsApp.Properties;


namespace x12TestsApp
{
    public class Application : IDisposable
    {
        public string ModuleID = "x12TestsApp";
        public string ModuleDescr = "12xMux Special Tests";
        private string AssyName = "x12TestsApp";
        /// <summary>
        /// Begins with a backslash, so plain concatenation onto AppDataPath yields a file path.
        /// </summary>
        private const string MYDBASETABLE = @"\x12DB.mda";

        /// <summary>
        /// Holds settings for one result: statistic AVG, plotted and checked, limits 0 to 10000 and
        /// delta 1 by default.
        /// </summary>
        public class TestsArE
        {
            public string TestKey { get; set; } = "";
            public string Result { get; set; } = "";
            public Quasi97.Result.ResultStats Stat { get; set; } = Quasi97.Result.ResultStats.AVG;
            public bool Plot { get; set; } = true;
            public bool Check { get; set; } = true;
            public float Min { get; set; }
            public float max { get; set; } = 10000;
            public short Delta { get; set; } = 1;
            public bool ShowPerCent { get; set; } = false;
            public string TestID = "";
            public short TestSetup;
        }
        
        public Application() {}
        public bool CustomStressSupport { get; set; }
        
        public bool QuasiAddIn
        {
            get
            {
                // Always reports true, with no condition.
                return true;
            }
        }

        private bool disposedValue;

        /// <summary>
        /// Static, so every instance shares the name that Initialize2 reads from the running
        /// assembly.
        /// </summary>
        public static string AssemblyName = "";

        public void Initialize2(object lqst)
        {
            try
            { 
                modMain.GetAppDataPath();
        
                AssemblyName = GetType().Assembly.GetName().Name.ToString();

                // Fills palette slots 0 through 7.
                modMain.VividColors[0] = Color.Blue;
                modMain.VividColors[1] = Color.FromArgb(0, 136, 00);
                modMain.VividColors[2] = Color.FromArgb(204, 0, 0);
                modMain.VividColors[3] = Color.FromArgb(238, 136, 0);
                modMain.VividColors[4] = Color.FromArgb(0, 136, 136);
                modMain.VividColors[5] = Color.FromArgb(204, 0, 136);
                modMain.VividColors[6] = Color.FromArgb(15, 255, 0);
                modMain.VividColors[7] = Color.Black;

                // If lqst is not a Quasi97.Application, the cast throws, the outer catch handles
                // it, and no tests are registered.
                modMain.qst = (Quasi97.Application)lqst;

                string src;

                string dbase = modMain.AppDataPath + MYDBASETABLE;
                src = modMain.qst.QuasiParameters.SetupTmpFileName;
                // Both paths go by ref, so the call may change either variable.
                ADOUtils.SynchronizeDatabases(ref dbase, ref src);

                // Each call qualifies the class and form names with AssyName, giving for example
                // "x12TestsApp.clsIsolation" and "x12TestsApp.ucIsolation".
                this.regTestClassNetHelper(clsIsolation.SharedTestID, "clsIsolation", Resources.iso2, "ucIsolation");
                this.regTestClassNetHelper(clsAtBias.SharedTestID, "clsAtBias", Resources.atBias, "ucAtBias");
                this.regTestClassNetHelper(cls12xConstant.SharedTestID, "cls12xConstant", Resources.FireDisk, "uc12xConstant");
                this.regTestClassNetHelper(cls12xPulsed.SharedTestID, "cls12xPulsed", Resources._12xpulsing, "ucPulsedBias");
                this.regTestClassNetHelper(clsTemperature.SharedTestID, "clsTemperature", Resources.Temperature, "ucTemperature");

                this.regTestClassNetHelper(clsPreTest.SharedTestID, "clsPreTest", Resources.pretest, "ucPreTest");
                this.regTestClassNetHelper(clsLifeCycle.SharedTestID, "clsLifeCycle", Resources.lifecycle, "ucLifeCycle");
                this.regTestClassNetHelper(clsRSamplingTest.SharedTestID, "clsRSamplingTest", Resources.rsample, "ucRSampling");


                // Check temperature controller option module
                try
                {
                    // Any failure here, including a failed cast, leaves TempHOption null and leads
                    // to the message below.
                    modMain.TempHOption = (clsHardwareOption)modMain.qst.HOptionManager.GetPointerByFunctionNET("TempController");
                }
                catch
                {
                    modMain.TempHOption = null;
                }

                if (modMain.TempHOption != null)
                {
                    // The handle is dynamic, so its Hardware member is resolved only at run time.
                    dynamic X2 = modMain.TempHOption.GetHandle();

                    if (X2 != null)
                    {
                        modMain.ExTemperature = ((iTempController)X2.Hardware);
                    }

                    // With no controller object, the heater is toggled by default; otherwise the
                    // controller's HeaterOffDuringACTests setting decides.
                    if (modMain.ExTemperature == null)
                    {
                        modMain.ToggleHEater = true;
                    }
                    else
                    {
                        modMain.ToggleHEater = modMain.ExTemperature.HeaterOffDuringACTests;
                    }
                }
                else
                {
                    // Only a message is shown; initialization still completes, and all tests stay
                    // registered.
                    modMain.MyMesgBox("TempController module was not found in your hardware config table. Temperature test will be disabled.", MessageBoxButtons.OK, "x12Tests");
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("Initialize", ex, ModuleID);
            }
        }
        

        /// <summary>
        /// Registers one test with the host, passing this assembly's name, the type and form names
        /// qualified by AssyName, and the icon.
        /// </summary>
        private void regTestClassNetHelper(string sharedTestID, string testclass, System.Drawing.Icon ico, string testform)
        {
            modMain.qst.QuasiParameters.RegisterTestClassNET(sharedTestID, 
                                                                AssyName,
                                                                $"{AssyName}.{testclass}", 
                                                                ico, 
                                                                  $"{AssyName}.{testform}");
        }


              
        // This code added by Visual Basic to correctly implement the disposable pattern.

        protected virtual void Dispose(bool disposing)
        {
            // Runs the cleanup at most once per instance, once the flag has been set.
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (modMain.qst == null)
                    {
                        return;
                    }

                    try
                    {
                         // The order differs from the registration order, but the same eight IDs
                         // are removed.
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsIsolation.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsAtBias.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsLifeCycle.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsPreTest.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(cls12xConstant.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(cls12xPulsed.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsTemperature.SharedTestID);
                         modMain.qst.QuasiParameters.UnregisterTestClass2(clsRSamplingTest.SharedTestID);

                        // Reached only if every unregistration succeeds; an exception leaves
                        // ExTemperature set.
                        modMain.ExTemperature = null;
                    }
                    catch (Exception ex)
                    {
                        modMain.ExceptionHandler("Terminate", ex, ModuleID);
                    }
                }
            }

            // Set even when disposing is false, so no later call does the cleanup.
            this.disposedValue = true;
        }

        #region " IDisposable Support "
        // This code added by Visual Basic to correctly implement the disposable pattern.
        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(bool disposing) above.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
