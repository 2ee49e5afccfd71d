using System.Collections.Generic;
using x12core.EEs;

namespace x12core {
	/// <summary>
	/// The ix12Board denotes a PC Plug in board for the CrystalCore accessory.
	/// Later on, it is possible to extend the ix12Board to represent any variant of plug-in
	/// boards for the CrystalCore architecture, for example, motion controller boards.
	/// </summary>
	public abstract class ix12Board : BaseNotifyingModel {
		/// <summary>
		/// The baseAddr denotes the Io address of an installed board in a PC slot
		/// </summary>
		public int baseAddr;
		/// <summary>
		/// The clsRootCOM encapsulates the physical layer communication port to and from the board
		/// </summary>
		clsRootCOM _IO;

		/// <summary>
		/// The ix12Board can have a parent board.
		/// </summary>
		ix12Board _Parent;
		protected bool _Present;

		/// <summary>
		/// The DeviceID property denotes the type of board
		/// </summary>
		public abstract string DeviceID { get; }
		/// <summary>
		/// The Connect method acknowledges the presence of a board in one of the PC slots
		/// </summary>
		public abstract void Connect();
		/// <summary>
		/// The IO property gives access to the clsRootCOM
		/// </summary>
		public virtual clsRootCOM IO {
			get { return _IO; }
			set {
				_IO = value;
				foreach (var e in EEPROMs) e.IO = value;
				OnPropertyChanged("IO");
			}
		}
		/// <summary>
		/// The Parent object
		/// </summary>
		public ix12Board Parent {
			get { return _Parent; }
			set {
				_Parent = value;
				OnPropertyChanged("Parent");
			}
		}
		public virtual bool Present {
			get { return _Present; }
			set {
				_Present = value;
				OnPropertyChanged("Present");
			}
		}
		/// <summary>
		/// FirmwareVersion register
		/// </summary>
		public virtual int FirmwareVersion { get { return 0; } }
		/// <summary>
		/// StatusRegister 
		/// </summary>
		public virtual int StatusRegister { get { return 0; } }


		/// <summary>
		/// The boardID class encapsulates the FabNumber and ModuleID
		/// </summary>
		public class boardID {
			/// <summary>
			/// The FabNum denotes the serial number of the board.
			/// </summary>
			public string FabNum = "";
			/// <summary>
			/// The ModuleID denotes the variant of the board.
			/// </summary>
			public string ModuleID = "";
			/// <summary>
			/// The only c'tor requires the FabNum, and ModuleID
			/// </summary>
			/// <param name="fabn"> serial number of the board </param>
			/// <param name="mID"> variant type  of the board </param>
			public boardID(string fabn, string mID) {
				FabNum = fabn;
				ModuleID = mID;
			}
		}
		/// <summary>
		/// The IDbag is a container for installed boards into a PC
		/// </summary>
		public List<boardID> IDbag = new List<boardID>();
		/// <summary>
		/// The Chilren is a container of a Parent instance that will contain multiple ix12Boards as children
		/// </summary>
		public List<ix12Board> Children = new List<ix12Board>();
		/// <summary>
		/// The EEPROMs is a container of EEPROm types.
		/// </summary>
		public List<EEPROM> EEPROMs = new List<EEPROM>();
	}
}
