/*
 * Checks x12core with no board. An EEPROM image's CRC accepts fields read back unchanged and
 * rejects an edited one, and a file backup restores into a fresh EEPROM. x12main finds a board
 * only when ISIUCOM_BOARD names one. A failing long task surfaces its exception and clears the
 * busy flag. Each bias range writes its gain code into the register image.
 */
using System;
using System.IO;
using Xunit;
using x12core;
using x12core.EEs;

namespace CSharp.Tests
{
    /// <summary>x12core's own jobs with no board: the EEPROM image CRC and backup file, a failing long task, bias-source range codes.</summary>
    public class X12CoreTests
    {
        [Fact]
        public void EEPROMImageCrcRoundTripAndBackupFile()
        {
            var src = new x12BiasSource(0x100, 0, 0, 0);
            EEPROM ee = src.EE;
            ee.EESetField(0, "12");
            ee.EESetField(2, "SN0042");
            ee.EESetCRC();
            // What was written, read back, validates; one changed character does not.
            foreach (System.Data.DataRow r in ee.EEImg.Rows) r[2] = r[1];
            ee.EECRCValidate();
            Assert.Equal(EEPROM.EEINIT.SUCCESS, ee.Initialized);
            // Changing one character of the serial field is enough to make the CRC fail.
            ee.EEImg.Rows[2][2] = "SN0043";
            ee.EECRCValidate();
            Assert.Equal(EEPROM.EEINIT.BADCRC, ee.Initialized);

            string file = Path.GetTempFileName();
            // GetTempFileName creates the file; deleting it leaves just a unique path for
            // FileBackup to write.
            File.Delete(file);
            Assert.True(ee.FileBackup(file));
            // A fresh source's EEPROM can only get SN0042 from the backup file.
            var other = new x12BiasSource(0x100, 0, 0, 0).EE;
            Assert.True(other.FileRestore(file));
            Assert.Equal("SN0042", other.EEGetField(2));
        }

        [Fact]
        public void MainBoardBusCheckPassesOnTheStandInBoardOnly()
        {
            var board = new x12main();
            board.AttachIOPort(new clsRootCOM());
            string name = "Ezusb-0";
            board.IO.Initialize(ref name);
            board.Connect();
            // With ISIUCOM_BOARD unset, initializing Ezusb-0 and connecting leaves Present false.
            Assert.False(board.Present);

            Environment.SetEnvironmentVariable("ISIUCOM_BOARD", "Ezusb-0,0547,1013");
            try
            {
                string[] names;
                board.IO.DetectAllBoards(out names);
                // Slot 0 stays null and the board appears at index 1, which is why names[1] is
                // passed to Initialize by ref.
                Assert.Equal(new[] { null, "Ezusb-0" }, names);
                board.IO.Initialize(ref names[1]);
                board.Connect();
                Assert.True(board.Present);
            }
            finally { Environment.SetEnvironmentVariable("ISIUCOM_BOARD", null); }
        }

        [Fact]
        public void LongTaskThatThrowsEndsFaultedAndReportsTheError()
        {
            var io = new clsRootCOM();
            var t = io.StartLongTask(() => { throw new InvalidOperationException("no acknowledge"); }, "writing eeprom");
            // Wait wraps the task's exception in an AggregateException whose inner exception is
            // the original.
            var x = Assert.Throws<AggregateException>(() => t.Wait());
            Assert.IsType<InvalidOperationException>(x.InnerException);
            Assert.StartsWith("writing eeprom [error] ", io.Status);
            // The busy flag is cleared even though the task faulted.
            Assert.False(io.HDWBusy);
        }

        [Fact]
        public void BiasRangeWritesItsGainCode()
        {
            var src = new x12BiasSource(0x100, 0, 0, 0);
            src.IO = new clsRootCOM();
            foreach (var c in new[] { (x12BiasSource.ERange.m10th, 0), (x12BiasSource.ERange.mHalf, 1), (x12BiasSource.ERange.mFifth, 2), (x12BiasSource.ERange.mFull, 3) })
            {
                src.BiasRange = c.Item1;
                // The code sits in bits 2 and 3, under the mask 3<<2 = 0xC; for example, mFifth's
                // code 2 reads back as 0x8.
                Assert.Equal(c.Item2 << 2, src.IO.GetImage(src.ctrlAddr, 3 << 2));
                Assert.Equal(c.Item1, src.BiasRange);
            }
        }
    }
}
