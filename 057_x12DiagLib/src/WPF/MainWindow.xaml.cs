/*
 * Main diagnostics window: it builds a tree of the x12main board hierarchy plus a DMM entry, and
 * opens one diagnostic tab per selected board. Selecting a tree node or a tab runs the
 * SelectedBoard setter. That setter rebuilds the EEPROM view model, shows the board's registers,
 * and opens or reselects the board's tab. The tab's view and view model are created by reflection
 * from the static type-keyed table filled in the constructor. Log output goes to an NLog
 * RichTextBox target whose level follows the root view model's logLevel. objx12 stays null until
 * PostStartup creates it, unless it is assigned from outside first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Documents;
using NLog;
using NLog.Config;
using x12core;
using x12core.EEs;
using x12DiagLib.Helper;
using x12DiagLib.Properties;
using x12DiagLib.ViewModel;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {

        // dictionary of assemblies and viewmodels to link when creating X tab
        private static Dictionary<string, myMVVMlookupItem> dictDiagMenus = new Dictionary<string, myMVVMlookupItem>();

        /// <summary>
        /// Holds view and view-model class names relative to assy; DisplayDiagMenu joins them as
        /// assy + "." + name, e.g. "x12DiagLib.ViewModel.x12mainVM".
        /// </summary>
        private class myMVVMlookupItem
        {
            public string assy = "x12DiagLib";
            public string viewFullClass = "";
            public string viewModelFullClass = "";

            public myMVVMlookupItem(string viewFC, string viewModelFC)
            {
                viewFullClass = viewFC;
                viewModelFullClass = viewModelFC;
            }
        }

        /// <summary>
        /// Public so a caller can supply the root object before PostStartup; if it is already set,
        /// PostStartup skips auto-creation and device detection.
        /// </summary>
        public x12core.x12main objx12 = null;
        // assembly name:
        const string assyname = "x12DiagLib";

        /// <summary>
        /// Created once in the constructor; PropChangedHandler reconfigures NLog against it each
        /// time the log level changes.
        /// </summary>
        private WpfRichTextBoxTarget statusLogTarget;
        // used by the SelectedBoard property
        private ix12Board _selectedboard;

        public void PostStartup()
        {
            if (objx12 == null)
            {
                // create automatically 1 x12 object.
                clsRootCOM r = new clsRootCOM();
                // objx12 must be assigned before the detect call below, because selecting a combo
                // item runs cmbDevs_SelectionChanged, which initializes objx12's IO port.
                objx12 = new x12core.x12main();
                x12core.x12main.AttachIOPort(objx12, r);
                // Called directly with a null sender to fill cmbDevs; on first run it selects the
                // first detected device, which initializes the IO port.
                cmdDetect_Click(null, new RoutedEventArgs());
            }
            // PopulateTreeSingle replaces Utils.gMM with a new DMM, so it must run before the
            // DMMType and Connect calls below or those would act on a discarded instance.
            PopulateTreeSingle();
            var st = Settings.Default;
            try
            {
                // Reload rereads the persisted settings, dropping any unsaved in-memory values,
                // before DMM type and startup flags are read.
                st.Reload();
                // The setting is stored as an integer and cast to the DMM type enum.
                Utils.gMM.DMMType = (x12DiagLib.Helper.DMM.DMMTypes)Settings.Default.DMM;
                if (Settings.Default.onStartDMM) Utils.gMM.Connect();
                if (st.onStartFullInit) x12core.x12main.ConnectDeep(objx12);
            }
            catch (Exception ex)
            {
                x12core.Utils.ExceptionHandler(ex);
            }
        }


        #region all the views binded here, and where all is set up
        public MainWindow()
        {
            InitializeComponent();
            GalaSoft.MvvmLight.Threading.DispatcherHelper.Initialize();

            statusLogTarget = new WpfRichTextBoxTarget();
            statusLogTarget.ControlName = "lstStatus";
            statusLogTarget.TargetForm = this;
            statusLogTarget.UseDefaultRowColoringRules = true;
            statusLogTarget.Layout = "[${date:format=HH\\:MM\\:ss} ${level} ${logger} ] \t ${message}";
            // Caps how many log lines the RichTextBox keeps.
            statusLogTarget.MaxLines = 10000;
            statusLogTarget.AutoScroll = true;
            // link the DiagMenus, could be done in each device but this is easier
            if (dictDiagMenus.Count == 0)
            {
                // Keys are full type names from ToString. Every board type that can appear in the
                // tree needs an entry, because DisplayDiagMenu indexes the dictionary directly and
                // would throw on a missing key. The table is static, so only the first window
                // fills it.
                dictDiagMenus.Add(typeof(x12core.x12main).ToString(), new myMVVMlookupItem("WPF.x12main", "ViewModel.x12mainVM"));
                dictDiagMenus.Add(typeof(x12FrontEnd).ToString(), new myMVVMlookupItem("WPF.x12frontend", "ViewModel.x12frontendVM"));
                dictDiagMenus.Add(typeof(x12BiasDTC).ToString(), new myMVVMlookupItem("WPF.x12biasDTCWPF", "ViewModel.x12dtcVM"));
                // These two board types get the empty placeholder view and view model.
                dictDiagMenus.Add(typeof(x12HLCAdaptor).ToString(), new myMVVMlookupItem("WPF.emptyControl","ViewModel.emptyViewModel"));
                dictDiagMenus.Add(typeof(x12RDboard).ToString(), new myMVVMlookupItem("WPF.emptyControl", "ViewModel.emptyViewModel"));
                dictDiagMenus.Add(typeof(x12WRBoard).ToString(), new myMVVMlookupItem("WPF.x12twowriter", "ViewModel.x12twowriterVM"));
                dictDiagMenus.Add(typeof(x12DiagLib.Helper.DMM).ToString(), new myMVVMlookupItem("WPF.DMM", "ViewModel.DMMVM"));
            }
            // Starts with an EEPROM view model built without a list; the SelectedBoard setter
            // replaces it with the selected board's list.
            eeCtrl.DataContext = new x12eeVM();
        }
        #endregion

        /// <summary>
        /// Refreshes the device combo from clsRootCOM detection.
        /// </summary>
        private void cmdDetect_Click(object sender, RoutedEventArgs e)
        {
            string[] devs;
            clsRootCOM r = new clsRootCOM();
            r.DetectAllBoards(out devs);
            var old = cmbDevs.SelectedIndex;
            cmbDevs.Items.Clear();
            // Starts at index 1, so the first detected entry is never listed; e.g. three results
            // list devs[1] and devs[2].
            for (int i = 1; i < devs.Length; i++) cmbDevs.Items.Add(devs[i]);
            // old is read before Clear resets the selection, so the first item is auto-selected
            // only when nothing was selected before.
            if (devs.Length > 0) if (old < 0) cmbDevs.SelectedIndex = 0;
        }


        /// <summary>
        /// Rebuilds the whole tree, a fresh global DMM, and a new root view model as the window's
        /// DataContext.
        /// </summary>
        private void PopulateTreeSingle()
        {
            tvBoards.Items.Clear();
            PopulateTree(tvBoards.Items, objx12);
            Utils.gMM = new x12DiagLib.Helper.DMM();
            AddDeviceToTreeView(tvBoards.Items, Utils.gMM);
            // Item 0 is objx12's node; selecting it raises SelectedItemChanged, which opens the
            // root board's tab.
            var ti = tvBoards.Items[0] as TreeViewItem;
            ti.IsSelected = true;
            
            var rootvm = new x12rootVM();
            rootvm.Model = objx12;
            this.DataContext = rootvm;
            rootvm.PropertyChanged += PropChangedHandler;
            // The handler is subscribed on the line above so that this self-assignment reaches
            // PropChangedHandler and sets the initial log level.
            rootvm.logLevel = rootvm.logLevel; // trigger the logch
        }

        /// <summary>
        /// Maps logLevel 0–3 to Off, Info, Debug or Trace, with any other value treated as Off.
        /// ConfigureForTargetLogging then routes all loggers at or above that level to the
        /// RichTextBox; e.g. 2 shows Debug and higher.
        /// </summary>
        private void PropChangedHandler(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "logLevel")
            {
                LogLevel l;
                switch (((x12rootVM)this.DataContext).logLevel)
                {
                    case 0: l = LogLevel.Off; break;
                    case 1: l = LogLevel.Info; break;
                    case 2: l = LogLevel.Debug; break;
                    case 3: l = LogLevel.Trace; break;
                    default:
                        l = LogLevel.Off; break;
                }
                SimpleConfigurator.ConfigureForTargetLogging(statusLogTarget, l);
            }
        }
        // adds the objx12 to the treeview recursively. 
        private void PopulateTree(ItemCollection tvp, ix12Board x12dev)
        {
            // Depth-first: each child board is added under its parent's tree item, mirroring the
            // Children hierarchy.
            var tvi =  AddDeviceToTreeView(tvp, x12dev);
            foreach (var c in x12dev.Children)
            {
                PopulateTree(tvi.Items, c);
            }
        }

        /// <summary>
        /// Create a  ucLED with correct bindings for the board ix12devbase in the treeview
        /// </summary>
        /// <param name="tvp">A TreeViewItem.items collection of "tvp"</param>
        private TreeViewItem AddDeviceToTreeView(ItemCollection tvp, ix12Board x12dev)
        {
            // The relative paths resolve against the tree item's DataContext, the board, which the
            // LED header inherits.
            Binding b = new Binding("Present");
            Binding b2 = new Binding("DeviceID");

            ucLED led = new ucLED();
            TreeViewItem tvi = new TreeViewItem()
            {
                Header = led,
                DataContext = x12dev
            };
            led.SetBinding(ucLED.TextProperty, b2);
            led.SetBinding(ucLED.IsActiveProperty, b);
            tvp.Add(tvi);
            tvi.IsExpanded = true;
            return tvi;
        }
        
        private void cmbDevs_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // SelectedValue is null when Items.Clear empties the combo during detection, so no
            // initialization is attempted then.
            if (cmbDevs.SelectedValue == null) return;
            var v = cmbDevs.SelectedValue.ToString();
            ((ix12Board)objx12).IO.Initialize(ref v);
        }

        /// <summary>
        /// Address and value are parsed as plain hex digits with no "0x" prefix, e.g. "1F" becomes
        /// 31; non-hex text throws FormatException.
        /// </summary>
        private void cmdWrite_Click(object sender, RoutedEventArgs e)
        {
            ((ix12Board)objx12).IO.SetW(Int32.Parse(txtIOAddr.Text, NumberStyles.HexNumber), Int32.Parse(txtIOWrite.Text, NumberStyles.HexNumber));
        }

        private void cmdRead_Click(object sender, RoutedEventArgs e)
        {
            // Shows the read word as uppercase hex with no leading zeros.
            txtIORead.Text = ((ix12Board)objx12).IO.GetW(Int32.Parse(txtIOAddr.Text, NumberStyles.HexNumber)).ToString("X");
        }

        /// <summary>
        /// Shared by the full-init button and the per-module init button.
        /// </summary>
        private void cmdInit_Click(object sender, RoutedEventArgs e)
        {
            var tvi = tvBoards.SelectedItem as TreeViewItem;
            var rootvm = (x12rootVM)DataContext;
            // With nothing selected, or when called from cmdFullInit, the whole hierarchy is
            // initialized as a long-running task.
            if (tvi == null || sender == cmdFullInit)
            {
                ((ix12Board)rootvm.Model).IO.StartLongTask(() => x12core.x12main.ConnectDeep(objx12), "initializing hdw");
                // initializes everything
                return;
            }

            // Walks from the selected node up to the root, so the root is pushed last and sits on
            // top; e.g. root→frontend→selected pops as root, frontend, selected.
            Stack<ix12Board> childlist = new Stack<ix12Board>();
            do
            {
                childlist.Push((ix12Board)tvi.DataContext);
                tvi = WPFUtils.GetSelectedTreeViewItemParent(tvi);
            } while (tvi != null);
            ((ix12Board)rootvm.Model).IO.StartLongTask(() => x12core.x12main.ConnectDeep(childlist), "initializing hdw module");
        }


        /// <summary>
        /// Selected board created diag menu
        /// </summary>
        public ix12Board SelectedBoard
        {
            get
            {
                return _selectedboard;
            }
            // Every assignment, even of the same board, rebuilds the EEPROM view model and
            // refreshes the register fields; ResetBinding_Click relies on this.
            set
            {
                _selectedboard = value;

                ix12Board board = value;
                var listee = new List<EEPROM>();
                // MakeEEList fills listee with the EEPROMs for this board.
                x12core.x12main.MakeEEList(board, listee);
                eeCtrl.DataContext = new x12eeVM(listee);

                txtStatus.Text = board.StatusRegister.ToString("X");
                txtFirmware.Text = board.FirmwareVersion.ToString("X");
                txtBase.Text = board.baseAddr.ToString("X");


                DisplayDiagMenu(board);

            }
        }

        /// <summary>
        /// Tabs are matched to boards by DataContext reference, giving at most one tab per board.
        /// </summary>
        private void DisplayDiagMenu(ix12Board brd)
        {
            // first check if the tab has already been created.
            bool found = false;
            foreach (TabItem t in tbMain.Items)
            {
                if (t.DataContext == brd)
                {
                    found = true;
                    tbMain.SelectedItem = t;
                    break;
                }
            }
            if (!found)
            {
                // create the view and viewmodel registered for the type of brd
                myMVVMlookupItem n = dictDiagMenus[brd.GetType().ToString()];
                // The type is created by reflection from its full name in assy, so each registered
                // view model needs a public parameterless constructor and must derive from
                // unTypedViewModelBase.
                var vm1 = (unTypedViewModelBase)Activator.CreateInstance(n.assy,  n.assy + "." + n.viewModelFullClass).Unwrap();
                vm1.BModel = brd;
                var vv = (FrameworkElement)Activator.CreateInstance(n.assy,  n.assy + "." + n.viewFullClass).Unwrap();
                // AttentionNeeded is attached on Loaded and detached on Unloaded, so only views
                // currently in the visual tree relay requests to the window.
                vv.Unloaded += V_Unloaded;
                vv.Loaded += V_Loaded;
                vv.DataContext = vm1;
                var t = new CloseableTabItem();
                // Wrapped in a Frame because several registered views are Pages, and WPF hosts a
                // Page only in a Window or Frame.
                t.Content = new Frame() { Content = vv };
                t.SetHeader(new TextBlock() { Text = brd.DeviceID + " ", VerticalAlignment = VerticalAlignment.Center });
                // The tab's DataContext is the board itself, used by the lookup above and by
                // tbMain_SelectionChanged.
                t.DataContext = brd;
                tbMain.Items.Add(t);
                tbMain.SelectedItem = t;
            }
        }

        private void V_Loaded(object sender, RoutedEventArgs e)
        {
            ((unTypedViewModelBase)((FrameworkElement)sender).DataContext).AttentionNeeded += Vm_AttentionNeeded;
        }

        private void V_Unloaded(object sender, RoutedEventArgs e)
        {
            ((unTypedViewModelBase)((FrameworkElement)sender).DataContext).AttentionNeeded -= Vm_AttentionNeeded;
        }

        /// <summary>
        /// Only showEE is handled: the EEPROM passed in objPTR is selected in the shared EEPROM
        /// view model and chkEE is checked.
        /// </summary>
        private void Vm_AttentionNeeded(unTypedViewModelBase.AttnType atp, unTypedViewModelBase sender, object objPTR)
        {
            if (atp == unTypedViewModelBase.AttnType.showEE)
            {
                var brd = (ix12Board)sender.BModel;
                var x = (x12eeVM)eeCtrl.DataContext;
                var ee = (EEPROM)objPTR;
                x.SelectedEE = ee;
                chkEE.IsChecked = true;
            }
        }

        private void tvBoards_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            // NewValue is null when the tree is cleared.
            if (e.NewValue == null) return;
            SelectedBoard = ((TreeViewItem)(e.NewValue)).DataContext as ix12Board;
        }


        private void lstStatus_KeyUp(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape) ((RichTextBox)(sender)).Document.Blocks.Clear();
        }

        /// <summary>
        /// Clearing and restoring DataContext makes the current view re-evaluate all its bindings.
        /// </summary>
        private void ResetBinding_Click(object sender, RoutedEventArgs e)
        {
            if (tbMain.SelectedContent == null) return;
            var v = (FrameworkElement)((Frame)tbMain.SelectedContent).Content;
            var dc = v.DataContext;
            v.DataContext = null; v.DataContext = dc;  // reset the binding
            // Re-running the setter rebuilds the EEPROM view model and register fields; the
            // existing tab is found and reselected, not recreated.
            SelectedBoard = SelectedBoard; // force all the vms to be created again.
        }

        private void btnAbort(object sender, RoutedEventArgs e)
        {
            ((ix12Board)objx12).IO.CTS.Cancel();
        }

        private void tbMain_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var tcc = (TabControl)sender;
            // SelectedIndex is -1 once every tab is closed.
            if (tcc.SelectedIndex < 0) return;
            ix12Board s = (ix12Board)((CloseableTabItem)(tcc.Items[tcc.SelectedIndex])).DataContext;
            // The comparison stops a loop: the setter's DisplayDiagMenu sets SelectedItem, which
            // raises this event again.
            if (s != SelectedBoard) SelectedBoard = s;
        }

        private void cmdClear(object sender, RoutedEventArgs e)
        {
            lstStatus.Document.Blocks.Clear();
        }

        /// <summary>
        /// Removes tabs from the front until the control is empty.
        /// </summary>
        private void CloseAll_Click(object sender, RoutedEventArgs e)
        {
            while (tbMain.Items.Count > 0) tbMain.Items.RemoveAt(0);
        }
    }
}
