using System.Windows.Controls;

namespace x12DiagLib.WPF {
    /// <summary>
    /// Interaction logic for x12writer.xaml
    /// </summary>
    public partial class x12writer : UserControl {
        public x12writer() {
            // Must run first: it builds the control's markup, and named elements are null before
            // it.
            InitializeComponent();
        }
    }
}
