// Stand-in for the vendor's service library (ISIServdotNet.clsBitwise): packs values into, and reads them
// from, a buffer holding one bit per element, most significant bit first (the order EESetByte/EEGetByte use),
// advancing the index past the bits used.
using System;

namespace ISIServdotNet
{
    public class clsBitwise
    {
        private static void SetBits(short[] buffer, ref short index, long value, int bits)
        {
            for (int b = bits - 1; b >= 0; b--)
            {
                buffer[index] = (short)(((value >> b) & 1) != 0 ? buffer[index] | 1 : buffer[index] & 0xFFFE);
                index++;
            }
        }

        private static long GetBits(short[] buffer, ref short index, int bits)
        {
            long v = 0;
            for (int b = 0; b < bits; b++) { v = (v << 1) | (buffer[index] != 0 ? 1L : 0L); index++; }
            return v;
        }

        public void SetInt16(short[] buffer, ref short index, short value) { SetBits(buffer, ref index, (ushort)value, 16); }

        public short GetInt16(short[] buffer, ref short index) { return unchecked((short)GetBits(buffer, ref index, 16)); }

        public float GetSingle(short[] buffer, ref short index)
        {
            return BitConverter.ToSingle(BitConverter.GetBytes(unchecked((int)GetBits(buffer, ref index, 32))), 0);
        }
    }
}
