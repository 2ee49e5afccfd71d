/*
 * Holds summary statistics of a buffer of ADC readings for binding. CalcADCStats takes the
 * buffer's maximum, minimum and mean, multiplies each by 1000 and stores them through private
 * setters that raise a change notification only when the value differs. ID starts as "-" and can
 * be set from inside the assembly.
 */
using System;
using x12core;
using System.Linq;
using GalaSoft.MvvmLight.Messaging;

namespace x12DiagLib.ViewModel
{
   class ReadADCVM : TypedViewModelBase<x12main>
    {
        double _ADCMax;
        double _ADCMin;
        double _ADCAvg;
        string _ID;

        public double ADCMax
        {
            get
            {
                return _ADCMax;
            }
            private set
            {
                if (_ADCMax == value)
                    return;
                _ADCMax = value;
                OnPropertyChanged();
            }
        }

        public double ADCMin
        {
            get
            {
                return _ADCMin;
            }
            private set
            {
                if (_ADCMin == value)
                    return;
                _ADCMin = value;
                OnPropertyChanged();
            }
        }

        public double ADCAvg
        {
            get
            {
                return _ADCAvg;
            }
            private set
            {
                if (_ADCAvg == value)
                    return;
                _ADCAvg = value;
                OnPropertyChanged();
            }
        }

        public string ID
        {
            get
            {
                return _ID;
            }
            internal set
            {
                if (string.Equals(_ID, value))
                    return;
                _ID = value;
                OnPropertyChanged();
            }
        }

        public void CalcADCStats(double[] buf)
        {
            // A null or empty buffer throws here, before any statistic changes. Example: {0.0012,
            // 0.0018} gives ADCMax about 1.8, ADCMin about 1.2 and ADCAvg about 1.5.
            ADCMax = 1000 * buf.Max();
            ADCMin = 1000 * buf.Min();
            ADCAvg = 1000 * buf.Average();

        }

        public ReadADCVM() : base()
        {
            ID = "-";
        }
    }
}
