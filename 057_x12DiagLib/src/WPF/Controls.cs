/*
 * Code-built WPF controls for the diagnostics: a tree entry with a lamp and a name, a tab with its
 * own close button, a text box that commits on Enter, a placeholder page, and the multimeter and
 * EEPROM pages. The two pages build their controls in code and bind them by property path to
 * whatever view model is their DataContext. A misspelt or renamed path is therefore only reported
 * in the binding trace at run time, not caught by the compiler. Neither page sets a DataContext
 * itself, so the host must supply it.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Windows.Controls.Primitives;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// A board's entry in the tree: a lamp (green when IsActive, the board present) and its name.
    /// </summary>
    public class ucLED : UserControl
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text", typeof(string), typeof(ucLED), new PropertyMetadata(""));
        /// <summary>
        /// The callback runs only when the value changes, so the false default relies on lamp
        /// already starting DarkRed. Setting IsActive true and then false turns it LimeGreen and
        /// back.
        /// </summary>
        public static readonly DependencyProperty IsActiveProperty =
            DependencyProperty.Register("IsActive", typeof(bool), typeof(ucLED), new PropertyMetadata(false, (d, e) => ((ucLED)d).lamp.Fill = (bool)e.NewValue ? Brushes.LimeGreen : Brushes.DarkRed));

        /// <summary>
        /// Field initializers run before the constructor and before any property callback, so lamp
        /// already exists whenever the IsActive callback reaches it.
        /// </summary>
        private readonly Ellipse lamp = new Ellipse { Width = 10, Height = 10, Fill = Brushes.DarkRed, Margin = new Thickness(0, 0, 4, 0) };

        public string Text { get { return (string)GetValue(TextProperty); } set { SetValue(TextProperty, value); } }
        public bool IsActive { get { return (bool)GetValue(IsActiveProperty); } set { SetValue(IsActiveProperty, value); } }

        public ucLED()
        {
            var t = new TextBlock();
            // The binding's source is the control itself, so the caption follows Text even when
            // the DataContext is a board view model.
            t.SetBinding(TextBlock.TextProperty, new Binding("Text") { Source = this });
            var p = new StackPanel { Orientation = Orientation.Horizontal };
            p.Children.Add(lamp);
            p.Children.Add(t);
            Content = p;
        }
    }

    /// <summary>A tab whose header carries a close button that removes the tab.</summary>
    public class CloseableTabItem : TabItem
    {
        public void SetHeader(UIElement header)
        {
            var p = new StackPanel { Orientation = Orientation.Horizontal };
            var close = new Button { Content = "x", Padding = new Thickness(2, 0, 2, 0) };
            // Parent is read when the button is clicked, so by then the tab must be a logical
            // child of an ItemsControl that holds it in Items, such as a TabControl it was added
            // to directly.
            close.Click += (s, e) => ((ItemsControl)Parent).Items.Remove(this);
            p.Children.Add(header);
            p.Children.Add(close);
            Header = p;
        }
    }

    /// <summary>A text box that hands its text to its binding when Enter is pressed.</summary>
    public class TextBoxEnter : TextBox
    {
        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            // A TextBox's Text binding updates its source only on lost focus by default; this also
            // pushes it on Enter, and does nothing when Text has no binding.
            if (e.Key == Key.Enter)
                GetBindingExpression(TextProperty)?.UpdateSource();
        }
    }

    /// <summary>The page of a board with nothing of its own to show.</summary>
    public class emptyControl : UserControl
    {
        public emptyControl()
        {
            Content = new TextBlock { Text = "No diagnostics for this board.", Margin = new Thickness(8) };
        }
    }

    /// <summary>The multimeter's page (DMMVM): type, VISA address, settle time, a test reading.</summary>
    public class DMM : UserControl
    {
        public DMM()
        {
            var p = new StackPanel { Margin = new Thickness(4) };
            // Key is shown and Value is selected, matching the KeyValuePair lists that
            // Utils.EnumAsDS builds.
            var type = new ComboBox { DisplayMemberPath = "Key", SelectedValuePath = "Value" };
            type.SetBinding(ItemsControl.ItemsSourceProperty, "DMMTypeList");
            // Writing DMMType swaps the measuring object and marks the meter not present until it
            // is connected again.
            type.SetBinding(Selector.SelectedValueProperty, "Model.DMMType");
            var addr = new TextBox();
            addr.SetBinding(TextBox.TextProperty, "DMMVisaAddress");
            var delay = new TextBox();
            delay.SetBinding(TextBox.TextProperty, "Delay_s");
            var measure = new Button { Content = "Measure" };
            measure.SetBinding(Button.CommandProperty, "MeasureCMD");
            var reading = new TextBlock();
            reading.SetBinding(TextBlock.TextProperty, "DMMReadback");
            foreach (UIElement e in new UIElement[] { new Label { Content = "Type" }, type, new Label { Content = "VISA address" }, addr,
                new Label { Content = "Settle time (s)" }, delay, measure, reading })
                p.Children.Add(e);
            Content = p;
        }
    }

    /// <summary>
    /// The EEPROM panel (x12eeVM): the chips of the selected board, the selected chip's image (item, write
    /// and read values) and its read / write / copy / erase / backup / restore commands.
    /// </summary>
    public class ucEEWPF : UserControl
    {
        public ucEEWPF()
        {
            var d = new DockPanel { Width = 320 };
            var list = new ComboBox { DisplayMemberPath = "ID" };
            list.SetBinding(ItemsControl.ItemsSourceProperty, "EEList");
            list.SetBinding(Selector.SelectedItemProperty, "SelectedEE");
            var all = new CheckBox { Content = "All EEPROMs" };
            all.SetBinding(ToggleButton.IsCheckedProperty, "AllEE");
            var cmds = new WrapPanel();
            foreach (var c in new[] { "Read", "Write", "CopyRtoW", "Erase", "Backup", "Restore" })
            {
                var b = new Button { Content = c, Margin = new Thickness(2) };
                // Each name yields a command path, so "CopyRtoW" binds to EECopyRtoWCMD.
                b.SetBinding(Button.CommandProperty, "EE" + c + "CMD");
                cmds.Children.Add(b);
            }
            var grid = new DataGrid { AutoGenerateColumns = true };
            grid.SetBinding(ItemsControl.ItemsSourceProperty, "Img");
            // The three top-docked children stack in the order they are added.
            DockPanel.SetDock(list, Dock.Top);
            DockPanel.SetDock(all, Dock.Top);
            DockPanel.SetDock(cmds, Dock.Top);
            d.Children.Add(list);
            d.Children.Add(all);
            d.Children.Add(cmds);
            // The grid is added last, so it fills the remaining space because a DockPanel lets its
            // last child fill by default.
            d.Children.Add(grid);
            Content = d;
        }
    }
}
