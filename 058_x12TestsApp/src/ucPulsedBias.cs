/*
 * Shows the 12x Pulsed test's parameters and live results on one WinForms control. RunTimeInit has
 * to run first: it binds the control to its cls12xPulsed test and subscribes to the test's result
 * and elapsed-time events. Load then restores the stored parameters and lists them by reflection,
 * reading each ParamNames entry as a property or, failing that, a public field of the test. Grid
 * edits go back through the same reflection, and the buttons call RunStress(1) and RunStress(-1).
 * When the handle is destroyed, the parameters are stored and the handlers removed.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Quasi97;

namespace x12TestsApp
{
    /// <summary>
    /// Screen of the 12x Pulsed test: its parameters in a name/value grid (stored when the screen
    /// closes), Stress ON/OFF buttons as the 12x Constant screen has, the elapsed time and the
    /// current head's results.
    /// </summary>
    public class ucPulsedBias : UserControl, iQSTUserControl
    {
        /// <summary>
        /// Null until RunTimeInit sets it, and null again after OnHandleDestroyed; Load, the labels
        /// and the buttons dereference it.
        /// </summary>
        public cls12xPulsed OwnerTest;
        private const string ErrModID = "ucPulsedBias: ";

        /// <summary>
        /// Row i of grdParams shows ParamNames[i], and CellEndEdit maps an edited row back by that
        /// index, so the rows must stay in this order. Each name must be a property or public field
        /// of cls12xPulsed, or GetField gives null and the lookup throws.
        /// </summary>
        private static readonly string[] ParamNames = {
            "stressRA", "stressRB", "stressRC", "stressAux", "stressELG", "stressELGD", "stressWR",
            "BiasModeRA", "BiasModeRB", "BiasModeRC", "BiasModeAux", "BiasModeELG", "BiasModeELGD",
            "biasRangeRA", "biasRangeRB", "biasRangeRC", "biasRangeAux", "biasRangeELG", "biasRangeELGD", "ElgDevice",
            "BiasRA", "BiasRB", "BiasRC", "BiasAux", "BiasELG", "BiasELGD", "BiasWR",
            "OnTime", "OffTime", "Cycles", "MagneticField", "ClampingV", "ReadBiasMin", "ReadBiasMax", "BiasPercent" };

        private DataGridView grdParams = new DataGridView();
        private DataGridView grdStats = new DataGridView();
        private Button cmdRunStress = new Button();
        private Button cmdStressOff = new Button();
        private Label lblElapsedTime = new Label();

        public ucPulsedBias()
        {
            Name = "ucPulsedBias";
            Size = new Size(760, 420);
            grdParams.SetBounds(4, 4, 330, 380);
            grdParams.AllowUserToAddRows = false;
            grdParams.RowHeadersVisible = false;
            grdParams.Columns.Add("Param", "Parameter");
            grdParams.Columns.Add("Value", "Value");
            // With the name column read-only, CellEndEdit only follows edits of the value column,
            // and it reads Cells[1] on that basis.
            grdParams.Columns[0].ReadOnly = true;
            grdParams.CellEndEdit += grdParams_CellEndEdit;
            grdStats.SetBounds(340, 4, 410, 380);
            grdStats.ReadOnly = true;
            cmdRunStress.SetBounds(4, 390, 81, 26);
            cmdRunStress.Text = "Stress ON!";
            cmdRunStress.Click += cmdRunStress_Click;
            cmdStressOff.SetBounds(90, 390, 81, 26);
            cmdStressOff.Text = "Stress OFF";
            cmdStressOff.Enabled = false;
            cmdStressOff.Click += cmdStressOff_Click;
            lblElapsedTime.SetBounds(180, 395, 150, 20);
            Controls.AddRange(new Control[] { grdParams, grdStats, cmdRunStress, cmdStressOff, lblElapsedTime });
            Load += ucPulsedBias_Load;
        }

        private void ucPulsedBias_Load(object sender, EventArgs e)
        {
            try
            {
                // The stored values are restored before FillParams so that the grid shows them
                // rather than the test's current ones; a failure in either step goes to
                // ExceptionHandler and leaves the grid as far as it got.
                OwnerTest.RestoreParameters();
                FillParams();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("Load", ex, ErrModID);
            }
        }

        /// <summary>
        /// One row per parameter, showing the value the test holds now.
        /// </summary>
        private void FillParams()
        {
            // Cleared first so that the rows are not doubled if this runs again.
            grdParams.Rows.Clear();
            foreach (string p in ParamNames)
                grdParams.Rows.Add(p, OwnerTest.GetType().GetProperty(p) != null
                    ? OwnerTest.GetType().GetProperty(p).GetValue(OwnerTest, null)
                    : OwnerTest.GetType().GetField(p).GetValue(OwnerTest));
        }

        /// <summary>
        /// The typed text is converted to the parameter's type (enums by name or number) and set on
        /// the test, whose own validation applies; the row then shows the value the test kept.
        /// </summary>
        private void grdParams_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Editing row 27, for example, gives p = "OnTime", because the ParamNames index and
            // the row index are the same.
            string p = ParamNames[e.RowIndex];
            string txt = Convert.ToString(grdParams.Rows[e.RowIndex].Cells[1].Value);
            try
            {
                var prop = OwnerTest.GetType().GetProperty(p);
                var field = OwnerTest.GetType().GetField(p);
                Type t = prop != null ? prop.PropertyType : field.FieldType;
                // The converter is chosen by the member's declared type, so text that does not
                // parse as that type throws here and is reported; nothing is set in that case.
                object v = TypeDescriptor.GetConverter(t).ConvertFromString(txt);
                if (prop != null) prop.SetValue(OwnerTest, v, null); else field.SetValue(OwnerTest, v);
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("Param " + p, ex, ErrModID);
            }
            // Runs whether or not the set failed, so bad text is replaced by the value the test
            // still holds, and an accepted value is replaced by whatever the test kept after its
            // own checks.
            var pr = OwnerTest.GetType().GetProperty(p);
            grdParams.Rows[e.RowIndex].Cells[1].Value = pr != null ? pr.GetValue(OwnerTest, null) : OwnerTest.GetType().GetField(p).GetValue(OwnerTest);
        }

        private void cmdRunStress_Click(object sender, EventArgs e)
        {
            cmdRunStress.Enabled = false;
            cmdStressOff.Enabled = true;
            // The start of this run is stamped on the test before RunStress is called; the buttons
            // are swapped first so Stress ON cannot be clicked again.
            OwnerTest.StartDate = DateTime.Now;
            // Cleared so that an abort flag left set by an earlier run is not still raised when
            // this one starts.
            modMain.qst.QuasiParameters.AbortTest = false;
            OwnerTest.RunStress(1);
        }

        private void cmdStressOff_Click(object sender, EventArgs e)
        {
            // The stop call comes first; Stress ON is only enabled again after RunStress(-1)
            // returns.
            OwnerTest.RunStress(-1);
            cmdStressOff.Enabled = false;
            cmdRunStress.Enabled = true;
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            // The null check makes this safe to reach before RunTimeInit or a second time;
            // clearing OwnerTest after unhooking keeps the test from calling back into a destroyed
            // control.
            if (OwnerTest != null)
            {
                OwnerTest.StoreParameters();
                OwnerTest.NewInfoAvailable -= OwnerTest_NewInfoAvailable;
                OwnerTest.UpdateElapsedTime -= OwnerTest_UpdateElapsedTime;
                OwnerTest = null;
            }
            base.OnHandleDestroyed(e);
        }

        private void OwnerTest_NewInfoAvailable()
        {
            // Test events may come on another thread, so the call is marshalled to the UI thread
            // and re-enters this method there.
            if (InvokeRequired) { Invoke(new MethodInvoker(OwnerTest_NewInfoAvailable)); return; }
            // Rebinds the stats grid to the first entry of colResults each time new information is
            // announced.
            grdStats.DataSource = OwnerTest.colResults[0].Results;
        }

        private void OwnerTest_UpdateElapsedTime(string p1)
        {
            lblElapsedTime.Text = p1;
        }

        public MethodInvoker Activate { get; set; }
        /// <summary>
        /// No chart image is offered, and PickResult ignores the chosen result index.
        /// </summary>
        public Image GetChart(int SizeXmm, int SizeYmm) { return null; }
        public string LongLabel { get { return OwnerTest.TestIDandSetup; } }
        public string ShortLabel { get { return OwnerTest.TestIDandSetup; } }
        public UserControl MenuPTR { get { return this; } }
        public string OwnerTestKey { get; set; }
        public void PickResult(short rsidx) { }

        /// <summary>
        /// The cast throws InvalidCastException for any test that is not a cls12xPulsed; the ref
        /// argument is never reassigned.
        /// </summary>
        public void RunTimeInit(ref clsQSTTestNET lOwnerTest)
        {
            OwnerTestKey = lOwnerTest.Key;
            OwnerTest = (cls12xPulsed)lOwnerTest;
            OwnerTest.NewInfoAvailable += OwnerTest_NewInfoAvailable;
            OwnerTest.UpdateElapsedTime += OwnerTest_UpdateElapsedTime;
        }
    }
}
