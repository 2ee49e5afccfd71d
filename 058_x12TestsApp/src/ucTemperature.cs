/*
 * Lets an operator set up and run a temperature stress step for a clsTemperature test. RunTimeInit
 * binds the control to its test, and Load then copies the test's temperature, soak time, timeout
 * and heater-off flag into the inputs. Each box writes its parsed value back to the test when it
 * loses focus. Stress ON clears the shared abort flag, asks the test to reach its setpoint, then
 * starts a timer that shows the seconds elapsed since that call returned. Stress OFF raises the
 * abort flag and stops the timer.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Gigasoft.ProEssentials.Enums;
using Quasi97;

namespace x12TestsApp
{
    #region " Temperature Form "

    public class ucTemperature : System.Windows.Forms.UserControl, Quasi97.iQSTUserControl
    {
        /// <summary>
        /// Assigned in RunTimeInit and set back to null once its parameters have been stored on
        /// disposal or handle destruction.
        /// </summary>
        public clsTemperature OwnerTest;      //Used to communicate with the Owner Test regardless its class is know to us.

        public ucTemperature()
        {
            InitializeComponent();
        }

        #region " Form Management "

        /// <summary>
        /// Holds DateTime.FromOADate(0) while no soak is being timed; tmrStatus_Tick shows elapsed
        /// time only when the value differs from that sentinel.
        /// </summary>
        System.DateTime SoakStartTime;

        #region "ErrorHandler"
        //Module Identifier for Error Handler.
        private const string ErrModId = "ucTemperature: ";
        #endregion

        private void chkHeaterOff_checkedchanged(System.Object eventSender, System.EventArgs eventArgs)
        {
            this.OwnerTest.HeaterOffAtTheEnd = this.chkHeaterOff.Checked;
        }

        private void cmdCheck_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            // The "F1" format keeps one decimal, so a reading of 25.04 shows as "25.0".
            this.lblTemperature.Text = OwnerTest.GetTemperature().ToString("F1");
        }

        private void cmdHeaterOff_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            // Acts on the shared modMain.ExTemperature directly and leaves the abort flag, the
            // timer and OwnerTest unchanged.
            modMain.ExTemperature.HeaterOff();
        }

        private void cmdRunStress_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            modMain.qst.QuasiParameters.AbortTest  =false;
            // Resets the soak start to the sentinel and blanks the label, so no previous run's
            // elapsed time stays visible while the setpoint is being requested.
            SoakStartTime = System.DateTime.FromOADate(0d);
            lblSoakTime.Text = "-";
            OwnerTest.StartDate = System.DateTime.Now;
            OwnerTest.SetTemperature(OwnerTest.Temperature, OwnerTest.Timeout);
            // The timer starts only after SetTemperature returns, so soak time is counted from
            // that moment and not from the button press.
            tmrStatus.Enabled = true;
            SoakStartTime = System.DateTime.Now;
        }

        private void cmdShowTemp_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            if ((modMain.TempHOption != null))
            {
                modMain.TempHOption.ShowUserMenu();
            }
        }

        private void cmdStressOff_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            // Raising the shared abort flag is the only step here that reaches the test; the rest
            // blanks the readouts and stops the soak display.
            modMain.qst.QuasiParameters.AbortTest = true;
            lblTemperature.Text = "-";
            lblSoakTime.Text = "-";
            lblTimeOut.Text = "-";
            tmrStatus.Enabled = false;
        }

        /// <summary>
        /// Assigned in Load to a delegate for myActivate.
        /// </summary>
        public System.Windows.Forms.MethodInvoker Activate { get; set; }

        private void myActivate()
        {

        }

        private void ucTemperature_Disposed(object sender, EventArgs e)
        {
            // Both this handler and OnHandleDestroyed null OwnerTest after storing, so whichever
            // runs second skips the block and parameters are stored at most once.
            if (OwnerTest != null)
            {
                tmrStatus.Enabled = false;
                OwnerTest.StoreParameters();
                OwnerTest = null;
            }
        }

        protected override void OnHandleDestroyed(EventArgs e)
        {
            if (OwnerTest != null)
            {
                tmrStatus.Enabled = false;
                OwnerTest.StoreParameters();
                OwnerTest = null;
            }
            base.OnHandleDestroyed(e);
        }

        /// <summary>
        /// Requires RunTimeInit to have set OwnerTest first; otherwise the first access throws, and
        /// the handler passes the exception to modMain.ExceptionHandler.
        /// </summary>
        private void frmTemperature_Load(System.Object eventSender, System.EventArgs eventArgs)
        {
            try	
            {
                txtTemperature.Text = OwnerTest.Temperature.ToString();
                txtSoakTime.Text = OwnerTest.SoakTime.ToString();
                txtTimeout.Text = OwnerTest.Timeout.ToString();

                chkHeaterOff.Checked = OwnerTest.HeaterOffAtTheEnd;

                // Load runs after InitializeComponent, so this 200 ms value replaces the 1 ms
                // interval set there.
                tmrStatus.Interval = 200;

                Activate =  new MethodInvoker(myActivate); 

            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("Load", ex, ErrModId);
            }
        }

        private void tmrStatus_Tick(System.Object eventSender, System.EventArgs eventArgs)
        {
            if (SoakStartTime != System.DateTime.FromOADate(0d))
            {
                System.DateTime TheTime = System.DateTime.Now;
                // Shows raw TotalSeconds with no rounding, so 12.3456 seconds displays in full.
                lblSoakTime.Text = TheTime.Subtract(SoakStartTime).TotalSeconds.ToString();
            }
        }

        private void txtSoakTime_Leave(System.Object eventSender, System.EventArgs eventArgs)
        {
            // Empty or non-numeric text is ignored and the stored value is kept. Writing the stored
            // value back shows the box in its parsed form, e.g. "30.0" becomes "30".
            float soakTime;
            if (float.TryParse(this.txtSoakTime.Text, out soakTime))
                this.OwnerTest.SoakTime = soakTime;
            this.txtSoakTime.Text = OwnerTest.SoakTime.ToString();
        }

        private void txtTemperature_Leave(System.Object eventSender, System.EventArgs eventArgs)
        {
            // Same handling as soak time: text such as "abc" keeps the stored temperature and the
            // box is restored to it.
            float temperature;
            if (float.TryParse(this.txtTemperature.Text, out temperature))
                OwnerTest.Temperature = temperature;
            txtTemperature.Text = OwnerTest.Temperature.ToString();
        }

        private void txtTimeout_Leave(System.Object eventSender, System.EventArgs eventArgs)
        {
            // Timeout must be a whole number. Text like "3600.5" is ignored and the stored value is kept.
            int timeout;
            if (int.TryParse(txtTimeout.Text, out timeout))
                OwnerTest.Timeout = timeout;
            txtTimeout.Text = OwnerTest.Timeout.ToString();
        }
        #endregion

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.

        public System.Windows.Forms.CheckBox chkHeaterOff;
        public System.Windows.Forms.Button cmdCheck;
        public System.Windows.Forms.Button cmdHeaterOff;
        public System.Windows.Forms.Button cmdShowTemp;
        public System.Windows.Forms.TextBox txtSoakTime;
        public System.Windows.Forms.TextBox txtTimeout;
        public System.Windows.Forms.Button cmdStressOff;
        public System.Windows.Forms.Button cmdRunStress;
        public System.Windows.Forms.TextBox txtTemperature;
        public System.Windows.Forms.Label lblCapActual;
        public System.Windows.Forms.Label lblCapSet;
        public System.Windows.Forms.Label lblTemperature;
        public System.Windows.Forms.ToolTip ToolTip1;
        public System.Windows.Forms.Label lblTimeOut;
        public System.Windows.Forms.Label lblSoakTime;
        public System.Windows.Forms.Label Label3;
        public System.Windows.Forms.Label Label2;
        public System.Windows.Forms.Timer tmrStatus;
        public System.Windows.Forms.Label Label1;
        private System.ComponentModel.IContainer components;
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if ((disposing))
            {
                if ((components != null))
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.chkHeaterOff = new System.Windows.Forms.CheckBox();
            this.cmdCheck = new System.Windows.Forms.Button();
            this.cmdHeaterOff = new System.Windows.Forms.Button();
            this.cmdShowTemp = new System.Windows.Forms.Button();
            this.txtSoakTime = new System.Windows.Forms.TextBox();
            this.txtTimeout = new System.Windows.Forms.TextBox();
            this.cmdStressOff = new System.Windows.Forms.Button();
            this.cmdRunStress = new System.Windows.Forms.Button();
            this.txtTemperature = new System.Windows.Forms.TextBox();
            this.lblCapActual = new System.Windows.Forms.Label();
            this.lblCapSet = new System.Windows.Forms.Label();
            this.lblTemperature = new System.Windows.Forms.Label();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.lblTimeOut = new System.Windows.Forms.Label();
            this.lblSoakTime = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.tmrStatus = new System.Windows.Forms.Timer(this.components);
            this.Label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            //
            //chkHeaterOff
            //
            this.chkHeaterOff.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkHeaterOff.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkHeaterOff.Location = new System.Drawing.Point(12, 87);
            this.chkHeaterOff.Name = "chkHeaterOff";
            this.chkHeaterOff.Size = new System.Drawing.Size(201, 15);
            this.chkHeaterOff.TabIndex = 33;
            this.chkHeaterOff.Text = "Turn the Heater Off at the end";
            this.chkHeaterOff.CheckedChanged += new System.EventHandler(this.chkHeaterOff_checkedchanged);
            //
            //cmdCheck
            //
            this.cmdCheck.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdCheck.Location = new System.Drawing.Point(8, 153);
            this.cmdCheck.Name = "cmdCheck";
            this.cmdCheck.Size = new System.Drawing.Size(151, 39);
            this.cmdCheck.TabIndex = 30;
            this.cmdCheck.Text = "Check Temperature";
            this.cmdCheck.Click += new System.EventHandler(this.cmdCheck_Click);
            //
            //cmdHeaterOff
            //
            this.cmdHeaterOff.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdHeaterOff.Location = new System.Drawing.Point(212, 113);
            this.cmdHeaterOff.Name = "cmdHeaterOff";
            this.cmdHeaterOff.Size = new System.Drawing.Size(103, 33);
            this.cmdHeaterOff.TabIndex = 29;
            this.cmdHeaterOff.Text = "Heater OFF";
            this.cmdHeaterOff.Click += new System.EventHandler(this.cmdHeaterOff_Click);
            //
            //cmdShowTemp
            //
            this.cmdShowTemp.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdShowTemp.Location = new System.Drawing.Point(170, 153);
            this.cmdShowTemp.Name = "cmdShowTemp";
            this.cmdShowTemp.Size = new System.Drawing.Size(145, 39);
            this.cmdShowTemp.TabIndex = 28;
            this.cmdShowTemp.Text = "Temperature Controller";
            this.cmdShowTemp.Click += new System.EventHandler(this.cmdShowTemp_Click);
            //
            //txtSoakTime
            //
            this.txtSoakTime.AcceptsReturn = true;
            this.txtSoakTime.BackColor = System.Drawing.SystemColors.Window;
            this.txtSoakTime.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtSoakTime.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtSoakTime.Location = new System.Drawing.Point(170, 43);
            this.txtSoakTime.MaxLength = 0;
            this.txtSoakTime.Name = "txtSoakTime";
            this.txtSoakTime.Size = new System.Drawing.Size(69, 20);
            this.txtSoakTime.TabIndex = 23;
            this.txtSoakTime.Text = "0";
            this.txtSoakTime.Leave += new System.EventHandler(this.txtSoakTime_Leave);
            //
            //txtTimeout
            //
            this.txtTimeout.AcceptsReturn = true;
            this.txtTimeout.BackColor = System.Drawing.SystemColors.Window;
            this.txtTimeout.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtTimeout.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtTimeout.Location = new System.Drawing.Point(170, 65);
            this.txtTimeout.MaxLength = 0;
            this.txtTimeout.Name = "txtTimeout";
            this.txtTimeout.Size = new System.Drawing.Size(69, 20);
            this.txtTimeout.TabIndex = 21;
            this.txtTimeout.Text = "3600";
            this.txtTimeout.Leave += new System.EventHandler(this.txtTimeout_Leave);
            //
            //cmdStressOff
            //
            this.cmdStressOff.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdStressOff.Location = new System.Drawing.Point(110, 113);
            this.cmdStressOff.Name = "cmdStressOff";
            this.cmdStressOff.Size = new System.Drawing.Size(103, 33);
            this.cmdStressOff.TabIndex = 19;
            this.cmdStressOff.Text = "Stress OFF";
            this.cmdStressOff.Click += new System.EventHandler(this.cmdStressOff_Click);
            //
            //cmdRunStress
            //
            this.cmdRunStress.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdRunStress.Location = new System.Drawing.Point(8, 113);
            this.cmdRunStress.Name = "cmdRunStress";
            this.cmdRunStress.Size = new System.Drawing.Size(103, 33);
            this.cmdRunStress.TabIndex = 20;
            this.cmdRunStress.Text = "Stress ON";
            this.cmdRunStress.Click += new System.EventHandler(this.cmdRunStress_Click);
            //
            //txtTemperature
            //
            this.txtTemperature.AcceptsReturn = true;
            this.txtTemperature.BackColor = System.Drawing.SystemColors.Window;
            this.txtTemperature.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtTemperature.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtTemperature.Location = new System.Drawing.Point(170, 21);
            this.txtTemperature.MaxLength = 0;
            this.txtTemperature.Name = "txtTemperature";
            this.txtTemperature.Size = new System.Drawing.Size(69, 20);
            this.txtTemperature.TabIndex = 18;
            this.txtTemperature.Text = "25";
            this.txtTemperature.Leave += new System.EventHandler(this.txtTemperature_Leave);
            //
            //lblCapActual
            //
            this.lblCapActual.AutoSize = true;
            this.lblCapActual.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblCapActual.Location = new System.Drawing.Point(248, 3);
            this.lblCapActual.Name = "lblCapActual";
            this.lblCapActual.Size = new System.Drawing.Size(71, 13);
            this.lblCapActual.TabIndex = 32;
            this.lblCapActual.Text = "Current Value";
            //
            //lblCapSet
            //
            this.lblCapSet.AutoSize = true;
            this.lblCapSet.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblCapSet.Location = new System.Drawing.Point(186, 5);
            this.lblCapSet.Name = "lblCapSet";
            this.lblCapSet.Size = new System.Drawing.Size(40, 13);
            this.lblCapSet.TabIndex = 31;
            this.lblCapSet.Text = "Setting";
            //
            //lblTemperature
            //
            this.lblTemperature.BackColor = System.Drawing.SystemColors.Window;
            this.lblTemperature.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblTemperature.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblTemperature.Location = new System.Drawing.Point(250, 21);
            this.lblTemperature.Name = "lblTemperature";
            this.lblTemperature.Size = new System.Drawing.Size(63, 21);
            this.lblTemperature.TabIndex = 26;
            this.lblTemperature.Text = "-";
            this.lblTemperature.TextAlign = System.Drawing.ContentAlignment.TopRight;
            //
            //lblTimeOut
            //
            this.lblTimeOut.BackColor = System.Drawing.SystemColors.Window;
            this.lblTimeOut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblTimeOut.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblTimeOut.Location = new System.Drawing.Point(250, 65);
            this.lblTimeOut.Name = "lblTimeOut";
            this.lblTimeOut.Size = new System.Drawing.Size(63, 21);
            this.lblTimeOut.TabIndex = 27;
            this.lblTimeOut.Text = "-";
            this.lblTimeOut.TextAlign = System.Drawing.ContentAlignment.TopRight;
            //
            //lblSoakTime
            //
            this.lblSoakTime.BackColor = System.Drawing.SystemColors.Window;
            this.lblSoakTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSoakTime.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblSoakTime.Location = new System.Drawing.Point(250, 43);
            this.lblSoakTime.Name = "lblSoakTime";
            this.lblSoakTime.Size = new System.Drawing.Size(63, 21);
            this.lblSoakTime.TabIndex = 25;
            this.lblSoakTime.Text = "-";
            this.lblSoakTime.TextAlign = System.Drawing.ContentAlignment.TopRight;
            //
            //Label3
            //
            this.Label3.AutoSize = true;
            this.Label3.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label3.Location = new System.Drawing.Point(12, 43);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(72, 13);
            this.Label3.TabIndex = 24;
            this.Label3.Text = "Soak Time (s)";
            //
            //Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label2.Location = new System.Drawing.Point(12, 65);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(59, 13);
            this.Label2.TabIndex = 22;
            this.Label2.Text = "Timeout (s)";
            //
            //tmrStatus
            //
            this.tmrStatus.Interval = 1;
            this.tmrStatus.Tick += new System.EventHandler(this.tmrStatus_Tick);
            //
            //Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Location = new System.Drawing.Point(12, 21);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(83, 13);
            this.Label1.TabIndex = 17;
            this.Label1.Text = "Temperature (C)";
            //
            //frmTemperature
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.chkHeaterOff);
            this.Controls.Add(this.cmdCheck);
            this.Controls.Add(this.cmdHeaterOff);
            this.Controls.Add(this.cmdShowTemp);
            this.Controls.Add(this.txtSoakTime);
            this.Controls.Add(this.txtTimeout);
            this.Controls.Add(this.cmdStressOff);
            this.Controls.Add(this.cmdRunStress);
            this.Controls.Add(this.txtTemperature);
            this.Controls.Add(this.lblCapActual);
            this.Controls.Add(this.lblCapSet);
            this.Controls.Add(this.lblTemperature);
            this.Controls.Add(this.lblTimeOut);
            this.Controls.Add(this.lblSoakTime);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Label1);
            this.Name = "ucTemperature";
            this.Size = new System.Drawing.Size(329, 204);
            this.Load += new System.EventHandler(this.frmTemperature_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Always returns null; no chart is drawn for this test.
        /// </summary>
        public Image GetChart(int SizeXmm, int SizeYmm)
        {
            return null;
        }

        public string LongLabel
        {
            // LongLabel and ShortLabel both return the same TestIDandSetup text.
            get { return OwnerTest.TestIDandSetup; }
        }

        public string ShortLabel
        {
            get { return OwnerTest.TestIDandSetup; }
        }

        public UserControl MenuPTR
        {
            get { return this; }
        }

        /// <summary>
        /// Set in RunTimeInit from the test's Key.
        /// </summary>
        public string OwnerTestKey { get; set; }

        public void PickResult(short rsidx)
        {

        }

        public void RunTimeInit(ref clsQSTTestNET lOwnerTest)
        {
            // The key is recorded before the cast, so it is set even when the test is not a
            // clsTemperature and the cast throws InvalidCastException.
            OwnerTestKey = lOwnerTest.Key;
            OwnerTest = (clsTemperature)lOwnerTest;
        }

    }

    #endregion
}
