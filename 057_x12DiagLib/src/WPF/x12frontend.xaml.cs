using System.Windows.Controls;
using static x12core.x12FrontEnd;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// Interaction logic for x12frontend.xaml
    /// </summary>
    public partial class x12frontend : Page
    {
        /// <summary>
        /// Created by name through the lookup in MainWindow. Renaming or moving the class breaks
        /// tab creation.
        /// </summary>
        public x12frontend()
        {
            InitializeComponent();
        }
    }
   
}
