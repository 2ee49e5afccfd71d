using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using NLog;
using NLog.Targets;
using x12core;
using x12DiagLib.Properties;

namespace x12DiagLib
{
    /// <summary>
    /// Marks a view-model property that depends on the named model properties: when one of them changes,
    /// InitModelDependencies has the view model raise this property too.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public class InjectModelDependency : Attribute
    {
        public string[] PropList;
        public InjectModelDependency(params string[] props)
        {
            PropList = props;
        }
    }
}

namespace x12DiagLib.Helper
{
    /// <summary>
    /// The bench multimeter used for calibration, shown in the board tree beside the tester. Manual: the
    /// operator reads the meter and types the value; Visa: an instrument at the saved VISA address, which
    /// this machine has no VISA library to reach, so it is never present.
    /// </summary>
    public class DMM : ix12Board
    {
        public enum DMMTypes { Manual, Visa }

        public interface iDMMMeasure
        {
            double Measure(int averages, string prompt);
        }

        private class ManualDMM : iDMMMeasure
        {
            public double Measure(int averages, string prompt)
            {
                string s = Microsoft.VisualBasic.Interaction.InputBox(prompt, "DMM", "0");
                return double.Parse(s);
            }
        }

        private class VisaDMM : iDMMMeasure
        {
            public double Measure(int averages, string prompt)
            {
                throw new InvalidOperationException("No DMM at " + Settings.Default.DMMVisaAddress);
            }
        }

        private DMMTypes _type = DMMTypes.Manual;
        public iDMMMeasure dmmPtr = new ManualDMM();

        public override string DeviceID => "DMM";

        public DMMTypes DMMType
        {
            get { return _type; }
            set
            {
                _type = value;
                dmmPtr = value == DMMTypes.Manual ? (iDMMMeasure)new ManualDMM() : new VisaDMM();
                Present = false;
                OnPropertyChanged(nameof(DMMType));
            }
        }

        /// <summary>Settle time before each reading, from the saved settings.</summary>
        public float Delay_s => (float)Settings.Default.DMMDelay_s;

        public override void Connect()
        {
            Present = _type == DMMTypes.Manual;
        }

        /// <summary>
        /// Tells the operator how to connect the meter (current or voltage input) before a measurement run.
        /// </summary>
        public void PrepareInputDevice(bool current, string caption = "")
        {
            MessageBox.Show(caption, current ? "DMM: current input" : "DMM: voltage input");
        }
    }

    /// <summary>
    /// NLog target that appends each log line to a RichTextBox (ControlName) of a WPF window (TargetForm),
    /// keeping at most MaxLines lines, coloured by level when UseDefaultRowColoringRules is set.
    /// </summary>
    public class WpfRichTextBoxTarget : TargetWithLayout
    {
        public string ControlName { get; set; }
        public Window TargetForm { get; set; }
        public bool UseDefaultRowColoringRules { get; set; }
        public int MaxLines { get; set; }
        public bool AutoScroll { get; set; }

        protected override void Write(LogEventInfo logEvent)
        {
            string line = RenderLogEvent(Layout, logEvent);
            TargetForm.Dispatcher.BeginInvoke(new Action(() =>
            {
                var box = (RichTextBox)TargetForm.FindName(ControlName);
                var p = new Paragraph(new Run(line)) { Margin = new Thickness(0) };
                if (UseDefaultRowColoringRules)
                {
                    if (logEvent.Level >= LogLevel.Error) p.Foreground = Brushes.Red;
                    else if (logEvent.Level == LogLevel.Warn) p.Foreground = Brushes.Orange;
                    else if (logEvent.Level <= LogLevel.Debug) p.Foreground = Brushes.Gray;
                }
                box.Document.Blocks.Add(p);
                while (MaxLines > 0 && box.Document.Blocks.Count > MaxLines)
                    box.Document.Blocks.Remove(box.Document.Blocks.FirstBlock);
                if (AutoScroll) box.ScrollToEnd();
            }));
        }
    }

    public static class WPFUtils
    {
        /// <summary>The TreeViewItem holding item, or null at the top of the tree.</summary>
        public static TreeViewItem GetSelectedTreeViewItemParent(TreeViewItem item)
        {
            return ItemsControl.ItemsControlFromItemContainer(item) as TreeViewItem;
        }
    }
}
