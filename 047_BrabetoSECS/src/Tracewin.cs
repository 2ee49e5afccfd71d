/*
 * Live SECS communication trace window for one SecsPort. On load it picks default trace bits if
 * tracing is off, sets each Tracing menu check mark from its bit in sp.TRACE, and subscribes to
 * the port's SecsTrace event. Each trace event is tagged by direction, split into lines and put on
 * a locked queue. BeginInvoke then runs GuiUpdate on the form's thread, which moves the queued
 * lines into the list box and caps it at maxlines. Menu items toggle trace bits, save the list to
 * a file, send test messages or show connection status. Dispose unsubscribes from the event and
 * zeroes TRACE when the port is not saving trace data.
 */
using System;
using System.Drawing;
using System.Text;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;

namespace Brabeto.SECS
{
	/// <summary>
	/// Summary description for Tracewin.
	/// </summary>
	public class Tracewin : System.Windows.Forms.Form
	{
		/// <summary>
		/// Upper bound on list box lines; GuiUpdate removes the oldest lines first, so 1250 lines
		/// become 1200 after 50 removals from the top.
		/// </summary>
		static int maxlines = 1200;
		private System.ComponentModel.Container components;
		/// <summary>
		/// Holds trace lines waiting to be shown; every access, in sp_SecsTrace, GuiUpdate and
		/// GuiReplyShow, locks q.SyncRoot.
		/// </summary>
		private Queue q;
		private MainMenu menu;
		private ListBox lb;
		private MenuItem menuItem1;
		private MenuItem menuItem5;
		private MenuItem menuItem7;
		private MenuItem menuItem9;
		private MenuItem menuItem14;
		private MenuItem menuItem17;
		private MenuItem menuItem18;
		private MenuItem menuItem19;
		private MenuItem menuItem20;
		private MenuItem menuItem26;
		private MenuItem menuItem27;
		private MenuItem menuItem28;
		private MenuItem menuItem29;
		private MenuItem miSave;
		private MenuItem miSaveAppend;
		private MenuItem miSaveAs;
		private MenuItem miClear;
		private MenuItem miDismiss;
		private MenuItem miConnectionDisplay;
		private MenuItem miSendS1F1R;
		private MenuItem miSendS2F25R;
		private MenuItem miSendS2F17R;
		private MenuItem miTrace1;
		private MenuItem miTrace2;
		private MenuItem miTrace100;
		private MenuItem miTrace200;
		private MenuItem miTrace400;
		private MenuItem miTrace800;
		private MenuItem miTrace4;
		private MenuItem miTrace1000;
		private MenuItem miTrace2000;
		private MenuItem miTrace4000;
		private MenuItem miTrace8000;
		private MenuItem miTrace8;
		/// <summary>
		/// Port whose TRACE bits the Tracing menu edits and whose SecsTrace event feeds this
		/// window.
		/// </summary>
		private SecsPort sp;
		private MenuItem menuItemLoggingSeparator;
		private MenuItem menuItemLogging;
		/// <summary>
		/// Counts how many leading empty trace texts are still dropped; the first non-empty text
		/// sets it to 0, so later blank lines are shown.
		/// </summary>
		private int hideblanks = 3;

		public delegate void GuiUpdateDelegate();
		/// <summary>
		/// Last path written successfully; while it is "", Save and Append fall through to the Save
		/// As dialog.
		/// </summary>
		private string savePathname = "";

		/// <summary>
		/// Only builds controls and the queue; the SecsTrace subscription waits for the Load event,
		/// so no trace text is queued before the window handle exists.
		/// </summary>
		public Tracewin(SecsPort sp)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			this.sp=sp;
			q = new Queue();
			this.Text = "SECS Communication Trace";
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(!sp.TraceDataIsSaved)
				{
					// Setting sp.TRACE to 0 will close the trace file if it is
					// open so the trace data gets to a save file.
					sp.TRACE = 0; // close the save file, save window already closed.
				}
				// Unsubscribe from event handlers.  Some are static with some
				// other dynamic object (us) being subscribed and if we dont
				// do this we will still be referenced.
				sp.SecsTrace -= new SecsTraceEventHandler(this.sp_SecsTrace);
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.menu = new System.Windows.Forms.MainMenu();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.miSave = new System.Windows.Forms.MenuItem();
			this.miSaveAppend = new System.Windows.Forms.MenuItem();
			this.miSaveAs = new System.Windows.Forms.MenuItem();
			this.menuItem5 = new System.Windows.Forms.MenuItem();
			this.miClear = new System.Windows.Forms.MenuItem();
			this.menuItem7 = new System.Windows.Forms.MenuItem();
			this.miDismiss = new System.Windows.Forms.MenuItem();
			this.menuItem9 = new System.Windows.Forms.MenuItem();
			this.miConnectionDisplay = new System.Windows.Forms.MenuItem();
			this.miSendS1F1R = new System.Windows.Forms.MenuItem();
			this.miSendS2F25R = new System.Windows.Forms.MenuItem();
			this.miSendS2F17R = new System.Windows.Forms.MenuItem();
			this.menuItem14 = new System.Windows.Forms.MenuItem();
			this.miTrace1 = new System.Windows.Forms.MenuItem();
			this.miTrace2 = new System.Windows.Forms.MenuItem();
			this.menuItem17 = new System.Windows.Forms.MenuItem();
			this.menuItem18 = new System.Windows.Forms.MenuItem();
			this.menuItem19 = new System.Windows.Forms.MenuItem();
			this.menuItem20 = new System.Windows.Forms.MenuItem();
			this.miTrace100 = new System.Windows.Forms.MenuItem();
			this.miTrace200 = new System.Windows.Forms.MenuItem();
			this.miTrace400 = new System.Windows.Forms.MenuItem();
			this.miTrace800 = new System.Windows.Forms.MenuItem();
			this.miTrace4 = new System.Windows.Forms.MenuItem();
			this.menuItem26 = new System.Windows.Forms.MenuItem();
			this.menuItem27 = new System.Windows.Forms.MenuItem();
			this.menuItem28 = new System.Windows.Forms.MenuItem();
			this.menuItem29 = new System.Windows.Forms.MenuItem();
			this.miTrace1000 = new System.Windows.Forms.MenuItem();
			this.miTrace2000 = new System.Windows.Forms.MenuItem();
			this.miTrace4000 = new System.Windows.Forms.MenuItem();
			this.miTrace8000 = new System.Windows.Forms.MenuItem();
			this.miTrace8 = new System.Windows.Forms.MenuItem();
			this.menuItemLoggingSeparator = new System.Windows.Forms.MenuItem();
			this.menuItemLogging = new System.Windows.Forms.MenuItem();
			this.lb = new System.Windows.Forms.ListBox();
			this.SuspendLayout();
			// 
			// menu
			// 
			this.menu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																				 this.menuItem1,
																				 this.menuItem9,
																				 this.menuItem14});
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 0;
			this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.miSave,
																					  this.miSaveAppend,
																					  this.miSaveAs,
																					  this.menuItem5,
																					  this.miClear,
																					  this.menuItem7,
																					  this.miDismiss});
			this.menuItem1.Text = "&Window";
			// 
			// miSave
			// 
			this.miSave.Index = 0;
			this.miSave.Text = "&Save";
			this.miSave.Click += new System.EventHandler(this.miSave_Click);
			// 
			// miSaveAppend
			// 
			this.miSaveAppend.Index = 1;
			this.miSaveAppend.Text = "append&ToSave";
			this.miSaveAppend.Click += new System.EventHandler(this.miSaveAppend_Click);
			// 
			// miSaveAs
			// 
			this.miSaveAs.Index = 2;
			this.miSaveAs.Text = "save&As";
			this.miSaveAs.Click += new System.EventHandler(this.miSaveAs_Click);
			// 
			// menuItem5
			// 
			this.menuItem5.Index = 3;
			this.menuItem5.Text = "-";
			// 
			// miClear
			// 
			this.miClear.Index = 4;
			this.miClear.Text = "&Clear";
			this.miClear.Click += new System.EventHandler(this.miClear_Click);
			// 
			// menuItem7
			// 
			this.menuItem7.Index = 5;
			this.menuItem7.Text = "-";
			// 
			// miDismiss
			// 
			this.miDismiss.Index = 6;
			this.miDismiss.Text = "&Dismiss";
			this.miDismiss.Click += new System.EventHandler(this.miDismiss_Click);
			// 
			// menuItem9
			// 
			this.menuItem9.Index = 1;
			this.menuItem9.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.miConnectionDisplay,
																					  this.miSendS1F1R,
																					  this.miSendS2F25R,
																					  this.miSendS2F17R});
			this.menuItem9.Text = "&Connection";
			// 
			// miConnectionDisplay
			// 
			this.miConnectionDisplay.Index = 0;
			this.miConnectionDisplay.Text = "&Display status";
			this.miConnectionDisplay.Click += new System.EventHandler(this.miConnectionDisplay_Click);
			// 
			// miSendS1F1R
			// 
			this.miSendS1F1R.Index = 1;
			this.miSendS1F1R.Text = "&Send S1F1R";
			this.miSendS1F1R.Click += new System.EventHandler(this.miSendS1F1R_Click);
			// 
			// miSendS2F25R
			// 
			this.miSendS2F25R.Index = 2;
			this.miSendS2F25R.Text = "send &Binary echo S2F25R";
			this.miSendS2F25R.Click += new System.EventHandler(this.miSendS2F25R_Click);
			// 
			// miSendS2F17R
			// 
			this.miSendS2F17R.Index = 3;
			this.miSendS2F17R.Text = "send &Time request S2F17R";
			this.miSendS2F17R.Click += new System.EventHandler(this.miSendS2F17R_Click);
			// 
			// menuItem14
			// 
			this.menuItem14.Index = 2;
			this.menuItem14.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.miTrace1,
																					   this.miTrace2,
																					   this.menuItem17,
																					   this.menuItem18,
																					   this.menuItem19,
																					   this.menuItem20,
																					   this.miTrace100,
																					   this.miTrace200,
																					   this.miTrace400,
																					   this.miTrace800,
																					   this.miTrace4,
																					   this.menuItem26,
																					   this.menuItem27,
																					   this.menuItem28,
																					   this.menuItem29,
																					   this.miTrace1000,
																					   this.miTrace2000,
																					   this.miTrace4000,
																					   this.miTrace8000,
																					   this.miTrace8,
																					   this.menuItemLoggingSeparator,
																					   this.menuItemLogging});
			this.menuItem14.Text = "&Tracing";
			// 
			// miTrace1
			// 
			this.miTrace1.Index = 0;
			this.miTrace1.Text = "Reads and Writes";
			this.miTrace1.Click += new System.EventHandler(this.miTrace1_Click);
			// 
			// miTrace2
			// 
			this.miTrace2.Index = 1;
			this.miTrace2.Text = "State Changes";
			this.miTrace2.Click += new System.EventHandler(this.miTrace2_Click);
			// 
			// menuItem17
			// 
			this.menuItem17.Index = 2;
			this.menuItem17.Text = "-";
			// 
			// menuItem18
			// 
			this.menuItem18.Index = 3;
			this.menuItem18.Text = "-";
			// 
			// menuItem19
			// 
			this.menuItem19.Index = 4;
			this.menuItem19.Text = "Receive Tracing";
			// 
			// menuItem20
			// 
			this.menuItem20.Index = 5;
			this.menuItem20.Text = "-";
			// 
			// miTrace100
			// 
			this.miTrace100.Index = 6;
			this.miTrace100.Text = "Header Hex Dump";
			this.miTrace100.Click += new System.EventHandler(this.miTrace100_Click);
			// 
			// miTrace200
			// 
			this.miTrace200.Index = 7;
			this.miTrace200.Text = "Header Interpretation";
			this.miTrace200.Click += new System.EventHandler(this.miTrace200_Click);
			// 
			// miTrace400
			// 
			this.miTrace400.Index = 8;
			this.miTrace400.Text = "Stream/Func Description";
			this.miTrace400.Click += new System.EventHandler(this.miTrace400_Click);
			// 
			// miTrace800
			// 
			this.miTrace800.Index = 9;
			this.miTrace800.Text = "Data Hex Dump";
			this.miTrace800.Click += new System.EventHandler(this.miTrace800_Click);
			// 
			// miTrace4
			// 
			this.miTrace4.Index = 10;
			this.miTrace4.Text = "SECS-II Messages";
			this.miTrace4.Click += new System.EventHandler(this.miTrace4_Click);
			// 
			// menuItem26
			// 
			this.menuItem26.Index = 11;
			this.menuItem26.Text = "-";
			// 
			// menuItem27
			// 
			this.menuItem27.Index = 12;
			this.menuItem27.Text = "-";
			// 
			// menuItem28
			// 
			this.menuItem28.Index = 13;
			this.menuItem28.Text = "Send Tracing";
			// 
			// menuItem29
			// 
			this.menuItem29.Index = 14;
			this.menuItem29.Text = "-";
			// 
			// miTrace1000
			// 
			this.miTrace1000.Index = 15;
			this.miTrace1000.Text = "Header Hex Dump";
			this.miTrace1000.Click += new System.EventHandler(this.miTrace1000_Click);
			// 
			// miTrace2000
			// 
			this.miTrace2000.Index = 16;
			this.miTrace2000.Text = "Header Interpretation";
			this.miTrace2000.Click += new System.EventHandler(this.miTrace2000_Click);
			// 
			// miTrace4000
			// 
			this.miTrace4000.Index = 17;
			this.miTrace4000.Text = "Stream/Func Description";
			this.miTrace4000.Click += new System.EventHandler(this.miTrace4000_Click);
			// 
			// miTrace8000
			// 
			this.miTrace8000.Index = 18;
			this.miTrace8000.Text = "Data Hex Dump";
			this.miTrace8000.Click += new System.EventHandler(this.miTrace8000_Click);
			// 
			// miTrace8
			// 
			this.miTrace8.Index = 19;
			this.miTrace8.Text = "SECS-II Messages";
			this.miTrace8.Click += new System.EventHandler(this.miTrace8_Click);
			// 
			// menuItemLoggingSeparator
			// 
			this.menuItemLoggingSeparator.Index = 20;
			this.menuItemLoggingSeparator.Text = "-";
			// 
			// menuItemLogging
			// 
			this.menuItemLogging.Index = 21;
			this.menuItemLogging.Text = "Logging...";
			this.menuItemLogging.Click += new System.EventHandler(this.menuItemLogging_Click);
			// 
			// lb
			// 
			this.lb.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lb.Font = new System.Drawing.Font("Lucida Console", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lb.HorizontalScrollbar = true;
			this.lb.ItemHeight = 15;
			this.lb.Location = new System.Drawing.Point(8, 0);
			this.lb.Name = "lb";
			this.lb.ScrollAlwaysVisible = true;
			this.lb.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
			this.lb.Size = new System.Drawing.Size(832, 514);
			this.lb.TabIndex = 0;
			this.lb.UseTabStops = false;
			// 
			// Tracewin
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
			this.ClientSize = new System.Drawing.Size(848, 519);
			this.Controls.Add(this.lb);
			this.Menu = this.menu;
			this.Name = "Tracewin";
			this.Text = "Tracewin";
			this.Load += new System.EventHandler(this.Tracewin_Load);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Shows or hides the Logging item and its separator, restores a minimized window to
		/// Normal, then shows and activates it, so it can be called again on an already open
		/// window.
		/// </summary>
		public void Show(bool allowLogging)
		{
			if(allowLogging)
			{
				menuItemLoggingSeparator.Visible = true;
				menuItemLogging.Visible = true;
			}
			else
			{
				menuItemLoggingSeparator.Visible = false;
				menuItemLogging.Visible = false;
			}
			this.WindowState = FormWindowState.Normal;
			Show();
			Activate();
		}

		/// <summary>
		/// When tracing is off, the default 0x440E sets the bits 0x4000, 0x400, 0x8, 0x4 and 0x2:
		/// both Stream/Func Description items, both SECS-II Messages items and State Changes.
		/// </summary>
		private void Tracewin_Load(object sender, System.EventArgs e)
		{
			// trace defaults when tracing is off
			if (sp.TRACE==0)
				sp.TRACE=0x440E;
			else
				sp.TRACE=sp.TRACE;

			// Each check below mirrors one bit of sp.TRACE onto the menu item that mi_click later
			// toggles with that same bit.
			if ( (sp.TRACE & 0x1) != 0 )
				miTrace1.Checked = true;
			else
				miTrace1.Checked = false;
		
			if ( (sp.TRACE & 0x2) != 0 )
				miTrace2.Checked = true;
			else
				miTrace2.Checked = false;		

			if ( (sp.TRACE & 0x4) != 0 )
				miTrace4.Checked = true;
			else
				miTrace4.Checked = false;		

			if ( (sp.TRACE & 0x8) != 0 )
				miTrace8.Checked = true;
			else
				miTrace8.Checked = false;		

			if ( (sp.TRACE & 0x100) != 0 )
				miTrace100.Checked = true;
			else
				miTrace100.Checked = false;		

			if ( (sp.TRACE & 0x200) != 0 )
				miTrace200.Checked = true;
			else
				miTrace200.Checked = false;		

			if ( (sp.TRACE & 0x400) != 0 )
				miTrace400.Checked = true;
			else
				miTrace400.Checked = false;		

			if ( (sp.TRACE & 0x800) != 0 )
				miTrace800.Checked = true;
			else
				miTrace800.Checked = false;		

			if ( (sp.TRACE & 0x1000) != 0 )
				miTrace1000.Checked = true;
			else
				miTrace1000.Checked = false;		

			if ( (sp.TRACE & 0x2000) != 0 )
				miTrace2000.Checked = true;
			else
				miTrace2000.Checked = false;		

			if ( (sp.TRACE & 0x4000) != 0 )
				miTrace4000.Checked = true;
			else
				miTrace4000.Checked = false;		

			if ( (sp.TRACE & 0x8000) != 0 )
				miTrace8000.Checked = true;
			else
				miTrace8000.Checked = false;		

			// Subscribed after the menu state is set; Dispose removes this same handler.
			sp.SecsTrace+=new SecsTraceEventHandler(this.sp_SecsTrace);
		}
		#region file save operations
		/// Asks user for a path to a specific file to save the contents of the window to.
		/// Error message indication failure.
		internal void FileSaveAs()
		{
			string initdir=null;
			if (savePathname!="")
				initdir=savePathname;
			else
				initdir="";
			SaveFileDialog sd = new SaveFileDialog();
			sd.Filter = "SECS Trace save files (*.txt)|*.txt|Any filename (*.*)|*.*" ;
			sd.FilterIndex = 1 ;
			sd.FileName = initdir;
			sd.Title = "Save " + sp.Name + " Trace Window to File As";
			sd.RestoreDirectory = true ;
			// Cancel leaves the file untouched; OK always saves with FileMode.Create, which
			// overwrites any existing file.
			if (sd.ShowDialog() != DialogResult.OK) 
				return;
			//OK was pressed, save it.
			FileSave(sd.FileName, FileMode.Create);
		}


		/// Saves the captured messages into a file with windows line endings.
		/// <param name="pathname">path to the file you would like to save to, "" means use last path</param>
		/// <param name="mode">mode the save should be done in, FileMode.Create or FileMode.Append</param>
		internal void FileSave(string pathname, FileMode mode)
		{
			// An empty path means the last saved path; if nothing has been saved yet, the Save As
			// dialog supplies the path and calls back into this method.
			if (pathname=="")
				pathname=savePathname;
			FileStream fs;
			if (pathname=="")
			{
				FileSaveAs();
				return; //pathname is local to this method, we dont set savePathname
			}
			try
			{
				byte[] bytes;
				string s;
				UTF8Encoding utf8 = new UTF8Encoding(false);
				fs = File.Open(pathname, mode);
				// Writes every list box line as UTF-8 followed by CRLF; lines still on the queue
				// and not yet moved into the list box are not written.
				int last_line = lb.Items.Count;
				for (int i = 0; i < last_line; i++)
				{
					s = (string) lb.Items[i];
					bytes = utf8.GetBytes(s + "\r\n");
					fs.Write(bytes, 0, bytes.Length);
				}
				fs.Close();
				// Set only after a complete write, so a failed save shows the error box and keeps
				// the previous path.
				savePathname = pathname;
			}
			catch (Exception e)
			{
				string message = "Error writing to " + pathname + ": " + e.Message;
				MessageBox.Show(message, "File Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}
		#endregion




		//<===========================================>//
		//                 Internal methods            //
		//<===========================================>//
		#region TracewinStuff

		private void GuiUpdate ()
		{
			string s;

			//var q was made internally, no external code has access to it, we need to sync, but
			//we don't need to dup our array before enumerating because no other code has it. 
			lock (q.SyncRoot)
			{
				// BeginUpdate runs inside the lock and EndUpdate after the trim, so draining the
				// queue and trimming the list cause a single redraw.
				lb.BeginUpdate();		// this increases speed three-fold
				while (q.Count > 0)
				{
					s = (string) q.Dequeue();
					lb.Items.Add(s);
				}
			}
			while (lb.Items.Count > maxlines)
				lb.Items.RemoveAt(0);
			lb.EndUpdate();
		}

		/// <summary>
		/// Ignores trace types other than trace, rtrace and strace. Otherwise it prefixes every
		/// line with the type's tag, so rtrace text "a\nb" queues "&lt;&lt;&lt;R&lt;&lt; a" and
		/// "&lt;&lt;&lt;R&lt;&lt; b". A text that ends in '\n' also queues a final line holding
		/// only the tag.
		/// </summary>
		private void sp_SecsTrace(object sender, SecsTraceEventArgs e)
		{

			// With three empty texts followed by "x", the first three are dropped and the counter
			// reaches 0. With one empty text followed by "x", the empty one is dropped and "x"
			// sets the counter to 0.
			if (hideblanks > 0) //suppresses the first blank lines on the textbox
			{
				if (e.text.Equals(""))
				{
					hideblanks=hideblanks-1;
					return;
				}
				else
					hideblanks=0;		//quits looking for blanks
			}

			string tag;

			if (e.traceType.Equals("trace"))
				tag="trace: ";
			else if (e.traceType.Equals("rtrace"))
				tag="<<<R<< ";
			else if (e.traceType.Equals("strace"))
				tag=">>S>>> ";
			else 
				return;

			string[] lines = e.text.Split('\n');
			//var q was made internally, no external code has access to it, we need to sync, but
			//we don't need to dup our array before enumerating because no other code has it.
			lock (q.SyncRoot)
				foreach (string s in lines)
					q.Enqueue(tag + s);
			// Returns without waiting; GuiUpdate later runs on the form's thread, which is the
			// thread allowed to change the list box.
			BeginInvoke(new GuiUpdateDelegate(GuiUpdate));
		}

		private void miSave_Click(object sender, System.EventArgs e)
		{
			// Overwrites the last saved file with the current list contents.
			FileSave("",FileMode.Create);
		}

		private void miSaveAppend_Click(object sender, System.EventArgs e)
		{
			// Appends to the last saved file. With no saved path yet, the Save As dialog is used,
			// and it always creates the file.
			FileSave("",FileMode.Append);
		}

		private void miSaveAs_Click(object sender, System.EventArgs e)
		{
			FileSaveAs();
		}

		private void miClear_Click(object sender, System.EventArgs e)
		{
			// Clears only the displayed lines; lines still queued show up at the next GuiUpdate.
			lb.Items.Clear();
		}

		private void miDismiss_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void miConnectionDisplay_Click(object sender, System.EventArgs e)
		{
			// Asks the server for connection information for this port name and width. A "TIMEOUT"
			// reply stops with an error box. Otherwise only a two-element list is used: its second
			// element is split on '\n' and appended to the list. Any other reply length adds
			// nothing.
			string rv = sp.TclReply("DMH_forward_info_data " + sp.Name + " " +  sp.TracewinMaxWidth);
			if (rv=="TIMEOUT")
			{
				string msg = "Unexpected TIMEOUT received trying to interact with the SECS server.";
				MessageBox.Show(msg, "Server Reply TIMEOUT", MessageBoxButtons.OK, MessageBoxIcon.Stop);
				return;
			}
			string[] lines = sp.ListSplit(rv); 
			if (lines.Length == 2)
			{
				string[] strings = lines[1].Split('\n');
				lb.BeginUpdate();
				// A CommState that starts with "DIS" adds a warning line ahead of the status
				// lines.
				if (sp.CommState.StartsWith("DIS"))
					lb.Items.Add("## Warning - Communication is disabled, not all data values are valid.");
				for (int i=0; i < strings.Length; i++) 
					lb.Items.Add(strings[i]);
				lb.EndUpdate();
			}
		}

		private void miSendS1F1R_Click(object sender, System.EventArgs e)
		{
			// Sends S1F1 with a reply requested and empty data; a nonzero rc shows the returned
			// text in the window.
			RcResult rc = sp.SendSecsMsg(1, 1, true, "", false);
			if (rc.rc != 0) 
			{
				GuiReplyShow(rc.result);
			}
		}

		private void miSendS2F25R_Click(object sender, System.EventArgs e)
		{
			// A fixed binary item sent as the S2F25 data, passed as-is to SendSecsMsg.
			string data = "B 0 1 2 3 0x0a 0x0d 0x1B 0x5d 0x18 0x18 0x18 0x1a 0x04 0x13 127 128 254 255";
			RcResult rc = sp.SendSecsMsg(2, 25, true, data, false);
			if (rc.rc != 0)
			{
				GuiReplyShow(rc.result);
			}
		}

		private void miSendS2F17R_Click(object sender, System.EventArgs e)
		{
			// Same pattern as the S1F1 test, but with null data.
			RcResult rc = sp.SendSecsMsg(2, 17, true, null, false);
			if (rc.rc != 0)
			{		
				GuiReplyShow(rc.result);
			}
		}

		/// <summary>
		/// Calls GuiUpdate directly rather than BeginInvoke, because its callers are the menu click
		/// handlers.
		/// </summary>
		private void GuiReplyShow(string reply)
		{
			//show the error, it could be the equipment is not online etc.
			lock (q.SyncRoot)
			{
				q.Enqueue("------ message send with unsuccessful return code, you are probably offline.");
				q.Enqueue("------ " + reply);
			}
			GuiUpdate();
		}

		/// <summary>
		/// The check mark decides the change: a checked item clears its bit and an unchecked item
		/// sets it. For example, TRACE 0x440E with Header Hex Dump (0x100) unchecked becomes
		/// 0x450E, and the item becomes checked.
		/// </summary>
		private void mi_click(MenuItem mi, int bit)
		{
			if (mi.Checked)
			{
				sp.TRACE = sp.TRACE&~bit;
				mi.Checked = false;
			}
			else
			{
				sp.TRACE = sp.TRACE|bit;
				mi.Checked = true;
			}
		}

		/// <summary>
		/// Receive items use 0x4 and 0x100 through 0x800; send items use 0x8 and 0x1000 through
		/// 0x8000.
		/// </summary>
		private void miTrace1_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace1, 0x1);
		}

		private void miTrace2_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace2, 0x2);
		}

		private void miTrace100_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace100, 0x100);
		}

		private void miTrace200_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace200, 0x200);
		}

		private void miTrace400_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace400, 0x400);
		}

		private void miTrace800_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace800, 0x800);
		}

		private void miTrace4_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace4, 0x4);
		}

		private void miTrace1000_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace1000, 0x1000);
		}

		private void miTrace2000_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace2000, 0x2000);
		}

		private void miTrace4000_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace4000, 0x4000);
		}

		private void miTrace8000_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace8000, 0x8000);
		}

		private void miTrace8_Click(object sender, System.EventArgs e)
		{
			mi_click(miTrace8, 0x8);
		}

		private void menuItemLogging_Click(object sender, System.EventArgs e)
		{
			// The new TracewinLoggingConfig gets the port and is not stored in this form.
			new TracewinLoggingConfig(sp);
		}

		#endregion

	}
}
