using System;
using System.Data;

namespace x12core
{
    /// <summary>
    /// Serial register port of one writer preamp. Writes put the register address in the high
    /// byte and the data in the low byte of the port word; reads set bit 15 and take the answer
    /// from the next address. An image of every register is kept, so the port answers from it
    /// while no board is present.
    /// </summary>
    public class x12writerIO
    {
        private const int NumRegs = 32;
        private const int ReadCmd = 0x8000;
        public clsRootCOM IO;
        private readonly int dataAddr, statusAddr, ctrlAddr, channel;
        private readonly short[] image = new short[NumRegs];

        public x12writerIO(int dataAddr = 0, int statusAddr = 0, int ctrlAddr = 0, int ch = 0)
        {
            this.dataAddr = dataAddr;
            this.statusAddr = statusAddr;
            this.ctrlAddr = ctrlAddr;
            channel = ch;
        }

        private bool HwPresent
        {
            get { return IO != null && IO.Present; }
        }

        public void SetRegister(short addr, short v)
        {
            addr &= NumRegs - 1;
            image[addr] = (short)(v & 0xFF);
            if (IO != null)
                IO.SetW(dataAddr, (addr << 8) | (v & 0xFF));
        }

        public short GetRegister(short addr)
        {
            addr &= NumRegs - 1;
            if (HwPresent)
            {
                IO.SetW(dataAddr, ReadCmd | (addr << 8));
                image[addr] = (short)(IO.GetW(dataAddr + 1) & 0xFF);
            }
            return image[addr];
        }

        public void SetRegBits(short addr, short mask, short value)
        {
            SetRegister(addr, (short)((image[addr & (NumRegs - 1)] & ~mask) | (value & mask)));
        }

        public short GetRegBits(short addr, short mask)
        {
            return (short)(GetRegister(addr) & mask);
        }

        /// <summary>
        /// Adds one row per register, address and data in hex, to a table with Address and Data
        /// columns.
        /// </summary>
        public void ReadRegImgNET(DataTable dt)
        {
            for (short i = 0; i < NumRegs; i++)
                dt.Rows.Add(i.ToString("X2"), GetRegister(i).ToString("X2"));
        }

        /// <summary>
        /// 1 when the preamp's fault line is asserted, else 0.
        /// </summary>
        public int PrFault()
        {
            if (!HwPresent) return 0;
            return IO.GetB(statusAddr, 1 << channel) != 0 ? 1 : 0;
        }

        /// <summary>
        /// Two bits per channel in the board's control register: 1 grounds, 2 floats the writer.
        /// </summary>
        public void SetGND(x12BiasSource.GNDState state)
        {
            if (IO != null)
                IO.SetB(ctrlAddr, 3 << (2 * channel), ((int)state & 3) << (2 * channel));
        }
    }
}
