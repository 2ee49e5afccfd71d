/*
 * User control for one bias source whose code-behind only loads its XAML layout.
 */
using System.Windows;
using System.Windows.Controls;
using x12core;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// Interaction logic for x12biasSource.xaml
    /// </summary>
    public partial class x12BiasSource : UserControl
    {
        public x12BiasSource()
        {
            InitializeComponent();
        }
    }
}
