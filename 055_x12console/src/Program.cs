/*
 * Runs an interactive console that drives a board through clsRootCOM. Main detects boards and
 * initializes the second reported name, if there is one. It then fills functionDict with verb
 * handlers and, if the device reports Present, enters the read-dispatch loop. Each input line is
 * upper-cased and split on spaces, and its first token selects a handler, which gets the whole
 * token array. Handlers parse hex arguments, call the device, and print hex results or move values
 * between text files and the device; exceptions they throw are logged by the loop and the session
 * continues.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using System.Xml;
using x12core;
using NLog;
using NLog.Config;
using NLog.Targets;


namespace x12console
{
    class Program
    {
        /// <summary>
        /// Every handler receives the full token array, so the verb is at index 0 and arguments
        /// start at index 1.
        /// </summary>
        private delegate void mycmdDelegate(clsRootCOM dev, string[] args);
        /// <summary>
        /// Filled once in Main before the loop runs; keys must be upper case because input is
        /// upper-cased before lookup, and HELP lists these keys.
        /// </summary>
        private static Dictionary<string, mycmdDelegate> functionDict = new Dictionary<string, mycmdDelegate>();
        static private Logger logger = LogManager.GetCurrentClassLogger();
        static void Main(string[] args)
        {

            clsRootCOM device = new clsRootCOM();
            string[] boardnames;
            device.DetectAllBoards(out boardnames);
            // With zero or one reported names Initialize is not called, and whether the loop runs
            // then rests only on device.Present.
            if (boardnames.Length > 1)
            {
                device.Initialize(ref boardnames[1]);
            }
            // QUIT is deliberately absent here because RunMessageLoop handles it itself.
            functionDict.Add("GETW", GETW);
            functionDict.Add("SETW", SETW);
            functionDict.Add("GETB", GETB);
            functionDict.Add("SETB", SETB);
            functionDict.Add("SETBLOCK", SETBLOCK);
            functionDict.Add("GETBLOCK", GETBLOCK);
            functionDict.Add("GETIMAGE", GETIMAGE);
            functionDict.Add("RESTOREMAP", RESTOREMAP);
            functionDict.Add("SAVEMAP", SAVEMAP);
            functionDict.Add("HELP", HELP);
            functionDict.Add("TRACE", TRACE);
            if (device.Present)
            {
                Console.WriteLine("Started...");
                RunMessageLoop(device);
            }
            else
            {
                Console.WriteLine("Failed to find/initialize ISI2010");
            }
            Console.WriteLine("program is finished");
        }

        static void RunMessageLoop(clsRootCOM dev)
        {
            bool endProgram = false;
            do
            {
                string cmdline = Console.ReadLine();
                // ReadLine returns null at end of input, which ends the session the same way QUIT
                // does.
                if (cmdline == null)
                {
                    break;
                }
                // File-name arguments are upper-cased too; hex parsing accepts either case.
                cmdline = cmdline.ToUpper();
                try
                {
                    // Repeated spaces produce empty tokens, so "GETW  1A" leaves cmd[1] empty and
                    // int.Parse throws. Unknown verbs are silently ignored.
                    string[] cmd = cmdline.Split(' ');
                    if (cmd[0] == "QUIT")
                    {
                        endProgram = true;

                    }
                    else if (functionDict.ContainsKey(cmd[0]))
                    {
                        functionDict[cmd[0]](dev, cmd);

                    }
                }
                catch (Exception ex)
                {
                    // Missing arguments, bad hex or device errors all land here, so one bad
                    // command never ends the session.
                    logger.Error(ex, "RunMessageLoop " + cmdline);
                }
            } while (!endProgram);
        }

        /// <summary>
        /// TRACE ON enables the Trace level on every configured logging rule, and any other second
        /// token disables it.
        /// </summary>
        private static void TRACE(clsRootCOM dev, string[] cmdParams)
        {
            foreach (var rule in LogManager.Configuration.LoggingRules)
            {
                if (cmdParams[1] == "ON")
                {
                    rule.EnableLoggingForLevel(LogLevel.Trace);

                }
                else
                {
                    rule.DisableLoggingForLevel(LogLevel.Trace);

                }
                LogManager.ReconfigExistingLoggers();
            }

        }

        /// <summary>
        /// Help text comes from the XML documentation file in the working directory, matched by
        /// member name prefix "M:x12console.Program." plus the verb. If that file is absent, only
        /// the two separator lines are printed.
        /// </summary>
        private static void HELP(clsRootCOM dev, string[] cmdParams)
        {
            if (cmdParams[0] == "HELP")
            {
                Console.WriteLine("---");

                if (cmdParams.Length == 1)
                {
                    Console.WriteLine("List of Available Commands (type HELP CMD for more info):");
                    foreach (string cmd in functionDict.Keys)
                    {
                        Console.WriteLine(cmd);
                    }
                }
                else if (functionDict.ContainsKey(cmdParams[1]))
                {
                    string xmlFile = "x12console.XML";
                    if (File.Exists(xmlFile))
                    {
                        string xmlPath = "M:x12console.Program." + cmdParams[1];
                        XmlDocument doc = new XmlDocument();
                        doc.Load(xmlFile);
                        XmlNode node = doc.SelectSingleNode(@"//member[starts-with(@name, '" + xmlPath + @"')]");
                        string help = (node.InnerText);
                        Console.WriteLine(cmdParams[1]);
                        // Multiline makes ^ match at every line start, so each line's XML
                        // indentation is stripped; since \s also matches newlines, blank lines
                        // collapse too.
                        Console.WriteLine(Regex.Replace(help, @"^\s+", "", RegexOptions.Multiline));
                    }
                }
                else
                {
                    Console.WriteLine(String.Format("Could not find {0} command", cmdParams[1]));
                }
                Console.WriteLine("---");
            }
        }
        private static void GETW(clsRootCOM dev, string[] cmdParams)
        {
            // Usage is GETW ADDR with ADDR in hex. For example, "GETW 1A" reads address 26 and
            // prints the result in hex.
            var val = dev.GetW(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber));
            Console.WriteLine(val.ToString("X"));
        }
        private static void SETW(clsRootCOM dev, string[] cmdParams)
        {
            // Usage is SETW ADDR DATA, with both values in hex.
            dev.SetW(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), int.Parse(cmdParams[2], System.Globalization.NumberStyles.HexNumber));
        }
        private static void GETB(clsRootCOM dev, string[] cmdParams)
        {
            // Both arguments are parsed as hex and the result is printed in hex.
            int data = dev.GetB(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), int.Parse(cmdParams[2], System.Globalization.NumberStyles.HexNumber));
            Console.WriteLine(data.ToString("X"));
        }
        private static void SETB(clsRootCOM dev, string[] cmdParams)
        {
            // All three arguments are parsed as hex.
            dev.SetB(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), int.Parse(cmdParams[2], System.Globalization.NumberStyles.HexNumber), int.Parse(cmdParams[3], System.Globalization.NumberStyles.HexNumber));
        }

        /// <summary>
        /// Usage is SETBLOCK ADDR FILE, where the file holds one hex value per line. All lines are
        /// parsed before SetBlock runs, so a blank or bad line throws and nothing is written to the
        /// device.
        /// </summary>
        private static void SETBLOCK(clsRootCOM dev, string[] cmdParams)
        {
            if (File.Exists(cmdParams[2]))
            {
                List<int> Buffer = new List<int>();
                using (System.IO.StreamReader srFile = new System.IO.StreamReader(cmdParams[2]))
                {
                    bool endofsrFile = false;
                    while (!endofsrFile)
                    {
                        if (srFile.EndOfStream)
                            endofsrFile = true;
                        else
                        {
                            string str = srFile.ReadLine();

                            Buffer.Add(int.Parse(str, System.Globalization.NumberStyles.HexNumber));
                        }
                    }
                }
                dev.SetBlock(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), Buffer.ToArray(), true);
            }
            else
            {
                Console.WriteLine("File {0} does not exist", cmdParams[2]);
            }
            return;
        
        }
        private static void GETBLOCK(clsRootCOM dev, string[] cmdParams)
        {
            // The count is decimal while the address is hex, so "GETBLOCK 100 OUT.TXT 16" reads 16
            // values starting at 0x100.
            int[] ArrayBuffer = new int[int.Parse(cmdParams[3], System.Globalization.NumberStyles.Number)];
            dev.GetBlock(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), ArrayBuffer, true);
            using (System.IO.StreamWriter srFile = new System.IO.StreamWriter(cmdParams[2]))
            {
                foreach (int i in ArrayBuffer)
                {
                    // One hex value per line is the same format SETBLOCK reads, so the file can be
                    // written back with SETBLOCK.
                    srFile.WriteLine(i.ToString("X"));
                }
            }

            // Prints the first value read as a quick check on the console.
            Console.WriteLine(ArrayBuffer[0].ToString("X"));
            return;
        }
        private static void GETIMAGE(clsRootCOM dev, string[] cmdParams)
        {
            // Passes the constant 0xFFFF as the second argument, the same value SAVEMAP uses.
            int data = dev.GetImage(int.Parse(cmdParams[1], System.Globalization.NumberStyles.HexNumber), 0xFFFF);
            Console.WriteLine(data.ToString("X"));
        }
        /// <summary>
        /// Usage is SAVEMAP FILE FIRST LAST with an inclusive hex range. For example, "SAVEMAP
        /// M.TXT 10 12" reads 0x10, 0x11 and 0x12. Zero values are skipped, and a FIRST above LAST
        /// leaves an empty file.
        /// </summary>
        private static void SAVEMAP(clsRootCOM dev, string[] cmdParams)
        {
            string fileName = cmdParams[1];
            int firstaddr = int.Parse(cmdParams[2], System.Globalization.NumberStyles.HexNumber);
            int lastaddr = int.Parse(cmdParams[3], System.Globalization.NumberStyles.HexNumber);
            using (StreamWriter writer = new StreamWriter(fileName))
            {
                for (int addr = firstaddr; addr <= lastaddr; addr++)
                {
                    int data = dev.GetImage(addr, 0xFFFF);
                    if (data != 0)
                    {
                        // Writes "ADDR,DATA" in hex, a format RESTOREMAP accepts.
                        writer.WriteLine("{0:X},{1:X}", addr, data);

                    }
                }
            }


        }
        /// <summary>
        /// Replays ADDR,DATA pairs through SetW line by line, so a failing line stops the run with
        /// earlier lines already applied.
        /// </summary>
        private static void RESTOREMAP(clsRootCOM dev, string[] cmdParams)
        {
            string fileName = cmdParams[1];
            using (StreamReader reader = new StreamReader(fileName))
            {
                while (!reader.EndOfStream)
                {
                    var line = reader.ReadLine();
                    char delimiter;
                    // Space wins over tab, and tab wins over comma. So "10, 20" splits on the
                    // space into "10," and "20", and parsing "10," throws.
                    if (line.Contains(" "))
                        delimiter = ' ';
                    else if (line.Contains("\t"))
                        delimiter = '\t';
                    else
                        delimiter = ',';
                    string[] v = line.Split(delimiter);
                    // A blank line splits into a single token, and reading v[1] then throws.
                    int addr = int.Parse(v[0], System.Globalization.NumberStyles.HexNumber);
                    int data = int.Parse(v[1], System.Globalization.NumberStyles.HexNumber);
                    dev.SetW(addr, data);

                }
            }
        }
    }
}
