using System;
using System.Drawing;
using System.Windows.Forms;

namespace Brabeto.SECS
{
	/// <summary>
	/// Dialog for the trace logging settings: saving trace data to day files, compressing them,
	/// the number of day files, their folder and the compression command. Made for a SecsPort it
	/// shows itself and applies the settings with SetTraceSaving; made for an EquipStartupData it
	/// is shown by the caller and writes the settings into it, for StartupSave to store.
	/// </summary>
	public class TracewinLoggingConfig : System.Windows.Forms.Form
	{
		private SecsPort sp;
		private EquipStartupData esd;
		private CheckBox cbSave = new CheckBox();
		private CheckBox cbCompress = new CheckBox();
		private TextBox tbMax = new TextBox();
		private TextBox tbDir = new TextBox();
		private TextBox tbZipCmd = new TextBox();

		public TracewinLoggingConfig(SecsPort sp)
		{
			this.sp = sp;
			InitializeComponent(sp.Name, sp.TraceDataIsSaved, sp.TraceDataIsCompressed,
				sp.TraceSaveMaxDayFiles, sp.TraceSaveDir, sp.TraceSaveZipCmd);
			Show();
		}

		public TracewinLoggingConfig(EquipStartupData esd)
		{
			this.esd = esd;
			InitializeComponent(esd.name, esd.isSaved(), esd.isCompressed(),
				esd.traceMax, esd.traceDir, esd.traceZipCmd);
		}

		private void InitializeComponent(string name, bool save, bool compress, int max, string dir, string zipCmd)
		{
			Button bOk = new Button();
			Button bCancel = new Button();
			cbSave.Text = "Save trace data to day files";
			cbSave.Checked = save;
			cbCompress.Text = "Compress closed day files";
			cbCompress.Checked = compress;
			tbMax.Text = max.ToString();
			tbDir.Text = dir;
			tbZipCmd.Text = zipCmd;
			bOk.Text = "OK";
			bOk.Click += new EventHandler(this.bOk_Click);
			bCancel.Text = "Cancel";
			bCancel.Click += new EventHandler(this.bCancel_Click);
			string[] labels = {"Day files", "Folder", "Compress command"};
			Control[] rows = {cbSave, cbCompress, tbMax, tbDir, tbZipCmd};
			for (int i = 0; i < rows.Length; i++)
			{
				rows[i].SetBounds(130, 10 + 28 * i, 300, 23);
				if (i >= 2)
				{
					Label l = new Label();
					l.Text = labels[i - 2];
					l.SetBounds(10, 13 + 28 * i, 115, 23);
					this.Controls.Add(l);
				}
				this.Controls.Add(rows[i]);
			}
			bOk.SetBounds(250, 155, 85, 27);
			bCancel.SetBounds(345, 155, 85, 27);
			this.Controls.Add(bOk);
			this.Controls.Add(bCancel);
			this.AcceptButton = bOk;
			this.CancelButton = bCancel;
			this.ClientSize = new System.Drawing.Size(445, 192);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.Text = "Trace Logging - " + name;
		}

		private void bOk_Click(object sender, System.EventArgs e)
		{
			int max;
			if (!int.TryParse(tbMax.Text, out max))
			{
				MessageBox.Show("The number of day files must be a whole number.", this.Text);
				return;
			}
			if (sp != null)
			{
				// The server validates the settings; its remark is shown, and a refusal (rc < 0)
				// keeps the dialog open.
				RcResult rcx = sp.SetTraceSaving(cbSave.Checked, cbCompress.Checked, max, tbDir.Text, tbZipCmd.Text);
				if (rcx.rc != 0)
					MessageBox.Show(rcx.result, this.Text);
				if (rcx.rc < 0)
					return;
			}
			else
			{
				esd.setTRACE(esd.traceBits, cbSave.Checked, cbCompress.Checked);
				esd.traceMax = max;
				esd.traceDir = tbDir.Text;
				esd.traceZipCmd = tbZipCmd.Text;
			}
			Close();
		}

		private void bCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
