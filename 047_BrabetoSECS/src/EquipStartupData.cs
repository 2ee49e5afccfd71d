namespace Brabeto.SECS
{
	/// <summary>
	/// Class to hold all startup data for a single equipment/comm process.
	/// </summary>
	public class EquipStartupData
	{
		/// <summary>
		/// The registered name of this equipment.
		/// </summary>
		public string name;
		/// <summary>
		/// Create this equip on startup or not.  Nice to use after the
		/// equipment entry is created, to start comm when we are ready.
		/// </summary>
		public bool autoInstantiate;
		/// <summary>
		/// Start up with comm enabled.
		/// </summary>
		public bool commEnable;
		/// <summary>
		/// Start with control intent = online.
		/// </summary>
		public bool	controlIntentOnline;
		/// <summary>
		/// Startup control mode, remote or local.
		/// </summary>
		public bool controlModeRemote;
		/// <summary>
		/// Control state where we start up.
		/// </summary>
		public SecsPort.ControlStateEnum controlStateStartup;
		/// <summary>
		/// The tcp name of the host to connect to (active), blank if passive.
		/// </summary>
		public string hsmsHost;
		/// <summary>
		/// 1995 or HSMS_SS, used for SECS message connection.
		/// </summary>
		public int connectionType;
		/// <summary>
		/// Values of connectionType; hsms and secs1on2 are also the hsms_PROTOCOL numbers stored
		/// in the startup row.
		/// </summary>
		public enum ConnectionTypes {serial = 0, secs1on2 = 1993, hsms = 1995};
		/// <summary>
		/// Tcp port of the connection, one element of the socket pair.
		/// </summary>
		public int hsmsPort;
		/// <summary>
		/// true for a passive connection.
		/// </summary>
		public bool hsmsPassive;
		/// <summary>
		/// The serial device where the equipment is connected.
		/// </summary>
		public string serialDevice;
		/// <summary>
		/// The baud rate to speak this language to the device.
		/// </summary>
		public int baud;
		/// <summary>
		/// A SECS-II device id.  The machine representing SECS-I or SECS-II address of this 
		/// equipment.  This is used in the header to indicate source machine or target machine.
		/// </summary>
		public int deviceID;
		/// <summary>
		/// Multi-block, SECS-I specific.
		/// </summary>
		public bool mult;
		/// <summary>
		/// Retry limit, SECS-I specific.
		/// </summary>
		public int rty;
		/// <summary>
		/// Timeout T1, interchar timeout for a block in a multi-block transfer, SECS-I.
		/// </summary>
		public int T1;
		/// <summary>
		/// Timeout T2, for idle/waitfor some response, SECS-I.
		/// </summary>
		public int T2;
		/// <summary>
		/// Timeout T3, reply timeout, SECS-I/II.
		/// </summary>
		public int T3;
		/// <summary>
		/// Timeout for block not recognized, SECS-I specific.
		/// </summary>
		public int T4;
		/// <summary>
		/// Timout T5, connect timeout, SECS-II specific.
		/// </summary>
		public int T5;
		/// <summary>
		/// Timeout T6, control (select) timeout, SECS-II, maximum time to wait for control/select.
		/// </summary>
		public int T6;
		/// <summary>
		/// Timeout T7, not selected timeout, SECS-II, time to wait for any "hsms msg", before
		/// restarting the active state.
		/// </summary>
		public int T7;
		/// <summary>
		/// Timeout T8, network/hsms intercharacter timeout, SECS-II, time between packets of data
		/// in a message or in the header.  Used for comm error detection.
		/// </summary>
		public int T8;
		/// <summary>
		/// Debug trace options.
		/// </summary>
		public int traceBits;
		/// <summary>
		/// Maximum width of any line of any debug %W type trace display.
		/// </summary>
		public int traceLogMaxWidth;
		/// <summary>
		/// Maximum trace file size we will allow before rotating traces to 
		/// new or zipped files.
		/// </summary>
		public int traceMax;
		/// <summary>
		/// The directory to put the trace files in.
		/// </summary>
		public string traceDir;
		/// <summary>
		/// The command to run to zip a trace file.
		/// </summary>
		public string traceZipCmd;

		/// <summary>
		/// Default constructor.
		/// </summary>
		public EquipStartupData()
		{
			construct("equip0");
		}

		/// <summary>
		/// Equip name constructor.
		/// </summary>
		public EquipStartupData(string name)
		{
			construct(name);
		}
		
		/// <summary>
		/// Sets the default startup values for the named equipment.
		/// </summary>
		private void construct(string name)
		{
			this.name = name;
			autoInstantiate = true;
			commEnable = false;
			controlIntentOnline = true;
			controlModeRemote = false;
			controlStateStartup = SecsPort.ControlStateEnum.OnlineLocal;
			// Startup defaults use HSMS passive on port 5555 and connection type 1995; the serial
			// fields below apply only to SECS-I.
			connectionType = 1995;
			hsmsHost = "";
			hsmsPassive = true;
			hsmsPort = 5555;
			deviceID = 0;
			// Timeouts are in milliseconds, e.g. T3 45000 is a 45 second reply timeout.
			T3 = 45000;
			T5 = 10000;
			T6 = 5000;
			T7 = 10000;
			T8 = 5000;
			// Zero trace bits means no tracing and no save or compress flags.
			traceBits = 0;
			traceLogMaxWidth = 4000;
			traceMax = 1;
			traceZipCmd = "zip.exe -m tracetxt.zip";
			// Trace files go under the server directory in logs/<equipment name>.
			traceDir = SecsPort.SecsServerDir + "/logs/" + name;
			mult = true;
			rty = 3;
			baud = 9600;
			T1 = 500;
			T2 = 10000;
			T4 = 45000;
			serialDevice = "COM1"; 
		}

		/// <summary>
		/// True if the trace bits indicate tracing is being saved to disk.
		/// </summary>
		public bool isSaved()
		{
			// Bit 0x10000 lies above the 16 trace option bits and is the save-to-disk flag.
			return (traceBits & 0x10000) != 0;
		}

		/// <summary>
		/// True if the comm object will use the zip/compression command
		/// on the trace file when it rotates.
		/// </summary>
		public bool isCompressed()
		{
			return (traceBits & 0x20000) != 0;
		}

		/// <summary>
		/// Set the traceBits as a mixture of bits, including the save in file 
		/// and compress in file bits.
		/// </summary>
		public void setTRACE(int traceBits, bool save, bool compress) 
		{
			// Masking to 0xffff clears any save or compress bits passed in; they are set only from
			// the two flags. E.g. 0x3440E with save false gives 0x440E.
			this.traceBits = traceBits & 0xffff; //just to make sure nothing crazy here.
			if (save == true) 
				this.traceBits |= 0x10000;
			else
				this.traceBits &= ~0x10000;
			if (compress == true) 
				this.traceBits |= 0x20000;
			else
				this.traceBits &= ~0x20000;
		}
	}

}
