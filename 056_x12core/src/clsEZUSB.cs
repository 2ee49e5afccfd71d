using System;
using System.ComponentModel;
using System.Threading;
using System.Threading.Tasks;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using NLog;

namespace x12core
{


    /// <summary>
    /// This is a representation of an AOIPC device, and the entry
    /// point to the USB driver. These are not thread safe at
    /// all, but they don't have to be.
    /// </summary>

    public class clsEZUSB : IDisposable
    {

        /// <summary>
        /// This is also the starting value of hDriver, so Dispose skips a driver that was never
        /// opened.
        /// </summary>
        const uint INVALID_HANDLE = 0xFFFFFFFF;
        const short MAX_USB_DEV_NUMBER = 32;
        const string ErrModID = "clsUSBUCom: ";

        /// <summary>
        /// Both IDs must match in DetectAll and Initialize for a device to be used.
        /// </summary>
        static internal int myPID = 0x1013;
        static internal int myVID = 0x0547;

        uint hDriver = 0xFFFFFFFF;

        System.Runtime.InteropServices.GCHandle handle;

        bool _present;
        bool imbusy;
        bool _slowIO;

        static private NLog.Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// This internal subroutine opens the driver and receives its handle
        /// </summary>
        /// <param name="sDriverName">Name of driver to open - must be 
        /// <code>Ezusb-#</code>, where # is 0-31</param>
        /// <returns>the file handle of the driver</returns>

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern uint OpenUSBHandle(string lpFileName);

        /// <summary>
        /// closes a driver handle previously acquired
        /// </summary>
        /// <param name="uHandle"></param>

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern void CloseUSBHandle(uint uHandle);

        /// <summary>
        /// performs a single, unbursted write at address Addr to the USB device
        /// </summary>
        /// <param name="uHandle">handle to the driver</param>
        /// <param name="Addr">where to write</param>
        /// <param name="data"></param>
        /// <returns>TRUE if the write did not time out, FALSE otherwise.</returns>
        /// <remarks> This call puts the addr on the address bus, and the
        /// data on the data bus, strobes WRn, and then returns.
        /// It does not wait for RDYn to be asserted.</remarks>

        [DllImport("ISIUCom", EntryPoint = "SingleWrite", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern bool SingleUSBWrite(uint uHandle, UInt16 Addr, UInt16 data);

        /// <summary>
        /// performs a burst read.
        /// </summary>
        /// <param name="uHandle"></param>
        /// <param name="Addr">the address at which to perform the read</param>
        /// <param name="DataLen">the length of the burst</param>
        /// <param name="DataPtr">a structure array allocated in the managed code, must be DataLen
        /// long.</param>
        /// <returns>the actual number of bytes transferred; if this is less than
        /// DataLen then an error occurred.</returns>

        [DllImport("ISIUCom", EntryPoint = "BurstFifoRead", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern int BurstUSBRead(uint uHandle, UInt16 Addr, ref UInt32 DataLen, IntPtr DataPtr);

        /// <summary>
        /// performs a burst read.
        /// </summary>
        /// <param name="uHandle"></param>
        /// <param name="Addr">the address at which to perform the read</param>
        /// <param name="DataLen">the length of the burst</param>
        /// <param name="DataPtr">a structure array allocated in the managed code, must be DataLen
        /// long.</param>
        /// <returns>the actual number of bytes transferred; if this is less than
        /// DataLen then an error occurred.</returns>

        [DllImport("ISIUCom", EntryPoint = "BurstFifoReadSpecial", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern int BurstUSBReadSpecial(uint uHandle, UInt16 Addr, ref UInt32 DataLen, IntPtr DataPtr);


        /// <summary>
        /// perform a burst write
        /// </summary>
        /// <param name="uHandle"></param>
        /// <param name="Addr">Address at which to perform the write burst</param>
        /// <param name="DataLen">the length of the transfer, in bytes</param>
        /// <param name="DataPtr">A managed structure DataLen long that contains the write data</param>
        /// <returns>the number of bytes transferred; if this is less than DataLen,
        /// then an error occurred.</returns>

        [DllImport("ISIUCom", EntryPoint = "BurstFifoWrite", CharSet = CharSet.Ansi, SetLastError = true)]
        static extern int BurstUSBWrite(uint uHandle, UInt16 Addr, ref UInt32 DataLen, IntPtr DataPtr);

        [DllImport("ISIUCom", EntryPoint = "SingleRead", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern bool SingleUSBRead(uint uHandle, UInt16 Addr, out UInt16 data);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern bool GetDevDescr(uint uHandle, ref UInt32 VendorID, ref UInt32 ProductID);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern void SetSlowIO(UInt32 uHandle, bool ValToSet);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern bool GetQST2USB(uint uHandle);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern void SetQST2USB(uint uHandle, bool ValToSet);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern bool GetResetCS(uint uHandle);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern void SetResetCS(uint uHandle, bool ValToSet);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern UInt16 GetUSBRegDirect(uint uHandle);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern void SetUSBRegDirect(uint uHandle, UInt16 ValToSet);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern UInt32 GetPtr(uint uHandle);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern long GetPipeInfo(uint uHandle);

        [DllImport("ISIUCom", CharSet = CharSet.Ansi, SetLastError = true)]
        private static extern void SetA3Instr(uint uHandle, bool ValToSet);

        internal bool Busy
        {
            get { return imbusy; }
        }

        public bool slowio
        {
            get { return _slowIO; }
            set
            {
                // An unchanged value skips both the driver call and the event.
                if (Object.Equals(_slowIO, value)) return;

                // The driver is set before the field, so if the call throws, _slowIO keeps its old
                // value.
                SetSlowIO(hDriver, value);
                _slowIO = value;
                OnPropertyChanged("slowio");
            }
        }


        public bool Present
        {
            get { return _present; }
            private set
            {
                if (_present != value)
                {
                    _present = value;
                    OnPropertyChanged("Present");
                    if (PropertyChanged != null)
                        PropertyChanged(this, new PropertyChangedEventArgs("Present"));
                }
            }
        }

        /// <summary>
        /// Event raised when a property has been changed
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        public virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }

        static uint OpenDriver(string sDriverName)
        {
            // The Win32 device namespace prefix makes "Ezusb-0" into "\\.\Ezusb-0".
            string Path = "\\\\.\\" + sDriverName;
            logger.Trace("OpenDriver {0}", sDriverName);
            return OpenUSBHandle(Path);
        }


        /// <summary>
        /// This routine performs an unburst write to a single 16-bit register.
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="data"></param>
        public void SingleWrite(int Addr, int data)
        {
            logger.Trace("SingleWrite A={0:X} D={1:X}", Addr, data);

            if (!_present)
                return;
            // A failed write marks the device absent, after which reads and writes return without
            // calling the driver until Initialize sets Present again.
            if (!SingleUSBWrite(hDriver, (ushort)Addr, (ushort)data))
            {
                Present = false;
            }
        }

        /// <summary>
        /// This burst-writes an array to consecutive addresses beginning with Addr on the otherside of the cypress chip
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="buffer">this will be coerced into an array of ushorts (16 bit uints)</param>
        public void BurstFifoWrite(int Addr, int[] buffer, bool ResetCS = true)
        {
            // This trace runs before the presence check and reads buffer[0], so an empty buffer
            // throws IndexOutOfRangeException.
            logger.Trace("BurstWrite A={0:X}, D0={1:X}, L={2:G}", Addr, buffer[0], buffer.Length);

            if (!_present)
                return;

            // The ResetCS choice is passed to the driver before every burst, so each call sets it
            // rather than inheriting the last one.
            SetA3Instr(hDriver, ResetCS);

            // HACK
            // the USB driver oddly wants the XFR count to be a UINT.
            // the GCHandle stuff really should work with something
            // that is blittable, like IntPtr, but that doesn't
            // work either, if we make it as "ref IntPtr".


            uint nBytes = (uint)buffer.Length;
            // The cast keeps only the low 16 bits, so 0x12345 is sent as 0x2345. The count passed
            // is the element count of buffer.
            UInt16[] safeBuffer = new UInt16[nBytes];
            for (int i = 0; i < nBytes; i++)
                safeBuffer[i] = (UInt16)buffer[i];

            // imbusy is true only for the duration of the native call and is exposed through Busy.
            imbusy = true;
            // The array is pinned so the driver can use its raw address; it is freed as soon as
            // the call returns, so the driver must not keep the pointer.
            handle = GCHandle.Alloc(safeBuffer, GCHandleType.Pinned);
            int ret = BurstUSBWrite(hDriver, (UInt16)Addr, ref nBytes, handle.AddrOfPinnedObject());
            handle.Free();
            imbusy = false;
            // A zero return means nothing was transferred, which marks the device absent.
            if (ret == 0)
                this.Present = false;
        }



        /// <summary>
        /// This burst-reads consecutive addresses beginning with Addr into buffer.
        /// buffer MUST be initialized as a 16-bit value array with "{}" in the caller's space.
        /// </summary>
        /// <param name="Addr">The starting address</param>
        /// <param name="buffer">This will be a 16-bit uint array</param>
        public void BurstFifoRead(int Addr, int[] buffer, bool ResetCS = true)
        {
            if (!_present)
            {
                // When absent, buffer is left untouched and the call is only traced.
                logger.Trace("BurstRead A={0:X}, L={1:G}", Addr, buffer.Length);
                return;
            }

            SetA3Instr(hDriver, ResetCS);

            // HACK
            // the USB driver oddly wants the XFR count to be a UINT.
            // the GCHandle stuff really should work with something
            // that is blittable, like IntPtr, but that doesn't
            // work either, if we make it as "ref IntPtr".

            uint nBytes = (uint)buffer.Length;
            UInt16[] safeBuffer = new UInt16[nBytes];

            imbusy = true;
            handle = GCHandle.Alloc(safeBuffer, GCHandleType.Pinned);
            int ret = BurstUSBRead(hDriver, (UInt16)Addr, ref nBytes, handle.AddrOfPinnedObject());
            handle.Free();
            imbusy = false;

            logger.Trace("BurstRead A={0:X}, D0={1:X}, L={2:G}", Addr, buffer[0], buffer.Length);

            // The driver updates nBytes through ref, so only the words it reports are copied back;
            // the rest of buffer keeps its earlier contents.
            for (int i = 0; i < nBytes; i++)
                buffer[i] = (int)safeBuffer[i];
            if (ret == 0)
                this.Present = false;
        }


        /// <summary>
        /// Reads one 16-bit register 
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="data"></param>
        public void SingleRead(int Addr, out int data)
        {
            // When absent, data is 0, which callers cannot tell apart from a register holding 0.
            if (!_present)
            {
                data = 0;
                logger.Trace("SingleRead A={0:X}, D=N/A", Addr);
                return;
            }
            UInt16 rData;
            // On failure the out value is still returned as data, and the device is marked absent.
            if (!SingleUSBRead(hDriver, (UInt16)Addr, out rData))
            {
                Present = false;
            }
            data = (int)rData;
            logger.Trace("SingleRead A={0:X}, D={1:X}", Addr, data);
        }


        /// <summary>
        /// looks for AOIPC component brick Ezusb-0, but could find more.
        /// </summary>
        public static void DetectAll(out string[] strAr)
        {
            short m;
            string sDriverName = "";
            uint VendorId = 0;
            uint ProductId = 0;
            int idx = 0;

            // Slot 0 is never filled; after the resize the length is matches + 1 and strAr[1] is
            // the first match, so two matches give length 3.
            strAr = new string[100 + 1];
            // Probes the driver names Ezusb-0 through Ezusb-31.
            for (m = 0; m <= MAX_USB_DEV_NUMBER - 1; m++)
            {
                sDriverName = "Ezusb-" + m;
                uint h = OpenDriver(sDriverName);
                // Names the driver could not open are skipped.
                if (GetPtr(h) == INVALID_HANDLE)
                    continue;
                // A descriptor failure throws and ends the whole scan.
                if (!GetDevDescr(h, ref VendorId, ref ProductId))
                    throw new Exception("Could not get USB Device Descriptor");

                if ((VendorId == myVID) && (ProductId == myPID))
                {
                    idx += 1;  // preincrement, #0 isn't valid
                    strAr[idx] = sDriverName;
                }
                // Every opened handle is closed; the scan yields names only.
                CloseUSBHandle(h);
            }

            Array.Resize<string>(ref strAr, idx + 1);
        }

        public void Initialize(ref string usbDriveRName)
        {
            string[] strAr = {};
            UInt32 VendorId = 0;
            UInt32 ProductId = 0;

            try
            {
                // A name starting with "Ezusb" is replaced by the first detected match, or by an
                // empty string when none is found.
                if (usbDriveRName.StartsWith("Ezusb"))
                {
                    DetectAll(out strAr);
                    if (strAr.Length > 1)
                        usbDriveRName = strAr[1];
                    else
                        usbDriveRName = "";
                }

                Present = true;
                hDriver = OpenDriver(usbDriveRName);

                // A failed open leaves Present false; exceptions below are logged, not rethrown,
                // so callers must check Present.
                if (GetPtr(hDriver) == INVALID_HANDLE)
                {
                    Present = false;
                    return;
                }

                GetDevDescr(hDriver, ref VendorId, ref ProductId);
                GetPipeInfo(hDriver);
                
                // Only a matching vendor and product ID keeps the handle open.
                if ((VendorId == myVID) && (ProductId == myPID))
                {
                    Present = true;
                }
                else
                {
                    CloseUSBHandle(hDriver);
                    hDriver = INVALID_HANDLE;
                    Present = false;
                }
            }
            catch (Exception e)
            {
                logger.Error("Initialize {0}", e, usbDriveRName);
            }
        }

        #region IDisposable Members

        ~clsEZUSB() {
            Dispose();
        }

        public void BurstFifoReadSpecial(int Addr, out int[] buffer)
        {
            if (!Present)
            {
                logger.Trace("BurstFifoReadSpecial A={0:X}, D=N/A", Addr);
                buffer = new int[0];
                return;
            }

            uint nBytes = 0;
            int ZZ = 0;
            ushort Add = 0;
            // This local shadows the handle field.
            GCHandle handle = new GCHandle();

            // Bit 0x4000 is added only when both the driver's QST2USB flag and slow IO are on, so
            // 0x0100 becomes 0x4100. The non-short-circuit & always queries the driver.
            if (GetQST2USB(hDriver) & _slowIO)
                Add = (ushort)(Addr | 0x4000);
            else
                Add = (ushort)Addr;

            // The driver returns the real word count in nBytes.
            nBytes = 200000;     // longer than any special-read possible
            UInt16[] safeBuffer = new UInt16[nBytes];

            imbusy = true;
            handle = GCHandle.Alloc(safeBuffer, GCHandleType.Pinned);
            int ret = BurstUSBReadSpecial(hDriver, Add, ref nBytes, handle.AddrOfPinnedObject());
            handle.Free();
            imbusy = false;

            ZZ = Convert.ToInt32(nBytes);
            // Results of 12 words or fewer come back as an empty array, so a short read looks the
            // same as no data; 13 words are returned whole.
            if (ZZ > 12)
            {
                buffer = new int[ZZ];
                for (int i = 0; i < ZZ; i++)
                    buffer[i] = safeBuffer[i];
            }
            else
            {
                buffer = new int[0];
            }

            logger.Trace("BurstFifoReadSpecial A={0:X}, D={1:X}", Addr, safeBuffer.Length);

            if (ret == 0)
                this.Present = false;
        }

        public void Dispose()
        {

            // Resetting hDriver makes repeat calls, including the one from the finalizer, skip the
            // close.
            if (hDriver != INVALID_HANDLE)
            {
                CloseUSBHandle(hDriver);
                hDriver = INVALID_HANDLE;
            }
        }

        #endregion
    }


    /// <summary>
    /// This is a class that provides a general Read/Write port to the USB pipes. It's essentially a quick-
    /// and-dirty object that adapts USB to the GPIB interface.
    /// </summary>
    /// <remarks>
    /// We have to do a decent amount of work around this.
    /// Most of the stuff in the constructor is preallocating a bunch of buffers for speed, while keeping
    /// the address logic around for flexibility.
    /// 
    /// The Transact function is the worker function, and executes a read/write cycle based on the contents
    /// of the overall class.
    /// </remarks>

    public class clsRootCOM : IDisposable, INotifyPropertyChanged
    {

        private const string errModID = "clsRootCOM: ";

        static private NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        private clsEZUSB USB;

        public float exactProgress = 0.0F;
        private string aq;

        public const int SPIEEStartAddr = 0x8010;
        public const int I2CEEStartAddr = 0x8000;
        public const int FullMask = 0xFFFF;

        /// <summary>
        /// One entry per 16-bit address, so any ushort address indexes it; larger addresses throw.
        /// </summary>
        private int[] RegImg = new int[65536];

        /// <summary>
        /// Clears the image only; no hardware is written.
        /// </summary>
        public void ResetregImg()
        {
            for (int i = 0; i < RegImg.Length; i++)
                RegImg[i] = 0;
        }

        public string Status
        {
            get { return aq;  }
            set {
                if (String.Equals(aq, value)) return;

                aq = value;
                OnPropertyChanged("Status");
             }
        }

        private bool _HDWBusy;
        public bool HDWBusy
        {
            get { return _HDWBusy; }
            set
            {
                if (Object.Equals(_HDWBusy, value)) return;

                // A new token source is made on each false-to-true change, so a cancel from an
                // earlier job cannot affect the next; anyone holding the old token keeps the old
                // source.
                if (value && !_HDWBusy)
                    CTS = new CancellationTokenSource();

                _HDWBusy = value;
                OnPropertyChanged("HDWBusy");
                if (PropertyChanged != null)
                    PropertyChanged(this, new PropertyChangedEventArgs("HDWBusy"));
            }
        }

        /// <summary>
        /// Event raised when a property has been changed, N/E on this object
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        public virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// constructor. This builds the address tables and instantiates an EZUSB
        /// </summary>
        public clsRootCOM()
        {
            Utils.GetAppDataPath();
            USB = new clsEZUSB();

            // simple propertychanged event binding for objects that need to know about 
            // HDWBusy etc
            USB.PropertyChanged += USB_PropertyChanged;
        }


        // general CTS for long-running tasks
        public CancellationTokenSource CTS = new CancellationTokenSource();

        StopWatch sw = new StopWatch();

        public Task StartLongTask( Action longTask, string taskdescr)
        {
            sw.Reset();

            // Only one long task runs at a time; callers get null here and must check for it.
            if (HDWBusy)
            {
                UpdateUserStatus("Long task is in progress, can't start another one.");
                return null;
            }

            HDWBusy = true;
            Status = taskdescr;

            // The continuation runs whether the task finished, faulted or was cancelled, and
            // clears HDWBusy first so another task can start. The token only stops a task not yet
            // started; longTask must poll CTS.Token to stop early.
            return Task.Factory.StartNew(longTask, CTS.Token)
                .ContinueWith(cp => {
                    HDWBusy = false;
                    // The elapsed value is divided by 1000 and shown with three decimals, so 1234
                    // gives "1.234s".
                    string ms = (sw.ElapsedTimems() / 1000.0).ToString("F3") + "s";

                    // Abort is decided by the token; a task that throws without a cancel request is
                    // reported as an error and its exception is passed on to the returned task.
                    if (CTS.Token.IsCancellationRequested)
                    {
                        // The result and elapsed time are appended to the task description set at
                        // start.
                        Status += " [abort] " + ms;
                    }
                    else if (cp.IsFaulted)
                    {
                        logger.Error(cp.Exception, "StartLongTask {0}", taskdescr);
                        Status += " [error] " + ms;
                        cp.GetAwaiter().GetResult();
                    }
                    else
                    {
                        Status += " [done] " + ms;
                        // Progress is forced to 100 only on the done path.
                        exactProgress = 100;
                    }
                });
        }

        /// <summary>
        /// This forwards the USB PropertyChanged event on up to the UI
        /// </summary>
        void USB_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // USB events are re-raised with this object as sender, so Present changes appear here.
            if (PropertyChanged != null)
                PropertyChanged(this, e);
        }

        #region USB pass-through commands
        /// <summary>
        /// This is just a wrapper
        /// </summary>
        public bool slowio
        {
            get { return USB.slowio; }
            set
            {
                // Compares against the value the USB object currently holds.
                if (Object.Equals(this.slowio, value)) return;

                USB.slowio = value;
                OnPropertyChanged("slowio");
            }
        }

        /// <summary>
        /// locates all ${Ezusb} devices reachable and returns a list of them
        /// </summary>
        public void DetectAllBoards(out string[] strAr)
        {
            clsEZUSB.DetectAll(out strAr);
        }

        /// <summary>
        /// tries to open the driver <param name="sDriverName"></param>
        /// </summary>
        public void Initialize(ref string sDriverName)
        {
            USB.Initialize(ref sDriverName);
        }

        public bool Present
        {
            get { return USB.Present; }
        }

        #endregion

        #region register abstraction calls

        /// <summary>
        ///  returns the image of the register pointed to be Addr; this isn't thread-safe
        ///  and is still a bit awkward since we're using "16 bit" words to address
        ///  memory places.
        /// </summary>
        /// <param name="Addr"></param>
        public int GetImage(int Addr, int Mask)
        {
            // no mutex
            return RegImg[Addr] & Mask;
        }

        /// <summary>
        /// Sets [Addr] to [Data] but only under the bits set in [Mask]
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="Mask"></param>
        /// <param name="data"></param>
        public void SetB(int Addr, int Mask, int data)
        {
            // Only the Mask bits are cleared from the image; data is ORed in unmasked, so callers
            // must keep data inside Mask. Example: image 0x00F0, Mask 0x000F, data 0x0003 writes
            // 0x00F3.
            SetW(Addr, (RegImg[Addr] & (~Mask) | data));
        }

        /// <summary>
        /// returns the value in the register pointed to by Addr, masked against Mask
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="Mask"></param>
        /// <returns></returns>
        public int GetB(int Addr, int Mask)
        {
            // This reads the hardware, not the register image.
            return GetW(Addr) & Mask;
        }


        /// <summary>
        /// This performs an ISA write to register pointed to by Addr.
        /// note Addr is a byte address - it should be forced to
        /// an even number before it ever gets here.
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="data"></param>
        public void SetW(int Addr, int data)
        {
            try
            {
                // Driver calls are serialized here because clsEZUSB is not thread safe and shares
                // one GCHandle field and the imbusy flag across calls.
                lock (this)
                {
                    USB.SingleWrite(Addr, data);
                }
                // The image is updated whenever SingleWrite returns, including when the device is
                // absent and nothing was sent, so it holds the last value requested, not a value
                // read back.
                RegImg[Addr] = data;
            }
            catch (Exception e)
            {
                logger.Error(e, "SetW A={0} D={1}", Addr, data);
            }
        }

        /// <summary>
        /// this reads the contents of the register pointed to by Addr.
        /// </summary>
        /// <param name="Addr"></param>
        /// <returns></returns>
        public int GetW(int Addr)
        {
            // Stays 0 if the read throws.
            int data = 0;
            try
            {
                int tmp;
                lock (this)
                {
                    USB.SingleRead(Addr, out tmp);
                }
                data = tmp;
            }
            catch (Exception e)
            {
                logger.Error(e, "GetW A={0}", Addr);
            }
            return data;
        }

        /// <summary>
        /// This writes into consecutive addresses as if they were one register ("burst mode").
        /// However, since this USB control port is really one register, they all end up in the same place.
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="buffer"></param>
        public void SetBlock(int Addr, int[] buffer, bool ResetCS = true)
        {
            try
            {
                lock (this)
                {
                    // After the burst the image keeps only the last element, since every word
                    // lands in the same register; writing {1,2,3} leaves RegImg[Addr] = 3.
                    USB.BurstFifoWrite(Addr, buffer, ResetCS);
                }
                // set image
                RegImg[Addr] = buffer[buffer.GetUpperBound(0)];
            }
            catch (Exception e)
            {
                logger.Error(e, "SetBlock A={0} D={1} L={2}", Addr, buffer[0], buffer.Length);
            }
        }

        /// <summary>
        /// This reads from consecutive addresses as if they were one register ("burst mode")
        /// </summary>
        /// <param name="Addr"></param>
        /// <param name="buffer"></param>
        public void GetBlock(int Addr, int[] buffer, bool ResetCS = true)
        {
            try
            {
                lock (this)
                {
                    USB.BurstFifoRead(Addr, buffer, ResetCS);
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "GetBlock A={0} D={1} L={2}", Addr, buffer[0], buffer.Length);
            }
        }

        #endregion

        #region diagnostic calls
        public bool VerifyBus(int ReadBackAddr1 = 0xF002, int ReadBackAddr2 = 0xF003, string StatDescr = "")
        {
            bool bRet = false;
            int value = 0;
            // The alternating patterns drive each data line both high and low across the two
            // registers. Both are written before either is read, so the first read also shows
            // whether the second write landed on it. Checking stops at the first failure.
            SetB(ReadBackAddr1, FullMask, 0x5555);
            SetB(ReadBackAddr2, FullMask, 0xAAAA);

            value = GetB(ReadBackAddr1, FullMask);
            bRet = value == 0x5555;
            // Format slot {2} holds PASSED or FAILED and slot {1} the value read.
            logger.Info(StatDescr + " {0:X} VerifyBus {2} 0x5555 = 0x{1:X}", ReadBackAddr1, value, bRet ? "PASSED" : "FAILED");

            if (!bRet)
                return bRet;

            value = GetB(ReadBackAddr2, FullMask);
            bRet = value == 0xAAAA;
            logger.Info(StatDescr + " {0:X} VerifyBus {2} 0xAAAA = 0x{1:X}", ReadBackAddr2, value, bRet ? "PASSED" : "FAILED");

            return bRet;
        }
        /// <summary>
        /// logs the status
        /// </summary>
        /// <param name="v"></param>
        public void UpdateUserStatus(string v)
        {
            logger.Info(v);
        }

        /// <summary>
        /// This serially reads (FIFO Units only) a trace from RTL
        /// </summary>
        /// <param name="Addr">Address at which to perform the special Read</param>
        /// <param name="buffer"></param>
        public void GetBlockSpecial(int Addr, out int[] buffer,
          int Words, float TimeoutSec, ref bool EndOfTest)
        {
            try
            {
                lock (this)
                {
                    USB.BurstFifoReadSpecial(Addr, out buffer);
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "GetBlockSpecial A={0:X} L={1:X}", Addr, Words);
                // Callers get an empty array rather than null on error.
                buffer = new int[0];
            }
        }
        #endregion


        #region IDisposable Members

        /// <summary>
        /// This unhooks the USB events and releases the driver
        /// </summary>
        public void Dispose()
        {
            // Unhooked before disposing so no event arrives during or after release.
            if (USB != null)
            {
                USB.PropertyChanged -= USB_PropertyChanged;
                USB.Dispose();
            }
        }

        #endregion


        /// <summary>
        /// waits for ${s} seconds decomposed into 330 millisecond units
        /// </summary>
        /// <param name="s"></param>
        public void LongWait(float s)
        {

            System.Diagnostics.Stopwatch sw = System.Diagnostics.Stopwatch.StartNew();
            int count = 0;

            // Waiting is done in 330 ms sleeps, so it can run up to 330 ms past s. exactProgress
            // is a percentage built from the sleep count: for s = 1 it goes 33, 66, 99, and a last
            // step can pass 100. With s of zero or less the loop never runs.
            while (sw.ElapsedMilliseconds < 1000 * s)
            {
                count++;
                Thread.Sleep(330);
                exactProgress = 33000F * count / (s * 1000F);
            }
        }
    }

    /// <summary>
    /// This is a user exception that we should anticipate.
    /// </summary>
    [Serializable]
    public class ProcedureAbortedException : Exception
    {
        public ProcedureAbortedException() { }
        public ProcedureAbortedException(string message) : base(message) { }
        public ProcedureAbortedException(string message, Exception inner) : base(message, inner) { }
        protected ProcedureAbortedException(
          SerializationInfo info,
          StreamingContext context)
            : base(info, context) { }
    }


}
