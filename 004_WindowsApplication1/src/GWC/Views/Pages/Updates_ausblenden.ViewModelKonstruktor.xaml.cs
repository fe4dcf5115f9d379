/*
 * WPF UI page that takes its view model by constructor and exposes it for navigation and binding.
 */
using System.Windows.Controls;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages
{
public partial class UpdatesAusblenden : Page, INavigableView<ViewModels.Pages.Updates_ausblenden>
    {
        public ViewModels.Pages.Updates_ausblenden ViewModel { get; }
        public UpdatesAusblenden(ViewModels.Pages.Updates_ausblenden viewModel)
        {
            ViewModel = viewModel;
            // Set before InitializeComponent so XAML bindings see the view model as the markup
            // loads.
            DataContext= ViewModel;
            InitializeComponent();
        }
    }
}
