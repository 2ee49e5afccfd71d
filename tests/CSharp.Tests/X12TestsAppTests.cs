using System;
using System.Linq;
using Xunit;
using x12TestsApp;

namespace CSharp.Tests
{
    /// <summary>
    /// x12TestsApp as the program joins it: the module is enabled, each test type it registers is added to the
    /// setup, a parameter is set, stored and restored, the test runs with no tester, and its screen opens.
    /// </summary>
    [Collection("Quasi")]
    public class X12TestsAppTests
    {
        private readonly QuasiFixture F;
        public X12TestsAppTests(QuasiFixture f)
        {
            F = f;
            // The main window, which 045 hands the program as RootForm (Life Cycle opens its tests' menus through it).
            if (F.Qst.GetMainModNew.RootForm == null)
            {
                var main = new System.Windows.Forms.Form();
                main.Handle.ToString();
                F.Qst.GetMainModNew.RootForm = main;
                // and it adopts each test screen the program opens, so the screen takes its test's events.
                F.Qst.GetMainModNew.evSetParent += (ref object ui) => ((System.Windows.Forms.Control)ui).Handle.ToString();
            }
        }

        private T AddStoreRun<T>(string testID, Action<T> set, Action<T> check, Type screen) where T : Quasi97.clsQSTTestNET
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (T)F.AddTest(testID);
            set(t);
            t.StoreParameters();
            var back = (T)F.Reload(t);
            check(back);
            F.Qst.QuasiParameters.AbortTest = false;
            F.Qst.QuasiParameters.TestListLegacy[back.Key].RunTest();
            F.Qst.GetMainModNew.CurTestNet = back;
            Assert.IsType(screen, F.Qst.QuasiParameters.TestControls[back.Key]);
            return back;
        }

        [Fact]
        public void Constant12x() { AddStoreRun<cls12xConstant>(cls12xConstant.SharedTestID, t => t.StressTime = 7, b => Assert.Equal(7f, b.StressTime), typeof(uc12xConstant)); }

        /// <summary>
        /// Runs stress calls with START pressed on the 12x HGA tester configuration (9), whose twelve heads the stresses
        /// drive; remote mode answers the configurations' add-in prompts.
        /// </summary>
        private void OnStarted12xHGA(Action run)
        {
            short config = F.Qst.SystemParameters.TesterConfig;
            F.Qst.RemoteMode = 1;
            F.Qst.SystemParameters.TesterConfig = 9;
            F.Qst.RemoteMode = 0;
            F.Qst.QuasiParameters.Start = true;
            try
            {
                run();
            }
            finally
            {
                F.Qst.QuasiParameters.Start = false;
                F.Qst.RemoteMode = 1;
                F.Qst.SystemParameters.TesterConfig = config;
                F.Qst.RemoteMode = 0;
            }
        }

        private static float Result(Quasi97.clsQSTTestNET t, string name)
        {
            t.RunTest();
            return Convert.ToSingle(t.colResults[0].Results.Rows.Cast<System.Data.DataRow>().Single(r => (string)r[0] == name)[1]);
        }

        /// <summary>
        /// Stress ON and, a while later, Stress OFF on the constant stress screen: the stress drives the chosen ELG pin and
        /// read B in its own range, its duration counts from Stress ON, and Stress OFF puts the synthesizer back from the
        /// stress's write frequency.
        /// </summary>
        [Fact]
        public void Constant12xStressOnThenOff()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (cls12xConstant)F.AddTest(cls12xConstant.SharedTestID);
            float frequency = F.Qst.SynthBoardParameters.Frequency;
            t.WriteFrequency = frequency + 50;
            t.stressELG = true;
            t.biasRangeRA = x12core.x12BiasSource.ERange.idx20mA;
            t.biasRangeRB = x12core.x12BiasSource.ERange.idx2mA;
            t.stressRB = true;
            t.StartDate = DateTime.Now;
            OnStarted12xHGA(() =>
            {
                t.RunStress(1);
                Assert.True(F.Qst.x12HGA.EA_ch.Src.get_Output(0));
                Assert.Equal((short)x12core.x12BiasSource.ERange.idx2mA, F.Qst.x12HGA.RB_CH.BiasRange);
                System.Threading.Thread.Sleep(400);
                t.RunStress(-1);
            });
            Assert.Equal(frequency, F.Qst.SynthBoardParameters.Frequency);
            Assert.InRange(Result(t, "Duration (s)"), 0.4f, 10f);
        }

        /// <summary>
        /// Stress ON and Stress OFF on the pulsed stress screen: the read sources take the bias percentage and each read
        /// channel's own range, Stress OFF puts back the read mode found at Stress ON, and the duration is in seconds.
        /// </summary>
        [Fact]
        public void Pulsed12xStressOnThenOff()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (cls12xPulsed)F.AddTest(cls12xPulsed.SharedTestID);
            t.OnTime = 100;
            t.OffTime = 100;
            t.Cycles = 1000;
            t.BiasPercent = 50;
            t.biasRangeRA = x12core.x12BiasSource.ERange.idx20mA;
            t.biasRangeRB = x12core.x12BiasSource.ERange.idx2mA;
            t.stressRA = true;
            t.stressRB = true;
            t.BiasRA = 1;
            t.StartDate = DateTime.Now;
            var hga = F.Qst.x12HGA;
            OnStarted12xHGA(() =>
            {
                // Heads 2 and 3: Stress OFF leaves the current head's pair to the system settings.
                hga.AssignHeadPairToChannels(2);
                int mode = hga.RA_CH.RWMode;
                t.RunStress(1);
                Assert.Equal(0.5, hga.RA_CH.Src.get_Level(0), 3);
                Assert.Equal((short)x12core.x12BiasSource.ERange.idx2mA, hga.RB_CH.BiasRange);
                t.RunStress(-1);
                hga.AssignHeadPairToChannels(2);
                Assert.Equal(mode, hga.RA_CH.RWMode);
                hga.ResetCurrentPair();
            });
            Assert.Equal(0.2f, Result(t, "Duration (s)"), 3);
        }

        /// <summary>
        /// A second pulsed stress of the same start, its Aux bias in mV searched per head at the first: head 0 keeps
        /// the level found then.
        /// </summary>
        [Fact]
        public void Pulsed12xKeepsTheSearchedAuxBiasOnALaterCall()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (cls12xPulsed)F.AddTest(cls12xPulsed.SharedTestID);
            t.Cycles = 10;
            t.stressAux = true;
            t.biasRangeAux = x12core.x12BiasSource.ERange.idx20mA;
            t.BiasModeAux = cls12xPulsed.eBiasUnits.mV;
            t.BiasAux = 200;
            t.StartDate = DateTime.Now;
            float found = 0;
            OnStarted12xHGA(() =>
            {
                t.RunStress(1);
                t.RunStress(-1);
                found = Result(t, "Aux Bias");
                t.RunStress(1);
                t.RunStress(-1);
            });
            Assert.NotEqual(t.BiasAux, found);
            Assert.Equal(found, Result(t, "Aux Bias"));
        }

        [Fact]
        public void Pulsed12x()
        {
            AddStoreRun<cls12xPulsed>(cls12xPulsed.SharedTestID, t => { t.OnTime = 50; t.BiasPercent = 80; },
                b => { Assert.Equal(50f, b.OnTime); Assert.Equal(80f, b.BiasPercent); }, typeof(ucPulsedBias));
        }

        [Fact]
        public void AtBias() { AddStoreRun<clsAtBias>(clsAtBias.SharedTestID, t => { }, b => { }, typeof(ucAtBias)); }

        [Fact]
        public void AtBiasRestoresItsBiasOnACommaLocale()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (clsAtBias)F.AddTest(clsAtBias.SharedTestID);
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            try
            {
                t.Bias = 0.5;
                t.StoreParameters();
                Assert.Equal(0.5, ((clsAtBias)F.Reload(t)).Bias);
            }
            finally { System.Threading.Thread.CurrentThread.CurrentCulture = culture; }
        }

        /// <summary>
        /// A pair's range minimum comes back as stored, also a fractional range label, and the run plots one value per
        /// result row.
        /// </summary>
        [Fact]
        public void Isolation()
        {
            var back = AddStoreRun<clsIsolation>(clsIsolation.SharedTestID, t => t.Tests.Add(new clsIsolation.clsISOTest("RD-B", "Reader", true, 2.5f)),
                b => Assert.Equal(2.5f, b.Tests.Last().eMinReskOhm), typeof(ucIsolation));
            var screen = (ucIsolation)F.Qst.QuasiParameters.TestControls[back.Key];
            back.RunTest();
            System.Windows.Forms.Application.DoEvents();
            Assert.Equal(back.colResults[0].Results.Rows.Count, screen.grfData.PeData.Y.Count);
        }

        /// <summary>A pair whose ground is left empty is skipped; the pairs after it are measured.</summary>
        [Fact]
        public void IsolationMeasuresThePairsAfterOneWithAnUnknownGround()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (clsIsolation)F.AddTest(clsIsolation.SharedTestID);
            t.Tests.Add(new clsIsolation.clsISOTest("RD-B", "", true, 2.5f));
            t.Tests.Add(new clsIsolation.clsISOTest("RD-B", "Reader", true, 2.5f));
            F.Qst.QuasiParameters.AbortTest = false;
            t.RunTest();
            var data = t.colResults[0].Data;
            Assert.NotEqual(DBNull.Value, data.Rows[0][data.Columns.Count - 1]);
        }

        [Fact]
        public void ParseReturnsTheLastField()
        {
            string line = "a,b";
            Assert.Equal("a", modMain.Parse(ref line, ","));
            Assert.Equal("b", modMain.Parse(ref line, ","));
            Assert.Equal("", line);
        }

        [Fact]
        public void LifeCycle()
        {
            var back = AddStoreRun<clsLifeCycle>(clsLifeCycle.SharedTestID,
                t => t.NodeAr.Add(new clsLifeCycle.NodeArE { UniqueID = "~1", LoopOption = clsLifeCycle.LoopOptions.lRepeat, LoopValue = "2" }),
                b => Assert.Equal("2", b.NodeAr.Single().LoopValue), typeof(ucLifeCycle));
            // The run itself starts on the test's timer; it ends with AbortTest set and production mode off.
            var sw = System.Diagnostics.Stopwatch.StartNew();
            while (sw.ElapsedMilliseconds < 1500) System.Windows.Forms.Application.DoEvents();
            Assert.True(F.Qst.QuasiParameters.AbortTest);
            Assert.False(F.Qst.QuasiParameters.ProductionMode);
        }

        [Fact]
        public void LifeCycleKeepsOtherNodesWhenTestsChange()
        {
            F.LoadModule("x12TestsApp.Application");
            var iso = F.AddTest(clsIsolation.SharedTestID);
            var lc = (clsLifeCycle)F.AddTest(clsLifeCycle.SharedTestID);
            lc.NodeAr.Add(new clsLifeCycle.NodeArE { UniqueID = "~1", LoopOption = clsLifeCycle.LoopOptions.lRun, TestSetup = 1 });
            lc.NodeAr.Add(new clsLifeCycle.NodeArE { UniqueID = "~2", LoopOption = clsLifeCycle.LoopOptions.lRun, lTestID = iso.TestID, TestSetup = iso.Setup });
            bool told = false;
            lc.TestsUpdated += (s, e) => told = true;
            // Adding a test tells every test, with an empty key.
            F.AddTest(clsIsolation.SharedTestID);
            Assert.True(told);
            Assert.Equal(2, lc.NodeAr.Count);
            // Removing a test: the program tells each test that uses it while it is still listed.
            string key = iso.Key, none = "";
            lc.QuasiTestsUpdated(ref key, ref none);
            Assert.Equal("~1", lc.NodeAr.Single().UniqueID);
        }

        [Fact]
        public void LifeCycleLoopStartsAtItsFirstEnabledChild()
        {
            var nodes = new System.Collections.Generic.List<clsLifeCycle.NodeArE>
            {
                new clsLifeCycle.NodeArE { UniqueID = "~1", LoopOption = clsLifeCycle.LoopOptions.lRepeat, LoopValue = "2" },
                new clsLifeCycle.NodeArE { UniqueID = "~2", ParentUID = "~1", Enabled = false },
                new clsLifeCycle.NodeArE { UniqueID = "~3", ParentUID = "~1" },
            };
            Assert.Equal(2, clsLifeCycle.NodeArE.xdbFirstChild(nodes, 0));
        }

        [Fact]
        public void PreTest()
        {
            F.LoadModule("x12TestsApp.Application");
            var iso = F.AddTest(clsIsolation.SharedTestID);
            AddStoreRun<clsPreTest>(clsPreTest.SharedTestID,
                t => { t.PauseOption = true; t.TestsAr.Add(new clsPreTest.PreTestTe { pTestkey = iso.Key }); },
                b => { Assert.True(b.PauseOption); Assert.Equal(clsIsolation.SharedTestID, b.TestsAr.Single().pTestID); }, typeof(ucPreTest));
        }

        /// <summary>A fail-on rule whose test is not in the setup is stored, and so are the rows after it.</summary>
        [Fact]
        public void PreTestStoresItsListsPastARuleWithoutItsTest()
        {
            F.LoadModule("x12TestsApp.Application");
            var iso = F.AddTest(clsIsolation.SharedTestID);
            var pre = (clsPreTest)F.AddTest(clsPreTest.SharedTestID);
            pre.FailOns.Add(new clsPreTest.PreTestFE { pTestkey = "", pResult = "R" });
            pre.TestsAr.Add(new clsPreTest.PreTestTe { pTestkey = iso.Key });
            pre.StoreParameters();
            var back = (clsPreTest)F.Reload(pre);
            Assert.Equal("R", back.FailOns.Single().pResult);
            Assert.Equal(iso.Key, back.TestsAr.Single().pTestkey);
        }

        /// <summary>A listed test that is not in the setup is reported in the message pane when the pre-test runs.</summary>
        [Fact]
        public void PreTestReportsATestItCannotRun()
        {
            F.LoadModule("x12TestsApp.Application");
            var pre = (clsPreTest)F.AddTest(clsPreTest.SharedTestID);
            pre.TestsAr.Add(new clsPreTest.PreTestTe { pTestkey = "" });
            // Stored, as the run's opening of the test screens restores the lists.
            pre.StoreParameters();
            var frm = (System.Windows.Forms.Form)typeof(Quasi97.Application).Assembly.GetType("Quasi97.modMain").GetField("oFrmErrors").GetValue(null);
            var tree = (System.Windows.Forms.TreeView)frm.Controls.Find("tvErrors", true).Single();
            Func<int> reported = () => tree.Nodes.Cast<System.Windows.Forms.TreeNode>().SelectMany(n => n.Nodes.Cast<System.Windows.Forms.TreeNode>())
                .Count(n => Convert.ToString(n.Tag).StartsWith("[DoRunSingleIteration]"));
            int before = reported();
            // The test menus' own message on the unknown key is answered with OK.
            var ok = new System.Windows.Forms.Timer { Interval = 300 };
            ok.Tick += (s, e) => { foreach (var w in System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>().Where(w => w.Modal).ToArray()) w.Close(); };
            ok.Start();
            F.Qst.QuasiParameters.AbortTest = false;
            F.Qst.QuasiParameters.TestListLegacy[pre.Key].RunTest();
            ok.Dispose();
            Assert.True(reported() > before);
        }

        [Fact]
        public void PreTestGradeNamesTheLimitCrossed()
        {
            F.LoadModule("x12TestsApp.Application");
            var iso = F.AddTest(clsIsolation.SharedTestID);
            var pre = (clsPreTest)F.AddTest(clsPreTest.SharedTestID);
            // The row as the pre-test copies it from the isolation test's results: "UserName.Result - TestID".
            var measured = new Quasi97.ResultNet().Results;
            measured.Rows.Add(iso.UserName + ".R - " + iso.TestID, "5");
            var rules = new System.Collections.Generic.List<clsPreTest.PreTestFE>
                { new clsPreTest.PreTestFE { pEnable = true, pTestkey = iso.Key, pResult = "R", pMin = 10, pmax = 20 } };
            var below = pre.TestOneResult(measured, rules).Single();
            Assert.Equal("<", below.Oper);
            Assert.Equal("10", below.Value);
            measured.Rows[0][1] = "25";
            var above = pre.TestOneResult(measured, rules).Single();
            Assert.Equal(">", above.Oper);
            Assert.Equal("20", above.Value);
        }

        [Fact]
        public void RSampling() { AddStoreRun<clsRSamplingTest>(clsRSamplingTest.SharedTestID, t => { }, b => { }, typeof(ucRSampling)); }

        [Fact]
        public void RSamplingOnBothChannels()
        {
            F.LoadModule("x12TestsApp.Application");
            var t = (clsRSamplingTest)F.AddTest(clsRSamplingTest.SharedTestID);
            t.Cycles = 3;
            var shell = F.Qst.QuasiParameters.TestListLegacy[t.Key];
            F.Qst.QuasiParameters.AbortTest = false;
            try
            {
                // The first head of a pair samples both channels, as the sequence runs it ...
                F.Qst.QuasiParameters.CaptureBothChannels = true;
                shell.RunTest();
                Assert.Equal(3, t.colResults[0].Data.Rows.Count);
                // ... and the second head, run in dual-channel mode, takes over the second channel's samples.
                F.Qst.QuasiParameters.CaptureBothChannels = false;
                F.Qst.QSTHardware.DualChanMode = true;
                shell.RunTest();
                Assert.Equal(3, t.colResults[0].Data.Rows.Count);
                Assert.NotEqual(DBNull.Value, t.colResults[0].Data.Rows[2][1]);
            }
            finally
            {
                F.Qst.QSTHardware.DualChanMode = false;
                F.Qst.QuasiParameters.CaptureBothChannels = false;
            }
        }

        [Fact]
        public void Temperature()
        {
            var back = AddStoreRun<clsTemperature>(clsTemperature.SharedTestID, t => t.Temperature = 40, b => Assert.Equal(40f, b.Temperature), typeof(ucTemperature));
            // Leaving the temperature box empty keeps the stored value and shows it again.
            var screen = (ucTemperature)F.Qst.QuasiParameters.TestControls[back.Key];
            screen.txtTemperature.Text = "";
            typeof(System.Windows.Forms.Control).GetMethod("OnLeave", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(screen.txtTemperature, new object[] { EventArgs.Empty });
            Assert.Equal(40f, screen.OwnerTest.Temperature);
            Assert.Equal("40", screen.txtTemperature.Text);
        }

        [Fact]
        public void Sim12xRunsAsAStressStep()
        {
            // Not registered by the module: Life Cycle reaches it as a stress module through iStressModule.
            F.LoadModule("x12TestsApp.Application");
            var sim = (iStressModule)Activator.CreateInstance(Type.GetType("x12TestsApp.Sim12x, x12TestsApp", true));
            Assert.Equal(1f, sim.RunStress(0));
            int ms = Convert.ToInt32(((Quasi97.clsQSTTestNET)sim).colResults[0].Results.Rows[1][1]);
            Assert.InRange(ms, 0, 499);
        }
    }
}
