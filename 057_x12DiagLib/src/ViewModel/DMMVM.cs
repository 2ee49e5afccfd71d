/*
 * Presents a DMM model to a view: a type list built from the DMM.DMMTypes enum, a command that
 * takes one reading through the model's dmmPtr and shows it as DMMReadback, and VISA address and
 * delay values that are kept in application settings. Setting either of those writes the setting,
 * saves it and then notifies the view.
 */
using System.Collections.Generic;
using System.Windows.Input;
using x12core;
using x12DiagLib.Helper;
using x12DiagLib.Properties;

namespace x12DiagLib.ViewModel {
    class DMMVM : TypedViewModelBase<DMM> {
        public List<KeyValuePair<string, DMM.DMMTypes>> DMMTypeList => Utils.EnumAsDS<DMM.DMMTypes>();
        public ICommand MeasureCMD => new DelegateCommand(Measure);
        double readback;
        public double DMMReadback {
            get {
                return readback;
            }
            set {
                // Assigning an equal value raises no notification.
                if (readback == value) return;
                readback = value;
                OnPropertyChanged(nameof(DMMReadback));
            }
        }
        void Measure() {
            try {
                DMMReadback = Model.dmmPtr.Measure(1, "Enter value from DMM");
            }
            catch (System.Exception ex) {
                // After a failed reading, DMMReadback keeps its previous value.
                ex.ExceptionHandler();
            }
        }
        public string DMMVisaAddress {
            get {
                return Settings.Default.DMMVisaAddress;
            }
            set {
                if (DMMVisaAddress.Equals(value)) return;
                Settings.Default.DMMVisaAddress = value;
                // Saving in the setter persists each change at once rather than at shutdown.
                Settings.Default.Save();
                OnPropertyChanged(nameof(DMMVisaAddress));
            }
        }
        public double Delay_s {
            get {
                return Settings.Default.DMMDelay_s;
            }
            set {
                if (Delay_s == value) return;
                Settings.Default.DMMDelay_s = value;
                Settings.Default.Save();
                OnPropertyChanged(nameof(Delay_s));
            }
        }
    }
}
