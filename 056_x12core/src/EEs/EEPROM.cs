using System;
using System.Data;
using System.IO;
using Microsoft.VisualBasic;

namespace x12core.EEs
{
    /// <summary>
    /// Image of a board EEPROM: one row per field, holding the field name, the value to write and
    /// the value last read (columns in EEFields order). Each field travels as an 8-byte block.
    /// </summary>
    public abstract class EEPROM : BaseNotifyingModel
    {
        public enum EEINIT { NOTREAD, SUCCESS, BADCRC }

        /// <summary>
        /// An erased block reads as eight 0xFF bytes, a cleared one as eight 0x00 bytes.
        /// </summary>
        public static readonly string STRING255 = new string((char)255, 8);
        public static readonly string STRING0 = new string((char)0, 8);

        public string ID = "";
        public int Address;
        public int SubAddress;
        public int MaxFields = 32;
        public short MemStartAddr;
        public int CRCField = 1;
        public bool IgnoreAcq;
        public clsRootCOM IO;
        public EEINIT Initialized = EEINIT.NOTREAD;
        public DataTable EEImg = new DataTable("EEImg");

        public event EventHandler EERowsUpdated;

        protected EEPROM()
        {
            EEImg.Columns.Add("Item", typeof(string));
            EEImg.Columns.Add("Write", typeof(string));
            EEImg.Columns.Add("Read", typeof(string));
        }

        public abstract short EESend();
        public abstract short EEReceive();

        public void AddItem(string name, string value)
        {
            var dr = EEImg.Rows.Add();
            dr[(int)EEFields.boardID] = name;
            dr[(int)EEFields.crc] = value;
            dr[(int)EEFields.sn] = "";
        }

        public string EEGetField(int field)
        {
            return EEImg.Rows[field][(int)EEFields.crc].ToString();
        }

        public void EESetField(int field, string value)
        {
            EEImg.Rows[field][(int)EEFields.crc] = value;
            OnPropertyChanged("EEImg");
        }

        /// <summary>
        /// The read value without the space or zero padding of its block.
        /// </summary>
        public string EEGetReadField(int field)
        {
            if (field > EEImg.Rows.Count - 1) return "";
            return EEImg.Rows[field][(int)EEFields.sn].ToString().TrimEnd(' ', (char)0);
        }

        public void EEImageCopyReadToWrite()
        {
            foreach (DataRow dr in EEImg.Rows)
                dr[(int)EEFields.crc] = dr[(int)EEFields.sn].ToString().TrimEnd(' ', (char)0);
            RaiseRowsUpdated();
        }

        /// <summary>
        /// Reads the chip unless its image already holds a valid read.
        /// </summary>
        public void EEReceiveOrSkip()
        {
            if (Initialized == EEINIT.SUCCESS) return;
            EEReceive();
        }

        /// <summary>
        /// Character Y (1-based) of the write value of row Rx; past its end the block is padded
        /// with spaces, which the CRC ignores.
        /// </summary>
        protected short GetCharMy(int Rx, int Y)
        {
            string s = EEImg.Rows[Rx][(int)EEFields.crc].ToString();
            if (Y <= s.Length) return (short)(Strings.Asc(s[Y - 1]) & 0xFF);
            return 32;
        }

        private int CalcImageCRC(int column)
        {
            int r = 0;
            for (int i = 0; i < EEImg.Rows.Count; i++)
            {
                if (i == CRCField) continue;
                string s = EEImg.Rows[i][column].ToString().TrimEnd(' ', (char)0);
                Utils.CalcCRC(s, s.Length, ref r);
            }
            return r;
        }

        public void EESetCRC()
        {
            if (CRCField < 0 || CRCField >= EEImg.Rows.Count) return;
            EEImg.Rows[CRCField][(int)EEFields.crc] = CalcImageCRC((int)EEFields.crc).ToString();
        }

        public void EECRCValidate()
        {
            if (CRCField < 0 || CRCField >= EEImg.Rows.Count)
            {
                Initialized = EEINIT.BADCRC;
                return;
            }
            string rd = EEGetReadField(CRCField);
            Initialized = rd == CalcImageCRC((int)EEFields.sn).ToString() ? EEINIT.SUCCESS : EEINIT.BADCRC;
            OnPropertyChanged("Initialized");
        }

        protected void RaiseRowsUpdated()
        {
            if (EERowsUpdated != null)
                EERowsUpdated(this, EventArgs.Empty);
        }

        /// <summary>
        /// Writes every block of the chip erased (0xFF).
        /// </summary>
        public void EEErase(int blocks)
        {
            while (EEImg.Rows.Count < blocks)
                AddItem("[" + EEImg.Rows.Count + "]", "");
            for (int i = 0; i < blocks; i++)
                EEImg.Rows[i][(int)EEFields.crc] = STRING255;
            EESend();
        }

        private string TableName()
        {
            string s = ID;
            foreach (char c in Utils.XMLIllegalChars)
                s = s.Replace(c, '_');
            return s;
        }

        /// <summary>
        /// Stores the write image as one table, named after the chip, in the XML file; other chips'
        /// tables already in the file are kept.
        /// </summary>
        public bool FileBackup(string file)
        {
            try
            {
                var ds = new DataSet("EEPROMs");
                if (File.Exists(file)) ds.ReadXml(file);
                string tn = TableName();
                if (ds.Tables.Contains(tn)) ds.Tables.Remove(tn);
                var t = EEImg.Copy();
                t.TableName = tn;
                ds.Tables.Add(t);
                ds.WriteXml(file, XmlWriteMode.WriteSchema);
                return true;
            }
            catch (Exception ex)
            {
                Utils.ExceptionHandler(ex);
                return false;
            }
        }

        /// <summary>
        /// Copies the write values of this chip's table in the file into the write image.
        /// </summary>
        public bool FileRestore(string file)
        {
            try
            {
                var ds = new DataSet();
                ds.ReadXml(file);
                var t = ds.Tables[TableName()];
                if (t == null) return false;
                for (int i = 0; i < t.Rows.Count; i++)
                {
                    if (i > EEImg.Rows.Count - 1)
                        AddItem(t.Rows[i][(int)EEFields.boardID].ToString(), "");
                    EEImg.Rows[i][(int)EEFields.crc] = t.Rows[i][(int)EEFields.crc].ToString();
                }
                RaiseRowsUpdated();
                return true;
            }
            catch (Exception ex)
            {
                Utils.ExceptionHandler(ex);
                return false;
            }
        }
    }

    /// <summary>
    /// EEPROM on a bit-banged I2C bus.
    /// </summary>
    public abstract class EEPROMI2C : EEPROM
    {
        protected enum eI2C { estart, eAcknowledge, estop, ereset }
    }

    /// <summary>
    /// EEPROM block of one bias source on its DTC's shared I2C chip.
    /// </summary>
    public class x12BiasSourceEE : x12i2cEE
    {
    }
}
