// Stand-in for National Instruments NI-488.2 for .NET (NationalInstruments.NI4882), only the members the
// wafer prober drivers call. No GPIB board or driver exists here: opening a Board or Device answers
// "no device" (GpibException EDVR), so the drivers take their own simulation path.
using System;
using System.Collections.Generic;

namespace NationalInstruments.NI4882
{
    public enum TimeoutValue { None, T10us, T30us, T100us, T300us, T1ms, T3ms, T10ms, T30ms, T100ms, T300ms, T1s, T3s, T10s, T30s, T100s, T300s, T1000s }

    [Flags]
    public enum GpibStatusFlags
    {
        Listener = 0x4, Attention = 0x10,
        Remote = 0x40, Lockout = 0x80, Event = 0x200, SerialPoll = 0x400, DeviceServiceRequest = 0x800,
        SrqInterrupt = 0x1000, End = 0x2000, Timeout = 0x4000, Error = 0x8000
    }

    public enum GpibError { EDVR = 0, ECIC = 1, ENOL = 2, EADR = 3, EARG = 4, ESAC = 5, EABO = 6, ENEB = 7, EDMA = 8, EOIP = 10, ECAP = 11, EFSO = 12, EBUS = 14, ESTB = 15, ESRQ = 16, ETAB = 20 }

    public enum EndOfStringComparison { Compare8Bit = 1 }

    public class GpibException : Exception
    {
        public GpibException(GpibError code) : base("NI-488.2: no GPIB device (" + code + ")") { ErrorCode = code; }
        public GpibError ErrorCode { get; private set; }
    }

    public class Address
    {
        public Address(byte primaryAddress) { PrimaryAddress = primaryAddress; }
        public byte PrimaryAddress { get; private set; }
        public override string ToString() { return PrimaryAddress.ToString(); }
    }

    public class AddressCollection : List<Address> { }

    public class NotifyData
    {
        public GpibError Error { get; set; }
        public void SetReenableMask(GpibStatusFlags mask) { }
    }

    public delegate void NotifyCallback(object sender, NotifyData notifyData);

    public class Board : IDisposable
    {
        /// <summary>
        /// Unlike NI-488.2, where constructing a Board opens that GPIB interface, this constructor
        /// always throws GpibException with EDVR, so no Board instance exists here.
        /// </summary>
        public Board(int boardNumber) { throw new GpibException(GpibError.EDVR); }
        public GpibStatusFlags LastStatus { get; private set; }
        public void SendInterfaceClear() { }
        public bool FindListener(Address address) { return false; }
        public AddressCollection FindListeners() { return new AddressCollection(); }
        public byte SerialPoll(Address address) { throw new GpibException(GpibError.ENOL); }
        public void Dispose() { }
    }

    public class Device : IDisposable
    {
        /// <summary>
        /// This constructor always throws EDVR, while the library opens a device handle, so none of
        /// the I/O members below can run on an instance.
        /// </summary>
        public Device(int boardNumber, byte primaryAddress, byte secondaryAddress, TimeoutValue timeoutValue) { throw new GpibException(GpibError.EDVR); }
        public GpibStatusFlags LastStatus { get; private set; }
        public TimeoutValue IOTimeout { get; set; }
        public byte EndOfStringCharacter { get; set; }
        public EndOfStringComparison EndOfStringComparison { get; set; }
        public bool TerminateReadOnEndOfString { get; set; }
        public int DefaultBufferSize { get; set; }
        public GpibStatusFlags GetCurrentStatus() { return LastStatus; }
        public string ReadString() { throw new GpibException(GpibError.ENOL); }
        public void Write(string data) { throw new GpibException(GpibError.ENOL); }
        public void Clear() { }
        public byte SerialPoll() { throw new GpibException(GpibError.ENOL); }
        public GpibStatusFlags Wait(GpibStatusFlags mask) { return LastStatus; }
        public void Notify(GpibStatusFlags mask, NotifyCallback callback, object userData) { }
        public void Dispose() { }
    }
}
