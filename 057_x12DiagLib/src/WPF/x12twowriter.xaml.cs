using System.Windows.Controls;

namespace x12DiagLib.WPF {
    /// <summary>
    /// Interaction logic for x12twowriter.xaml
    /// </summary>
    public partial class x12twowriter : Page {
        public x12twowriter() {
            // InitializeComponent loads the page's markup; named elements stay null until it runs.
            InitializeComponent();
        }
    }
}
