using System;
using System.Collections.Generic;
using x12core.EEs;

namespace x12core
{
    /// <summary>
    /// The x12 tester root: owns the USB port and the two front ends (sides), the high
    /// frequency route and the power monitor.
    /// </summary>
    public class x12main : ix12Board
    {
        private class Regs
        {
            public const int FirmwareVersion = 0xC000;
            public const int Status = 0xC001;
            public const int HFRoute = 0xC002;
            public const int ABHV = 0xC003;
            public const int Monitor = 0xC004;
            public const int ReadBack1 = 0xF002;
            public const int ReadBack2 = 0xF003;
        }
        private class MonitorBits
        {
            public const int Reset = 1 << 0;
            public const int POR = 1 << 1;
            public const int Enable = 1 << 2;
            public const int Done = 1 << 15;
        }

        public x12FrontEnd[] x6FE = new x12FrontEnd[2];

        /// <summary>
        /// Gain of the main board's AC (high frequency) amplifier.
        /// </summary>
        public double ACGain = 1.0;

        public x12main()
        {
            Children.Clear();
            EEPROMs.Clear();
            for (int i = 0; i < x6FE.Length; i++)
            {
                x6FE[i] = new x12FrontEnd(i, this);
                Children.Add(x6FE[i]);
            }
        }

        public override string DeviceID
        {
            get { return "x12 Main"; }
        }

        public override clsRootCOM IO
        {
            get { return base.IO; }
            set
            {
                base.IO = value;
                foreach (var c in Children)
                    c.IO = value;
            }
        }

        public void AttachIOPort(clsRootCOM port)
        {
            IO = port;
        }

        public static void AttachIOPort(x12main board, clsRootCOM port)
        {
            board.AttachIOPort(port);
        }

        public override int FirmwareVersion
        {
            get { return IO == null ? 0 : IO.GetW(Regs.FirmwareVersion); }
        }

        public override int StatusRegister
        {
            get { return IO == null ? 0 : IO.GetW(Regs.Status); }
        }

        /// <summary>
        /// The main board answers when the USB link is up and its bus reads back.
        /// </summary>
        public override void Connect()
        {
            Present = IO.Present && IO.VerifyBus(Regs.ReadBack1, Regs.ReadBack2, DeviceID);
            IO.UpdateUserStatus(DeviceID + (Present ? " FOUND" : " MISSING"));
        }

        /// <summary>
        /// Connects this board and every board below it.
        /// </summary>
        public void ConnectDeep()
        {
            ConnectDeep(this);
        }

        /// <summary>
        /// Connects the boards below board first, so a board that reports its children's presence
        /// sees their fresh state, then board itself.
        /// </summary>
        public static void ConnectDeep(ix12Board board)
        {
            foreach (var c in board.Children)
            {
                if (board.IO.CTS.IsCancellationRequested)
                    return;
                ConnectDeep(c);
            }
            board.Connect();
        }

        /// <summary>
        /// Connects the boards on a path from the root (top of the stack) down, and everything
        /// below the last one.
        /// </summary>
        public static void ConnectDeep(Stack<ix12Board> path)
        {
            while (path.Count > 1)
                path.Pop().Connect();
            if (path.Count == 1)
                ConnectDeep(path.Pop());
        }

        /// <summary>
        /// Adds the EEPROMs of board and of every board below it to list.
        /// </summary>
        public static void MakeEEList(ix12Board board, List<EEPROM> list)
        {
            list.AddRange(board.EEPROMs);
            foreach (var c in board.Children)
                MakeEEList(c, list);
        }

        private int _hfRoute;
        public int HFRoute
        {
            get { return _hfRoute; }
            set
            {
                _hfRoute = value;
                if (IO != null)
                    IO.SetW(Regs.HFRoute, value);
                OnPropertyChanged("HFRoute");
            }
        }

        private int _abhv;
        /// <summary>
        /// Side (0 or 1) whose head voltages reach the A/B high voltage path.
        /// </summary>
        public int ABHVSelector
        {
            get { return _abhv; }
            set
            {
                _abhv = value;
                if (IO != null)
                    IO.SetW(Regs.ABHV, value);
                OnPropertyChanged("ABHVSelector");
            }
        }

        /// <summary>
        /// Resets the supply monitors (with power-on reset when POR) and waits up to one second
        /// for them to report done. False when there is no board or it never reports done.
        /// </summary>
        public bool EnsureResetMonisDone(bool POR)
        {
            if (IO == null || !IO.Present)
                return false;
            int bits = MonitorBits.Reset | (POR ? MonitorBits.POR : 0);
            IO.SetB(Regs.Monitor, MonitorBits.Reset | MonitorBits.POR, bits);
            IO.SetB(Regs.Monitor, MonitorBits.Reset | MonitorBits.POR, 0);
            var sw = new StopWatch();
            while (sw.ElapsedTime < 1000)
            {
                if (IO.GetB(Regs.Monitor, MonitorBits.Done) != 0)
                    return true;
                StopWatch.ControlledSleep(10);
            }
            return false;
        }

        /// <summary>
        /// Arms the power monitor so a supply fault switches the outputs off.
        /// </summary>
        public void SetPWRMonitor()
        {
            if (IO != null)
                IO.SetB(Regs.Monitor, MonitorBits.Enable, MonitorBits.Enable);
        }
    }
}
