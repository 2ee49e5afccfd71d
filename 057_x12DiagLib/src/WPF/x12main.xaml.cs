using System.Windows.Controls;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// Interaction logic for x12main.xaml
    /// </summary>
    public partial class x12main : Page
    {
        /// <summary>
        /// Created by name through the lookup in MainWindow. Renaming or moving the class breaks
        /// tab creation.
        /// </summary>
        public x12main()
        {
            InitializeComponent();
        }
      
    }
}
