/*
 * Bit-bangs an I2C EEPROM through an IO register, writing the rows of EEImg out in 8-byte blocks
 * and reading them back into the same table. Each byte is turned by EESetByte into clock-low,
 * clock-high, clock-low register states, queued in a list and sent with IO.SetBlock, framed by the
 * bus conditions of EEI2Cheader; reads clock single bits through EEGetByte. Both directions start
 * from the register image with bit 0x04 cleared and send the device address before a one-byte word
 * address.
 */
using x12core;

using System;
using System.Data;
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace x12core.EEs
{
  public class x12i2cEE : EEPROMI2C
  {
    public class RegBits
    {
      public const int DATout = 0x0001;
      public const int DATin = 0x02;
      public const int CLK = 0x02;
      public const int MIdir = 0x04;
      public const int ManModeSel = 0x00;
    }
    /// <summary>
    /// Device address with the direction bit clear; SubAddress is shifted in from bit 1, so
    /// SubAddress 2 gives 0xA4 for writes and 0xA5 for reads.
    /// </summary>
    private const int I2CPreamble = 0xA0;



    /// <summary>
    /// Writes each row as one transaction: start, device address (no acknowledge returns 0), word
    /// address, eight data bytes, stop and a pause. Returns 0 without sending anything when the IO
    /// device is absent.
    /// </summary>
    public override short EESend()
    {
      EESetCRC();
      short Rx = 0;
      short Y = 0;
      int CurrentWriteAddress = 0;
      List<int> instructions = new List<int>();

      if (!this.IO.Present) return 0;
      try
      {
        CurrentWriteAddress = 0;
        int L = EEImg.Rows.Count;
        // Rows are 8 bytes apart from SubAddress * 256, but only the low byte is sent, so
        // SubAddress 1 starts at word address 0 and row 3 lands on 24.
        CurrentWriteAddress = Convert.ToInt16(SubAddress * 256);
        // Base state every queued step is built on: the current register image with bit 0x04
        // cleared.
        int iniImage = (IO.GetImage(Address, 0xFFFF) & ~0x0004);

        for (Rx = 0; Rx < L; Rx++)
        {
          EEI2Cheader(eI2C.estart);

          var localList = new List<int>();
          localList.Clear();

          EESetByte(Convert.ToInt16( I2CPreamble | (SubAddress << 1)), localList, iniImage);
          IO.SetBlock(Address, localList.ToArray(), true);
          if (!EEI2Cheader(eI2C.eAcknowledge)) return 0;

          instructions.Clear();

          EESetByte(Convert.ToInt16(CurrentWriteAddress & 0xFF), instructions, iniImage);
          // Ninth clock pulse after the word address fills the device's acknowledge slot; its
          // level is not checked here.
          instructions.Add(iniImage | RegBits.CLK);
          instructions.Add(iniImage);

          // Y runs 1 to 8 because GetCharMy takes 1-based positions.
          for (Y = 1; Y <= 8; Y++)
          {
            if (Y <= Strings.Len(EEImg.Rows[Rx][(int)EEFields.crc])) // length
            {
              EESetByte(GetCharMy(Rx, Y), instructions, iniImage);
            }
            else
            {
              EESetByte(GetCharMy(Rx, Y), instructions, iniImage);
            }
            instructions.Add(iniImage | RegBits.CLK);
            instructions.Add(iniImage);
          }
          IO.SetBlock(Address, instructions.ToArray(), true);
          IO.exactProgress = (100f * Rx) / L;

          EEI2Cheader(eI2C.estop);
          // Pause before the next start so the device can finish writing the block.
          Utils.GTimer.Wait(5);

          if (Rx < L - 1)
            CurrentWriteAddress += 8;
        }
      }
      catch (Exception ex)
      {
        Utils.ExceptionHandler(ex);
        return 0;
      }

      // Returns 1 only when every block was sent; a missing device, a missing acknowledge or an
      // exception returns 0.
      return 1;
    }

    /// <summary>
    /// Reads the image back in up to 8 sequential-read passes, each covering up to 32 rows and
    /// appending rows the table lacks. Returns 1 after a completed read and 0 for an absent device,
    /// a missing acknowledge or an exception.
    /// </summary>
    public override short EEReceive()
    {
      // Every sn starts as STRING255, so rows that are never reached keep it, including when the
      // device is absent.
      foreach (DataRow dr in EEImg.Rows)
      {
        dr[(int)EEFields.sn] = EEPROM.STRING255;
      }

      if (!this.IO.Present) return 0;
      try
      {
        short Rx = 0;
        short NoChars = 0;
        short CurrentReadAddress = 0;
        List<int> instructions = new List<int>();
        short Y = 0;
        bool FullEEPROM = false;
        bool IgnoreLength = false;

        CurrentReadAddress = 0;
        int L = EEImg.Rows.Count;
        IgnoreLength = true;
        int iniImage = (IO.GetImage(Address, 0xFFFF) & ~0x0004);

        // Each pass re-addresses the device: start, write address, word address, repeated start,
        // read address, checking the acknowledge after each step.
        for (Y = 0; Y <= 7; Y++)
        {
          instructions.Clear();
          EEI2Cheader(eI2C.estart);

          instructions.Clear();
          EESetByte(Convert.ToInt16(I2CPreamble | (SubAddress << 1)), instructions, iniImage);
          IO.SetBlock(Address, instructions.ToArray(), false);
          if (EEI2Cheader(eI2C.eAcknowledge) == false) return 0;
          instructions.Clear();
          EESetByte((short)(CurrentReadAddress & 0xFF), instructions, iniImage);
          IO.SetBlock(Address, instructions.ToArray(), false);
          if (EEI2Cheader(eI2C.eAcknowledge) == false) return 0;
          EEI2Cheader(eI2C.estart);
          instructions.Clear();
          EESetByte(Convert.ToInt16(I2CPreamble | (SubAddress << 1) | 1), instructions, iniImage);
          IO.SetBlock(Address, instructions.ToArray(), false);
          if (EEI2Cheader(eI2C.eAcknowledge) == false) return 0;
          int[] x = new int[8];

          instructions.Clear();
          // Clock pulse sent after every byte read, filling the acknowledge slot.
          instructions.Add(iniImage);
          instructions.Add(iniImage | RegBits.CLK);
          instructions.Add(iniImage);
          for (Rx = 0; Rx <= MaxFields; Rx++)
          {
            DataRow dr = null;

            // Row index is 32 * Y + Rx; a missing row is appended and labelled with its index, so
            // row 40 gets boardID "[40]".
            if (32 * Y + Rx > EEImg.Rows.Count - 1)
            {
              dr = EEImg.Rows.Add();
              dr[(int)EEFields.boardID] = "[" + Convert.ToString(32 * Y + Rx) + "]";
            }
            else
              dr = EEImg.Rows[32 * Y + Rx];

            dr[(int)EEFields.sn] = "";
            for (NoChars = 0; NoChars <= 7; NoChars++)
            {
              dr[(int)EEFields.sn] = dr[(int)EEFields.sn].ToString() + Strings.Chr(EEGetByte()).ToString();
              IO.SetBlock(Address, instructions.ToArray(), false);
            }
            // IgnoreLength stays true only while every row read so far equals STRING0.
            if (dr[(int)EEFields.sn].ToString() != EEPROM.STRING0) IgnoreLength = false;
            // A STRING255 row at or after the last original row L - 1 ends the read, and an
            // appended STRING255 row is removed again; reaching row L - 1 also ends it when every
            // row so far was STRING0.
            if (dr[(int)EEFields.sn].ToString() == EEPROM.STRING255)
            {
              if ((32 * Y + Rx) > L - 1)
              {
                FullEEPROM = true;
                EEImg.Rows.RemoveAt(EEImg.Rows.Count - 1);
              }
              else if ((32 * Y + Rx) == L - 1)
                FullEEPROM = true;
            }
            else if (((32 * Y + Rx) == L - 1) && IgnoreLength)
              FullEEPROM = true;
            this.IO.exactProgress = (100f * Rx) / MaxFields;
            // After 32 rows this reaches 256, so the low byte sent by the next pass wraps to 0.
            CurrentReadAddress += 8;
            if (FullEEPROM) break;
          }
          IO.GetBlock(Address, x, false);
          instructions[0] = 1;
          IO.SetBlock(Address, instructions.ToArray(), false);
          EEI2Cheader(eI2C.estop);
          if (FullEEPROM) break;
        }

        return 1;
      }
      catch (Exception ex)
      {
        Utils.ExceptionHandler(ex);
        return 0;
      }
      finally
      {
        // Runs on every exit inside the try, including acknowledge failures, so a partial read is
        // still validated and announced; the absent-device return precedes the try and skips both.
        EECRCValidate();
        RaiseRowsUpdated();
      }
    }

    /// <summary>
    /// Clocks in 8 bits MSB first with 0x04 set: raise CLK, sample DATin, lower CLK. Sampled bits
    /// 0,1,0,0,0,0,0,1 give 0x41. On an exception the bits read so far are returned.
    /// </summary>
    protected byte EEGetByte()
    {
      int CharData = 0;
      try
      {
        for (byte LoopCounter = 0; LoopCounter <= 7; LoopCounter++)
        {
          IO.SetB(this.Address, RegBits.MIdir | RegBits.CLK, RegBits.MIdir | RegBits.CLK);
          int clkState = IO.GetB(this.Address, RegBits.DATin);
          IO.SetB(this.Address, RegBits.MIdir | RegBits.CLK, RegBits.MIdir);
          CharData <<= 1;
          if (clkState != 0)
            CharData |= 1;
        }
      }
      catch (Exception ex)
      {
        Utils.ExceptionHandler(ex);
      }
      return Convert.ToByte(CharData);
    }

    /// <summary>
    /// Drives bus conditions on the low three register bits, bit 0 being data out and bit 1 the
    /// clock.
    /// </summary>
    private bool EEI2Cheader(eI2C State)
    {
      bool ret = false;
      short LoopCounter = 0;
      switch (State)
      {
        case eI2C.estart:
          // Start: data falls while the clock is high (state 3 then 2), then all bits go low.
          IO.SetB(Address, 7, 0x1);
          IO.SetB(Address, 7, 0x3);
          IO.SetB(Address, 7, 0x2);
          IO.SetB(Address, 7, 0x0);
          IO.SetB(Address, 7, 0x0);
          ret = true;
          break;
        case eI2C.eAcknowledge:
          // Sets 0x04 and the clock, treats bit 0x02 reading 0 as an acknowledge, then lowers the
          // clock; IgnoreAcq forces success.
          IO.SetB(Address, 7, 0x6);
          ret = IO.GetB(Address, 2) == 0;
          if (IgnoreAcq) ret = true;
          IO.SetB(Address, 2, 0x0);
          break;
        case eI2C.estop:
          // Stop: data rises while the clock is high (state 2 then 3), then all three bits clear.
          IO.SetB(Address, 7, 0x2);
          IO.SetB(Address, 7, 0x3);
          IO.SetB(Address, 7, 0x0);
          ret = true;
          break;
        case eI2C.ereset:
          // Polls bit 0x02 up to 9 times; success only if it reads nonzero before LoopCounter
          // passes 8.
          for (LoopCounter = 0; LoopCounter <= 8; LoopCounter++)
          {
            if (IO.GetB(Address, 2) != 0) break;
          }
          ret = (LoopCounter <= 8);
          if (IgnoreAcq) ret = true;
          break;
        default: return false;
      }
      return ret;
    }

    /// <summary>
    /// Appends 24 register states per byte, MSB first, each bit as data set, clock high, clock low;
    /// 0xA5 sends 1,0,1,0,0,1,0,1.
    /// </summary>
    private void EESetByte(short CharVal, List<int> buffer, int Img)
    {
      try
      {
        // -7 clears bits 0x02 and 0x04, so every byte starts with the clock low while other image
        // bits are kept.
        Img &= -7;
        for (short LoopCount = 0; LoopCount <= 7; LoopCount++)
        {
          if ((CharVal & 0x80) > 0)
            Img |= RegBits.DATout;
          else
            Img &= ~RegBits.DATout;
          buffer.Add(Img);
          buffer.Add(Img | RegBits.CLK);
          buffer.Add(Img);
          // Masking to 7 bits before shifting keeps the value in 8 bits, so 0x80 always holds the
          // next bit.
          CharVal = Convert.ToInt16((CharVal & 0x7f) << 1);
        }
      }
      catch (Exception ex)
      {
        Utils.ExceptionHandler(ex);
      }
    }
  }
}
