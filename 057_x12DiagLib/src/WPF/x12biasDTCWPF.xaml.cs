/*
 * Page for the bias DTC board that gives each of the six panels bs0–bs5 its own BiasSrcList entry
 * whenever the page's DataContext changes.
 */
using System.Windows;
using System.Windows.Controls;
using x12DiagLib.ViewModel;

namespace x12DiagLib.WPF
{
    /// <summary>
    /// Interaction logic for x12biasDTC.xaml
    /// </summary>
    public partial class x12biasDTCWPF : Page
    {
        public x12biasDTCWPF()
        {
            InitializeComponent();
            DataContextChanged += (X12biasDTCWPF_DataContextChanged);
        }

        private void X12biasDTCWPF_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // A null DataContext clears all six panels through ?.; a non-null view model needs at
            // least six BiasSrcList entries.
            var v = (x12dtcVM)e.NewValue;
            
            bs0.DataContext = v?.BiasSrcList[0];
            bs1.DataContext = v?.BiasSrcList[1];
            bs2.DataContext = v?.BiasSrcList[2];
            bs3.DataContext = v?.BiasSrcList[3];
            bs4.DataContext = v?.BiasSrcList[4];
            bs5.DataContext = v?.BiasSrcList[5];
        }
    }
}
