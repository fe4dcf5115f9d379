/*
 * WPF page that takes its view model through the constructor and exposes it for navigation and
 * XAML bindings.
 */
using BELSATEC.ViewModels.Pages;
using System.Windows.Controls;
using Wpf.Ui.Controls;

namespace BELSATEC.Views.Pages
{
    public partial class UpdatesIntegrieren : Page, INavigableView<Updates_integrieren>
    {
        public Updates_integrieren ViewModel
        {
            get;
        }

        public UpdatesIntegrieren(Updates_integrieren viewModel)
        {
            ViewModel = viewModel;
            // The page itself is the binding source, so XAML binding paths must start with
            // ViewModel.
            DataContext = this;

            InitializeComponent();
        }
    }
}
