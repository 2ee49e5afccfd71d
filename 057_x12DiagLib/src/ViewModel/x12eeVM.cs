/*
 * Presents a list of EEPROM objects and one selected EEPROM to a WPF view through PropertyChanged,
 * and offers commands to restore, back up, erase, write, read and copy the read image to the write
 * image. Every EEPROM command works on either the selected EEPROM or, when AllEE is true, each
 * EEPROM in the list, as chosen by AllEEswitch. Changing the list, the selection or AllEE raises
 * PropertyChanged for each command property, so bindings re-read them and get new DelegateCommand
 * instances. Status text is reported through the selected EEPROM's IO, so most commands expect a
 * selection.
 */
#undef EEPROM_Present

using System.Collections.Generic;
using System.Data;
using x12core;
using System.ComponentModel;
using x12DiagLib.Properties;
using System.Windows.Input;
using System.IO;
using x12core.EEs;


namespace x12DiagLib.ViewModel
{
    class x12eeVM : INotifyPropertyChanged
    {

        List<EEPROM> _eeList;
        public List<EEPROM> EEList
        {
            get { return _eeList; }
            set
            {
                // Reference comparison: assigning the same list instance again raises no
                // notifications.
                if (_eeList == value) return;
                _eeList = value;
                OnPropertyChanged("EERestoreCMD");
                OnPropertyChanged("EEBackupCMD");
                OnPropertyChanged("EEEraseCMD");
                OnPropertyChanged("EEWriteCMD");
                OnPropertyChanged("EEReadCMD");
                OnPropertyChanged("EECopyRtoWCMD");
                OnPropertyChanged("EEList");
            }
        }

        private EEPROM _selectedEE;
        public EEPROM SelectedEE
        {
            get { return _selectedEE; }
            set
            {
                if (_selectedEE == value) return;
                // The getter still returns the old EEPROM here, so the handler is detached from
                // the outgoing selection before the field is replaced.
                if (_selectedEE != null) SelectedEE.EERowsUpdated -= SelectedEE_EERowsUpdated;

                _selectedEE = value;
                OnPropertyChanged("Img");
                OnPropertyChanged("EERestoreCMD");
                OnPropertyChanged("EEBackupCMD");
                OnPropertyChanged("EEEraseCMD");
                OnPropertyChanged("EEWriteCMD");
                OnPropertyChanged("EEReadCMD");
                OnPropertyChanged("EECopyRtoWCMD");
                OnPropertyChanged("EESelected");
                OnPropertyChanged("SelectedEE");
                // The handler is attached only after the field holds the new EEPROM, so row
                // updates from the new selection refresh this view model.
                if (value != null) SelectedEE.EERowsUpdated += SelectedEE_EERowsUpdated;
            }
        }
        /// <summary>
        /// Starts with an empty list and no selection, so Img is null and EESelected is false.
        /// </summary>
        public x12eeVM()
        {
            EEList = new List<EEPROM>();
        }


        bool _allEE;
        public bool AllEE
        {
            get => _allEE;
            set { if (_allEE == value) return;
                _allEE = value; 
                OnPropertyChanged("EERestoreCMD");
                OnPropertyChanged("EEBackupCMD");
                OnPropertyChanged("EEEraseCMD");
                OnPropertyChanged("EEWriteCMD");
                OnPropertyChanged("EEReadCMD");
                OnPropertyChanged("EECopyRtoWCMD");
                OnPropertyChanged("AllEE"); }
        }
        

        /// <summary>
        /// Selects the first EEPROM when the list has any; an empty list leaves SelectedEE null.
        /// </summary>
        public x12eeVM(List<EEPROM> EEs)
        {
            EEList = EEs;
            if (EEs.Count > 0)
            {
                SelectedEE = EEs[0];
            }

        }

        public DataTable Img
        {
            get
            {
                if (SelectedEE != null)
                    return SelectedEE.EEImg;
                else
                    return null;
            }
        }

        /// <summary>
        /// The event may be raised off the UI thread, so the refresh is sent to the application
        /// dispatcher at Background priority, and Invoke waits for it. Setting null and then the
        /// same EEPROM gets past the setter's equality guard twice, so Img and the command
        /// properties are raised again and the handler is detached and reattached.
        /// </summary>
        private void SelectedEE_EERowsUpdated(object sender, System.EventArgs e)
        {
            EEPROM se = (EEPROM)sender;

            System.Windows.Application.Current.Dispatcher.Invoke
                   (System.Windows.Threading.DispatcherPriority.Background,
                    new System.Action(delegate ()
                    {
                        var temp = _selectedEE;
                        SelectedEE = null;
                        SelectedEE = temp;
                    }));
        }

        public ICommand EERestoreCMD
        {
            get
            {
                return new DelegateCommand(EERestore);
            }
        }

        /// <summary>
        /// With AllEE set, returns an array built from the current list; otherwise returns a
        /// one-element array holding SelectedEE.
        /// </summary>
        private EEPROM[] AllEEswitch()
        {
            if (AllEE)
                return EEList.ToArray();
            else
                return new EEPROM[] { SelectedEE };
        }

        void EERestore()
        {
            // PickFile returns an empty string when no file was chosen.
            string file = PickFile(new Microsoft.Win32.OpenFileDialog());

            if (file == null || file == "")
            {
                SelectedEE.IO.UpdateUserStatus("eeprom restore canceled");
                return;
            }

            // The same file is restored into each target; the loop stops at the first failure, and
            // EEPROMs restored before it keep the restored data.
            foreach (EEPROM ee in AllEEswitch())
            {
                if (!ee.FileRestore(file))
                {
                    ee.IO.UpdateUserStatus(string.Format("EEPROM Restore from {0} FAILED", file));
                    return;
                }
            }
            SelectedEE.IO.UpdateUserStatus(string.Format("EEPROM Restore from {0} done", file));
        }





        public ICommand EEBackupCMD
        {
            get
            {
                return new DelegateCommand(EEBackup);
            }
        }

        /// <summary>
        /// Shared by restore and backup: sets an XML filter, starts in the folder kept in settings,
        /// and returns "" when there is no dialog result or the name is empty. After a pick, the
        /// chosen file's folder is saved as the next starting folder; if saving throws, the
        /// exception goes to the handler and the file name is still returned.
        /// </summary>
        string PickFile(Microsoft.Win32.FileDialog d)
        {
            d.DefaultExt = ".xml";
            d.Filter = "XML | *.xml";
            d.InitialDirectory = x12DiagLib.Properties.Settings.Default.EEPROMPath;
            System.Nullable<bool> result = d.ShowDialog();

            if (!result.HasValue || d.FileName == "") return "";

            try
            {
                x12DiagLib.Properties.Settings.Default.EEPROMPath = Path.GetDirectoryName(d.FileName);
                x12DiagLib.Properties.Settings.Default.Save();
            }
            catch (System.Exception e)
            {
                x12core.Utils.ExceptionHandler(e);
            }
            return d.FileName;
        }



        void EEBackup()
        {
            // OverwritePrompt is off, so an existing file can be chosen without a confirmation
            // prompt.
            string file = PickFile(new Microsoft.Win32.SaveFileDialog() { OverwritePrompt = false });

            if (file == null || file == "")
            {
                SelectedEE.IO.UpdateUserStatus("eeprom backup Canceled");
                return;
            }

            // Each target backs up to the same file, and the loop stops at the first failed
            // backup.
            foreach (EEPROM ee in AllEEswitch())
            {
                if (!ee.FileBackup(file))
                {
                    ee.IO.UpdateUserStatus(string.Format("eeprom backup to {0} FAILED", file));
                    return;
                }
            }
            SelectedEE.IO.UpdateUserStatus(string.Format("eeprom backup to {0} complete", file));
        }





        public ICommand EEEraseCMD
        {
            get
            {
                return new DelegateCommand(EEErase);
            }
        }

        void EEErase()
        {
            // The loop runs as a long task started through the selected EEPROM's IO, with a label
            // for the user.
            SelectedEE.IO.StartLongTask(() => { foreach (EEPROM ee in AllEEswitch()) ee.EEErase(32); }, "erasing eeprom");
        }

        public ICommand EEWriteCMD
        {
            get
            {
                return new DelegateCommand(EEWrite);
            }
        }

        public ICommand EEReadCMD
        {
            get
            {
                return new DelegateCommand(EERead);
            }
        }

        public ICommand TakeMetoAppDataCMD
        {
            get
            {
                return new DelegateCommand(TakeMeToAppData);
            }
        }

        public ICommand EECopyRtoWCMD
        {
            get
            {
                return new DelegateCommand(EECopyRtoW);
            }
        }

        /// <summary>
        /// Opens Windows Explorer at the application data folder.
        /// </summary>
        public void TakeMeToAppData()
        {
            string appData = Utils.AppDataPath;
            System.Diagnostics.Process.Start("explorer.exe", appData);
        }


        public void EEWrite()
        {
            // Like erase, the send loop runs through the selected EEPROM's IO as a long task.
            SelectedEE.IO.StartLongTask( () => { foreach (EEPROM ee in AllEEswitch()) ee.EESend(); }, "writing eeprom");          
        }



        public void EERead()
        {

            SelectedEE.IO.StartLongTask(() => { foreach (EEPROM ee in AllEEswitch()) ee.EEReceive(); }, "reading eeprom");
        }

        public void EECopyRtoW()
        {
            // Runs directly on the calling thread, not as a long task.
            foreach (EEPROM ee in AllEEswitch()) ee.EEImageCopyReadToWrite();
        }

        /// <summary>
        /// True whenever SelectedEE is set; the SelectedEE setter raises its change notification.
        /// </summary>
        public bool EESelected { get { return SelectedEE != null; } }

        public event PropertyChangedEventHandler PropertyChanged;
        public virtual void OnPropertyChanged(string propertyName)
        {
            // Copying the delegate to a local first means a handler removed after the null check
            // cannot turn the call into a null invocation.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
