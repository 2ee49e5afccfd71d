using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;

namespace x12core {
    public class StopWatch : Stopwatch {
        public StopWatch() {
            Reset();
        }
        public double ElapsedTimems() { return ElapsedTime; }

        #region "delays"
        public void WaitDoEvents(double ms) {
            if (ms == 0)
                return;
            if (ms>15) {
                if (!IsRunning) Restart();
                var ts1=ElapsedTime;
                x12core.StopWatch.ControlledSleep(Convert.ToInt32(ms-5));
                var ts2=ElapsedTime;
                double dt=0;
                if(ts2<ts1) {
                    dt=5;
                }
                else {
                    dt=ms-(ts2-ts1);
                }

                if(dt>0) Wait((float)dt); 
            }
            else
                Wait(ms);
        }
        /// <summary>
        /// The Wait method delays for the amount of time requested.
        /// </summary>
        /// <seealso cref="Restart()"/>
        /// <param name="ms">
        /// A <see cref="System.Double"/>
        /// </param>
        public void Wait(double ms) {
            var dwFrequency = Stopwatch.Frequency;
            var dwMilliseconds = Convert.ToInt64(ms * (double)dwFrequency / 1000.0);
            var startTicks = ElapsedTicks;

            if(!IsRunning || long.MaxValue-startTicks<=dwMilliseconds) {
                Restart();
                startTicks=ElapsedTicks;
            }

            var finishTicks = startTicks + dwMilliseconds;
            long curTicks=0;
            do{
                curTicks=ElapsedTicks;
            }
            while(curTicks<finishTicks & curTicks>=startTicks);
        }
        #endregion
        public double ElapsedTime {
            get { return ((1000.0*ElapsedTicks)/Stopwatch.Frequency); }
        }
        public void Reset() {
            Restart();
        }

        public void StartTiming() {
            Start();
        }
        public void StopTiming() {
            Stop();
        }

        /// <summary>
        /// Controls the amount of time the program resides in a task
        /// before yielding to other tasks. This is a "friendly" way
        /// to delay without completely stalling other tasks!
        /// </summary>
        /// <param name="ms"></param>
        /// <param name="COMMessagePump">if sleeping in a signle-threaded apartment (STA) as required by COM, set to true to avoid "special case" protection mechanism of .NET. Otherwise system may not sleep at all!</param>
        public static void ControlledSleep(float ms, bool COMMessagePump=false) {
            //Since stopwatch is the inverse of the
            //frequency, then the ticks per ms can be calculated this way
            Int64 dwMilliseconds = (Int64)((ms/1000.0d)*Stopwatch.Frequency);
            if(ms<=0)
                return;

            //Start time
            Stopwatch sw=Stopwatch.StartNew();

            if(ms>15)
            //release control to COM message pump so the
            //system won't hang when the thread gets popped off its stack
            if(COMMessagePump)
                Thread.CurrentThread.Join(TimeSpan.FromMilliseconds(ms));
            else
                Thread.Sleep(TimeSpan.FromMilliseconds(ms));

            //stay in slave loop below until
            while(sw.ElapsedTicks<dwMilliseconds);
        }
    }
}
