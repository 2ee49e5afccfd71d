using Quasi97;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Data;
using System.Windows.Forms;
using Q97Shared;

namespace x12TestsApp
{
    /// <summary>
    /// program module
    /// </summary>
    public static class modMain
    {
        private const string ErrModID = "modMain:";

        //////////////////////////////////////////////
        // Hardware options
        //////////////////////////////////////////////
        public const short CONFIGHSA = 1;            
        /// <summary>
        /// These read as bit values (1, 3, 4, 8, 16), but CONFIG2XHGA = 3 overlaps CONFIGHSA, so
        /// testing for it with a single-bit mask also matches CONFIGHSA.
        /// </summary>
        public const short CONFIG2XHGA = 3;
        public const short CONFIG2XBAR = 4;
        public const short CONFIG2XBARG3 = 8;
        public const int CONFIG6xMUX = 16;
        //////////////////////////////////////////////

        public static iTempController ExTemperature = null;             // populated in host code
        public static clsHardwareOption TempHOption = null;             // populated in host code
        private const double TEMPALLOWEDDEVIATION = 2.0;                 // Temp loop able to adjust up to 2 degC
        private const short MAXTEMPLAG = 3;
        public static bool ToggleHEater = false;                        // by default do not toggle heater

        public static bool GSuspendAll = false;
        public static Quasi97.Application qst = null;
        public static ValidateOptions GValidateOption = ValidateOptions.enormal;  // by default
        public static bool ValidateInProgress = false;

        public static Color[] VividColors = new Color[8];
        public static DateTime SavedSystemDate;                         // preserved system date

        public static CStopWatchMM gTimer = new CStopWatchMM();

        /// <summary>
        /// One flag per board slot, indexed 0..5.
        /// </summary>
        public static bool[] BoardPresent = new bool[6];                //For SW config. 6x and FH4x TestNowMUX



        /// <summary>
        /// Generic handler for (runtime) exceptions, optionally writes it to an error log
        /// </summary>
        /// <param name="FuncName"></param>
        /// <param name="ex"></param>
        /// <param name="ErrSource"></param>
        /// <remarks>Generally called by other handlers for a given subsystem</remarks>
        public static void ExceptionHandler(object FuncName, Exception ex, object ErrSource)
        {
            // ErrSource is not used. The dialog title comes from ex.Source.
            MyMesgBox("[" + Convert.ToString(FuncName) + "] " + ex.Message + "\n" + ex.StackTrace + "\n", MessageBoxButtons.OK, ex.Source);
        }


        //
        // Extension methos on TreeView
        //

        /// <summary>
        /// Finds a node by key, returns null if not found
        /// </summary>
        /// <param name="tv"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static TreeNode Lookup(this TreeView tv, object key)
        {
            // Searches all descendant levels and compares Name keys. When several nodes share a
            // key, the first one found wins.
            TreeNode[] tn = tv.Nodes.Find(Convert.ToString(key), true);
            if (tn.Length != 0)
                return tn[0];
            else
                return null;
        }

        /// <summary>
        /// Extension method to to remove a node by key
        /// </summary>
        /// <param name="tv"></param>
        /// <param name="key"></param>
        /// <returns>Returns false if node with the specified key does not exist, returns true if the node exists and is removed</returns>
        public static bool RemoveNode(this TreeView tv, object key)
        {
            TreeNode nodex = Lookup(tv, key);
            if (nodex != null)
            {
                nodex.Remove();
                return true;
            }
            else
                return false;
        }

        /// Application global variables
        public static string AppDataPath;
        public const string Manufacturer = "RenmeMex";

        public static void GetAppDataPath()
        {
            AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\Northwind Test Systems\Quasi97";
        }

        // opens from x12Config
        // accepts a legacy test key list
        public delegate void dOpenTestMenus(string[] keyList);
        public static void OpenTestMenus(string[] keyList)
        {
            try
            {
                // The current test is saved here and put back after DoEvents. Each qualifying key
                // is assigned in turn, so only the last assignment is current when pending UI
                // messages are pumped.
                object orgNet = qst.GetMainModNew.CurTestNet;
                for (int kk = 0; kk <= keyList.Length - 1; kk++)
                {
                    // Keys that already have a test control are skipped. An unknown key in
                    // TestListLegacy can throw, and the catch below shows the message.
                    if (!qst.QuasiParameters.TestControls.ContainsKey(keyList[kk]))
                    {
                        if (qst.QuasiParameters.TestListLegacy[keyList[kk]].NETOBJ)
                            qst.GetMainModNew.CurTestNet = qst.QuasiParameters.TestListLegacy[keyList[kk]].TestPtr;
                    }
                }

                System.Windows.Forms.Application.DoEvents();
                qst.GetMainModNew.CurTestNet = orgNet;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        public static bool Validate(object data, double Min, double max, double resol = 1)
        {
            bool validateRet = false;
            validateRet = false;
            double retval = Convert.ToDouble(data);
            if (retval >= Min && retval <= max && retval % resol == 0)
            {
                validateRet = true;
            }
            return validateRet;
        }

        public static short WholeDiv(short wholepart, short fractionpart)
        {
            short retval = 0;

            // 100/4=25 *4=>100 OK
            // 100/5=20 *5=>100 OK
            // 75/5 = 15 *5 => 75 OK
            // 77/5 = 15 *5 => 75 not OK, need 16

            if ((wholepart % fractionpart) > 0)
                retval = (short)((wholepart / fractionpart) + 1);
            else
                retval = (short)(wholepart / fractionpart);

            return retval;
        }

        public static string ParseNext(ref string sLine, string sDelim)
        {
            int i = 0;
            string sTemp = "";
            string sreturn = "";
            string sSearch = "";
            if (sDelim == "")
            {
                sSearch = " ";
            }
            else
            {
                sSearch = sDelim;
            }

            // i is one-based, with zero meaning not found. With no delimiter the whole line is
            // returned and sLine becomes empty, so repeated calls drain the line.
            i = sLine.IndexOf(sSearch) + 1;
            if (i != 0)
            {
                sreturn = sLine.Substring(0, i - 1);
                // Copies the text after the first delimiter; the length is sLine.Length - (i - 1)
                // - sSearch.Length, so "ab, cd" with ", " leaves "cd". An empty sDelim
                // searches on a space and skips it, so "ab cd" returns "ab" and
                // leaves "cd".
                sTemp = sLine.Substring(sLine.Length - (1 + sLine.Length - (i + sSearch.Length)), 1 + sLine.Length - (i + sSearch.Length));
            }
            else
            {
                sreturn = sLine;
                sTemp = "";
            }

            sLine = sTemp;
            return sreturn;
        }

        /// <summary>
        /// An empty stripchar never matches a one-character substring, so str1 comes back
        /// unchanged.
        /// </summary>
        public static void StripCharFromString(ref string str1, ref string stripchar)
        {
            short idx = 0;
            string tmp = "";
            if (stripchar.Length > 1)
            {
                // Only the first character of stripchar is used, and the caller's variable is
                // shortened too.
                stripchar = stripchar.Substring(0, 1);
            }

            // The loop index is a short, so strings longer than 32767 characters overflow the loop
            // bound.
            for (idx = 1; idx <= (short)str1.Length; idx++)
            {
                if (str1.Substring(idx - 1, 1) != stripchar)
                    tmp += str1.Substring(idx - 1, 1);
            }

            str1 = tmp;
        }

        public static DialogResult MyMesgBox(string Prompt, MessageBoxButtons style = MessageBoxButtons.OK, string title = "x12Tests")
        {
            DialogResult retval = DialogResult.OK;
            // Without a host application this falls back to the standard MessageBox, so messages
            // still show before qst is set.
            if (qst == null)
            {
                // should be unreached
                retval = MessageBox.Show(Prompt, title, style);
            }
            else
            {
                // The host returns an int that is cast straight to DialogResult, so its values
                // must match the DialogResult numbers.
                retval = (DialogResult)qst.UserMsgBox(Prompt, (int)style, title, 0);
            }

            return retval;
        }

        public static short CLogic(bool data)
        {
            // map vb6 --> 0
            short retval = 0;

            if (!data)
            {
                retval = 0;
            }
            else
            {
                retval = 1;
            }

            return retval;
        }

        public static short SelectedOption(RadioButton[] Opt, short MaxIdx)
        {
            // MaxIdx is inclusive and must be less than Opt.Length. The first checked button wins,
            // and -1 means none is checked.
            for (short ii = 0; ii <= MaxIdx; ii++)
            {
                if (Opt[(int)ii].Checked)
                    return ii;
            }

            return (short)-1;
        }

        public static string Parse(ref string StrToParse, string Delim)
        {
            string retval = "";
            short i = 0;
            string temp = "";
            // i is a short, so a delimiter found past position 32766 wraps to a negative value and
            // is treated as not found.
            i = (short)(StrToParse.IndexOf(Delim) + 1);
            if (i > 0)
            {
                temp = StrToParse.Substring(0, i - 1);
                // Keeps what follows the single-character position i, which drops exactly one
                // character after the text before it; a delimiter longer than one character leaves
                // its tail at the front of StrToParse.
                StrToParse = StrToParse.Substring(StrToParse.Length - (StrToParse.Length - i), StrToParse.Length - i);
                retval = temp;
            }
            else
            {
                retval = StrToParse;
                StrToParse = "";
            }

            return retval;
        }

        public enum HDSEnum
        {
            hdnum = 0,
            HDEnab,
            HDLabel,
            HDDispOrder,
            HDDualChanCapable,
            HDChanNum
        }

        public static List<KeyValuePair<short, short>> GenerateHeadOrder(DataTable HeadList)
        {
            List<KeyValuePair<short, short>> retval = new List<KeyValuePair<short, short>>();
            short idx = 0;
            short jdx = 0;
            short maxVal = 0;
            short MinVal = 0;
            short count = 0;

            // Returns null, not an empty list, when there is no host application. Callers must
            // check for both null and empty.
            if (qst == null) { return null; }

            try
            {
                // The sentinels assume display orders lie inside -10000..10000. With an empty
                // table, MinVal stays above maxVal, the loop below never runs, and an empty list
                // comes back.
                maxVal = -10000;
                MinVal = 10000;

                int HDDispOrder = (int)HDSEnum.HDDispOrder;

                for (jdx = 0; jdx <= Convert.ToInt16(HeadList.Rows.Count - 1); jdx++)
                {
                    // The display order column is read by position (HDSEnum.HDDispOrder = 3), not
                    // by name, so the table's column order must match HDSEnum.
                    if (Convert.ToInt16(HeadList.Rows[jdx][HDDispOrder]) > maxVal)
                        maxVal = Convert.ToInt16(HeadList.Rows[jdx][HDDispOrder]);

                    if (Convert.ToInt16(HeadList.Rows[jdx][HDDispOrder]) < MinVal)
                        MinVal = Convert.ToInt16(HeadList.Rows[jdx][HDDispOrder]);
                }

                count = 0;
                // Walks every order value from the smallest to the largest. Each result pair is
                // (row index, display order), sorted by display order. Gaps in the order values
                // are skipped. With duplicate orders only the first matching row is kept, so rows
                // can be dropped.
                for (jdx = MinVal; jdx <= maxVal; jdx++)
                {
                    idx = -1;
                    for (short kdx = 0; kdx <= Convert.ToInt16(HeadList.Rows.Count - 1); kdx++)
                    {
                        if (Convert.ToInt16(HeadList.Rows[kdx][HDDispOrder]) == jdx)
                        {
                            idx = kdx;
                            break;
                        }
                    }
                    if (idx >= 0)
                    {
                        retval.Add(new KeyValuePair<short, short>(idx, jdx));
                        count = (short)(count + 1);
                    }
                }

                return retval;
            }
            catch (Exception ex)
            {
                ExceptionHandler("GenerateHeadOrder", ex, ErrModID);
                return null;
            }
        }

        public static void EnableQSTControls(bool DoEnable)
        {
            if (qst == null)
            {
                // should be unreached
                return;
            }

            try
            {
                qst.GetMainModNew.EnableUIComponents(clsSubModMain.eUIComp.menues, ref DoEnable);
                qst.GetMainModNew.EnableUIComponents(clsSubModMain.eUIComp.Others, ref DoEnable);
                qst.GetMainModNew.EnableUIComponents(clsSubModMain.eUIComp.Toolbar, ref DoEnable);
            }
            catch (Exception ex)
            {
                ExceptionHandler("EnableQSTControls", ex, ErrModID);
            }
        }

        static List<String> QSTStatus_ColStatus = new List<String>();
        public static string QSTStatus
        {
            set
            {
                string csCritical = "";
                try
                {
                    if (qst == null) { return; }

                    csCritical = qst.QstStatus.Message;

                    // A non-empty value pushes the current message onto a stack and shows the new
                    // one. An empty or null value pops and restores the previous message, or shows
                    // "Ready" when the stack is empty. Sets and clears must therefore be paired.
                    if (!String.IsNullOrEmpty(value))
                    {
                        QSTStatus_ColStatus.Insert(0, csCritical);
                        qst.QstStatus.Message = Application.AssemblyName + ": " + value;
                    }
                    else
                    {
                        if (QSTStatus_ColStatus.Count() > 0)
                        {
                            qst.QstStatus.Message = QSTStatus_ColStatus.ElementAt(0);
                            QSTStatus_ColStatus.RemoveAt(0);
                        }
                        else
                        {
                            qst.QstStatus.Message = "Ready";
                        }
                    }
                }
                catch (Exception ex)
                {
                    ExceptionHandler("QSTStatus", ex, ErrModID);
                }
            }
        }

        public static void FillTestItems(DataTable dt, short TFilter)
        {
            try
            {
                foreach (TestShell tshell in qst.QuasiParameters.TestListLegacy.Values)
                {
                    // These two test IDs are always excluded, whatever the filter.
                    if (tshell.TestID == "HGA Lifecycle" || tshell.TestID == "Production")
                        continue;

                    bool include = false;
                    // 0 selects tests with Setup > 0, 1 selects stress modules, and 2 selects the
                    // rest. Any other filter value adds nothing. dt must have columns "D" and "V".
                    switch (TFilter)
                    {
                        case 0:
                            include = tshell.TestPtr != null && tshell.Setup > 0;
                            break;
                        case 1:
                            include = tshell.TestPtr != null && tshell.TestPtr is iStressModule;
                            break;
                        case 2:
                            include = tshell.TestPtr != null && !(tshell.TestPtr is iStressModule);
                            break;
                    }

                    if (include)
                    {
                        DataRow row = dt.NewRow();
                        row["D"] = tshell.TestID + "." + tshell.UserName;
                        row["V"] = tshell.Key;
                        dt.Rows.Add(row);
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler("FillTestItems", ex, ErrModID);
            }
        }

        /// <summary>
        /// Both indices must be in range. A bad index is reported through ExceptionHandler and
        /// leaves the list unchanged, or half-swapped if only the second index is bad.
        /// </summary>
        public static void SwapRows(ref List<ResultNet> RsltList, ref short Item1IDX, ref short item2IDX)
        {
            ResultNet tmp = null;
            try
            {
                tmp = RsltList.ElementAt(Item1IDX);
                RsltList[Item1IDX] = RsltList.ElementAt(item2IDX);
                RsltList[item2IDX] = tmp;
            }
            catch (Exception ex)
            {
                ExceptionHandler("SwapRows", ex, ErrModID);
            }
        }

        /// <summary>
        /// These are bit flags, so combine them with a bitwise OR.
        /// </summary>
        public enum TestFeatures : uint
        {
            SweepEnab = 0x1,
            SweepBiasEnab = 0x2,
            SweepRegistersEnab = 0x4,
            StaticHeadCapable = 0x8,
            AdaptiveParameters = 0x10,
            parametersregistered = 0x20,
            localAbort = 0x40,
            SingleThread = 0x80
        }

        public enum MUXCOMBO
        {
            /// <summary>
            /// Apart from TSTREF, these are whole 8-bit MUX codes, not flags, and are not meant to
            /// be OR-ed together.
            /// </summary>
            TSTREF = 0x1,
            TSTREFpGND = 241,       // relayselnomux
            TSTREFnGND = 240,       // relayselnomux
            rd2pt = 247,        // relayselnomux
            rdup = 50,        // relayselnomux
            rddown = 84,        // relayselnomux
            DFH2PT = 252,       // relayselnomux
            DFH4PT = 153,       // relayselnomux
            ELGA2PT = 253,      // relayselnomux
            ELGA4PT = 186,      // relayselnomux
            ELGB2PT = 254,      // relayselnomux
            ELGb4PT = 219,      // relayselnomux
            iso = 248,      // relayselnomux
            GND = 255       // relayselnomux
        }


        public enum REGBITS
        {
            STAT_PWR = 0x1 << 15,           // Power OK
            STAT_WRFLT0 = 0x1 << 13,        // SafeWrite Fault 0
            STAT_WRFLT1 = 0x1 << 14,        // SafeWrite Fault 1
            STAT_CABLE1 = 0x1 << 12,        // 1st Cable Indicator [ Bit=0 -> Not Connected ]
            STAT_CABLE2 = 0x1 << 11,        // 2nd Cable Indicator [ Bit=0 -> Not Connected ]
            STAT_INDEXt = 0x1 << 10,        // Level of t Index
            STAT_INDEXB = 0x1 << 9,         // Level of base Index
            STAT_CLAMP1 = 0x1 << 8,         // 1st Cable (ELG) Clamp Circuit Fault Indicator [ Bit=1 -> Fault ]
            STAT_CLAMP2 = 0x1 << 7,         // 2nd Cable (Shield circuit only) Clamp Circuit Fault Indicator [ Bit=1 -> Fault ]

            //Writegate Status (16 low bits)
            STAT_INTADDR = 0x7 << 0,        // Interface Address: 0-7

            //DCMEAS register (16 low bits)
            DCMEAS_MUX = 0xFF << 0,         // MUX: 0-255
            /// <summary>
            /// Gain codes 0..7 step by decades from x1, and code 8 selects unity.
            /// </summary>
            DCMEAS_GAIN = 0xF << 8,         // Gain: 0-15: 0->x1 1->x10 ... 7->x10M 8->unity

            //DFH register (16 low bits)
            DFH_VOLTMODE = 0x1 << 0,        // VOLTMODE==0 -> InputVoltage=0
            dfh_currentout = 0x1 << 1,      // currentout==1 -> OutputCurrent=0;
            DFH_VOLTAGEOUT = 0x1 << 2,      // voltageout==0 -> SourceVoltage=0;
            DFH_DYNWRITEGATE = 0x1 << 3,    // WriteCurrent=0 while WRITEGATE goes low...
            dfh_gainctrl = 0x1 << 4,        // control of sensor amplifier gain
            DFH_SENSOR1K = 0x1 << 5,        // Sensor amplifier internal load
            DFH_REFLOADOff = 0x1 << 6,      // Reference Impedance disconnect
            DFH_SOURCEOUT = 0x1 << 7,       // Allows source voltage override
            DFH_NRETURNGROUND = 0x1 << 9,   // Returns Writegate to ground
            DFH_SWITCHCONSTANTFAST = 0x1 << 12, // Sets writecurrent (+ and -) settling to < 1us

            //ELG register (16 low bits)
            ELG_VOLTMODE = 0x1 << 0,        // VOLTMODE==0 -> InputVoltage=0
            elg_CURRENTOUT = 0x1 << 1,      // currentout==1 -> OutputCurrent=0;
            elg_VOLTAGEOUT = 0x1 << 2,      // voltageout==0 -> SourceVoltage=0;
            ELG_DYNWRITEGATE = 0x1 << 3,    // WriteCurrent=0 while WRITEGATE goes low...
            ELG_GAINCTRL = 0x1 << 4,        // control of sensor amplifier gain
            ELG_SENSOR1K = 0x1 << 5,        // Sensor amplifier internal load
            elg_refloadoff = 0x1 << 6,      // Reference Impedance disconnect
            ELG_1SOURCEOUT = 0x1 << 7,      // Allows source voltage override
            ELG_2SOURCEOUT = 0x1 << 8,      // Allows source voltage override for second cable?
            ELG_NRETURNGROUND = 0x1 << 9,   // Returns Writegate to ground
            ELG_SWITCHCONSTANTFAST = 0x1 << 12, // Sets writecurrent (+ and -) settling to < 1us

            //Iso register (16 low bits)
            ISO_MEASPT = 0x7 << 0,          // measurement point (8-DFH, 9-ELG, C-WG, F-Pre 2 (T6 & later)
            iso_DFHGND = 0x1 << 3,          // DFH 200Ohm Resistor grounded when high
            ISO_SHLDGND = 0x1 << 4,         // Shield/ELGW 200Ohm Resistor grounded when high
            ISO_ELG1GND = 0x1 << 5,         // ELG1 200Ohm Resistor grounded when high
            ISO_ELG2GND = 0x1 << 6,         // ELG2 200Ohm Resistor grounded when high
            ISO_WRGNDDN = 0x1 << 7,         // WriteHGND 200Ohm Resistor grounded when high
            ISO_WRGNDUP = 0x1 << 8,         // WriteLGND 200Ohm Resistor grounded when high
            ISO_AUXSENSE = 0x3 << 9,        // Extra Sensor Input into MUX...
            ISO_TST2V = 0x1 << 12,          // TSTREF +2V source running
            ISO_TST200mV = 0x1 << 13,       // TSTREF +200mV source running
            ISO_TST20mV = 0x1 << 14,        // TSTREF +20mV source running

            //acch register (16 low bits)
            ACCH_CHSEL = 0x1 << 0,          // Read Measurements to Channel 0 (low) or 1 (High)
            ACCH_nRDENABLE = 0x1 << 1,      // Read Enable
            ACCH_RnWCH0 = 0x1 << 2,         // Write/nRead Pulse to Flip-Flop.
            ACCH_RnWCH1 = 0x1 << 3,         // Write/nRead Pulse to Flip-Flop.
            ACCH_g1 = 0x1 << 4,             // 'Gamma' Selection, g1 and g2 are outputs of relay driver (if you are on an 2Xsomething it doesn't apply
            ACCH_G2 = 0x1 << 5,             // 'Gamma' Selection, g1 and g2 are outputs of relay driver??
            ACCH_P1L = 0x1 << 6,            // Read Measurements to Preamp LATCH #1
            ACCH_P2L = 0x1 << 7,            // Read Measurements to Preamp LATCH #2
            ACCH_HD0ENAB = 0x1 << 8,        // HeadDriver 1 Enable
            ACCH_HD1ENAB = 0x1 << 9,        // HeadDriver 2 Enable
            ACCH_BIAS = 0x1 << 10,          // Bias Select (HD only)
            ACCH_DIAG = 0x1 << 11,          // Diagnostic Select (HD only)
            ACCH_GRDEN = 0x1 << 12,         // Ground AC Cable
            ACCH_USEELGFORREAD = 0x1 << 13, // Use ELG for Read    REV 4346
            ACCH_ACSTATIC = 0x1 << 14,      // AC static amplitude enable
            ACCH_ADCchnum = 0x1 << 15,      // ADC Channel Number

            //ADC register (8 low bits)
            ADC_AVG = 0xff,                // ADC Averaging Setting

            //Config register
            INT6XCONFIG_INTSEL = 0x7,      // 0..7 interface addressing enabled (0xa0000-0xaffff)
            INT6xCONFIG_SIMWRITE = 0x8,      // allows static writes to previous page of registers to emulate bar.
            int6xSTATUS_POWER = 0x3f,     // bit 0 VM, bit 1 V, bit 2 V, bit 3 V2, bit 4 V1, bit 5 V50
            INT6xSTATUS_SNS = 0xc0,       // bit 6 = CbSNS, bit 7 = C50SNS 
            INT6xTESTEN_5S = 0x3f,        // bit 0 TP1ON, bit 1 TP2ON,bit 2 TP3ON, bit 3 TP4ON, bit 4 AltMode, bit 5 =5S_CB
            int6xTESTEN_RW = 0x3f << 8,       // bit 8 TESTREAD, bit 9 TESTWRITE, bit 10 UNLOCKEE, bit 11 AltOptions, bit 12 WFR1EN, bit 13 WFR2EN
            int6xTESTEN_WRDIS = 0x1 << 14,     // bit 14 WRDisable
            int6xTESTEN_WREN = 0x1 << 15,     // bit 15 WREnable

            // Bias Pulse (Phase 2 CPU)
            BCFG_H0Stress = 0x1 << 0,
            BCFG_H1Stress = 0x1 << 1,
            BCFG_PMon = 0x1 << 2,
            bps_PMon = 0x1 << 4,
        }

        public enum REGS
        {
            STATUSREG = 0x8,           //' Read Only
            SOFTRESET = 0xE,           //' R/W
            I2CEE = 0x18,              //' R/W
            WRHD0 = 0x19,              //' Read Only
            WRHD1 = 0x1A,              //' Read Only
            ADCREG = 0x1B,             //' R/W
            VCLAMPDAC = 0x28,          //' DAC Reg: WriteOnly
            DACa = 0x29,               //' DAC Reg: R/W
            DACb = 0x2A,               //' DAC Reg: R/W
            DACc = 0x2B,               //' DAC Reg: R/W
            DACd = 0x2C,               //' DAC Reg: R/W
            DACALL = 0x2D,             //' DAC Reg: R/W
            DCMEAS = 0x38,             //' R/W
            dfh = 0x39,                //' R/W
            ELG1REG = 0x3A,            //' R/W
            iso = 0x3C,                //' R/W
            acch = 0x3D,               //' R/W
            adcctrl = 0x3E,            //' R/W
            PAGEADDRESS = 0x0F,            //' R/W

            INT6xCONFIG = 0x58,            //' R/W
            INT6xSTATUS = 0x59,            //' R/W
            INT6xTESTENABLE = 0x5A,        //' R/W

            BiasPulseConfig = 0x48,        // R/W
            BiasPulseStatus = 0x49,        // R/W
            BiasPulseOnTime = 0x4A,        // R/W
            BiasPulseOffTime = 0x4B,       // R/W
            BiasPulseCycleCNT = 0x4C,      // R/W
            BiasPulseSTART = 0x4D          // R/W

        }

        public enum ValidateOptions
        {
            enormal = 0,
            eQuiet = 1,
            eSkip = 2,
            eException = 3
        }

        public static float CorrectForReadSenseResistor(float MeasuredV)
        {
            return MeasuredV;
        }

        public static bool TestFail(double RES1, double RES2)
        {
            bool retval = false;
            // Fails only when RES1 is strictly greater than RES2. Equal values pass.
            if (RES1 > RES2)
            {
                retval = true;
            }
            else
            {
                retval = false;
            }

            return retval;
        }

        public static string[] FillResultItems(string TestKey)
        {
            short idx;
            clsQSTTestNET testptr = null;
            TestShell tshell;
            List<String> data = new List<string>();

            if (TestKey == "")
                return null;

            // A TestKey that is not in the list can throw here, before any try block. The cast
            // below returns null on failure instead of raising.
            tshell = qst.QuasiParameters.TestListLegacy[TestKey];

            if (tshell == null)
                return null;
            try
            {
                testptr = (clsQSTTestNET)tshell.TestPtr;
            }
            catch
            {
                return null;
            }

            try
            {
                if (testptr != null)
                {
                    for (idx = 0; idx <= (short)(testptr.colResultNames.Count - 1); idx++)
                        data.Add(testptr.colResultNames[idx].ResultID);
                }

                // A test pointer of null gives an empty array, not null.
                return data.ToArray();
            }
            catch (Exception ex)
            {
                ExceptionHandler("FillResultItems", ex, ErrModID);
                return null;
            }
        }
        public static void ShowNodeEnabled(TreeNode nodex, bool DoEnable)
        {
            if (DoEnable)
                nodex.ForeColor = Color.FromKnownColor(KnownColor.Black);
            else
                nodex.ForeColor = Color.FromKnownColor(KnownColor.White);
        }

        public static void DGVRebind(DataGridView dgv)
        {
            // Clearing and restoring the same DataSource forces the grid to rebuild its columns
            // and rows.
            object oDG = dgv.DataSource;
            dgv.DataSource = null;
            dgv.DataSource = oDG;
            dgv.Refresh();
        }

        public static void DoubleBufferedDGV(DataGridView dgv, bool setting)
        {
            // DoubleBuffered is a protected property, so it is set through reflection with the
            // NonPublic flag.
            dgv.GetType().GetProperty("DoubleBuffered",
                                        System.Reflection.BindingFlags.Instance |
                                        System.Reflection.BindingFlags.NonPublic)
                                        .SetValue(dgv, setting, null);
        }

        public static bool ValidateItem<T>(ref T item, string label, params T[] Subsets) where T : IComparable
        {
            return ValidateItem<T>(GValidateOption, ref item, label, Subsets);
        }
        public static bool ValidateItem<T>(modMain.ValidateOptions valoption, ref T item, string label, params T[] subsets) where T : IComparable
        {
            bool retval = false;
            string mesg = null;
            short i;
            bool OKFlag = false;

            retval = false;
            try
            {
                mesg = label + ". " + item.ToString() + " is out of range: ";
                OKFlag = false;
                // subsets holds inclusive pairs: [min0, max0, min1, max1, ...]. An odd length
                // throws IndexOutOfRange on the last pair, which the catch below reports. The item
                // passes if it falls in any pair. For example, 7 against {0,5, 10,20} fails both
                // pairs, and 12 passes the second.
                for (i = 0; i < subsets.Length; i += 2)
                {
                    T Min = subsets[i];
                    T max = subsets[i + 1];
                    mesg = mesg + (Min.ToString() + " .. " + max.ToString() + "; ");
                    // Non-short-circuit & runs both CompareTo calls. The result is the same as
                    // with &&.
                    if ((item.CompareTo(Min) >= 0) & (item.CompareTo(max) <= 0))
                    {
                        // item valid
                        OKFlag = true;
                        break;
                    }
                }

                if (!OKFlag)
                {
                    // In quiet mode an out-of-range item is clamped into the first pair only, even
                    // when there are several pairs, and the call reports success. For example, 7
                    // with {0,5, 10,20} becomes 5.
                    if (valoption == ValidateOptions.eQuiet)
                    {
                        T Min = subsets[0];
                        T maxVal = subsets[1];

                        if (item.CompareTo(Min) < 0)
                            item = Min;
                        if (item.CompareTo(maxVal) > 0)
                            item = maxVal;
                        return true;
                    }
                    if (valoption == ValidateOptions.enormal)
                    {
                        MyMesgBox(mesg);
                        return false;
                    }
                    if (valoption == ValidateOptions.eException)
                    {
                        return false;
                    }

                    // eSkip, and any other option, accepts the out-of-range value unchanged.
                    return true;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                // After an exception the result is false, whatever the option.
                ExceptionHandler(ex);
            }

            return retval;
        }

        public static void ExceptionHandler(Exception ex)
        {
            MyMesgBox("[" + ex.Source + "] " + ex.Message + "\n" + ex.StackTrace + "\n");
        }

        public static bool gTestNotAvailable(clsQSTTestNET tptr)
        {
            tptr.TestNAReason = "";
            // With no tester hardware present, the test is reported as available. The x12HGA check
            // only runs when hardware is there.
            if (!qst.QSTHardware.Present) { return false; }

            // The cast throws if x12HGA is not a clsDefTConfig.
            if (!((clsDefTConfig)qst.x12HGA).Present)
            {
                tptr.TestNAReason = "x12HGA tooling is missing";
                return true;
            }
            return false;
        }


        /// <summary>
        /// These are bit flags and can be combined.
        /// </summary>
        public enum CustomLogEnum
        {
            // tells us what to do upon export|log
            LogLastRawDataOnly = 1 << 0,         // only include raw data of first head (indexed 0)
            SkipStats = 1 << 1,                                 // skip adding stats

            SkipRawResults = 1 << 2,                            // skips (from output) results marked as raw
            SkipPlots = 1 << 3,                                // no plotting data added
            ForceHeader = 1 << 4,                               // adds column names to header line
            SkipRawData = 1 << 5,                               // skips (from output) raw data
            improductiontype = 1 << 6,                          // indicates its a production result
        }


        public enum DUTINTERFMODE
        {
            TRISTATEGND = 0,
            TRISTATEUNGND = 1,
            NORMALGND = 2,
            NORMALUNGND = 3 /* wire mux disconnected from utility ground to allow utility ground to be at 5v */

        }

        public enum HeadType
        {
            UP = 1,
            DOWN = 0
        }
    }
}
