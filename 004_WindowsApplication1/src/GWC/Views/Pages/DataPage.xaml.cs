/*
 * Hosts the data page, storing the injected view model and acting as its own DataContext so XAML
 * binds through ViewModel.
 */
using GWC.ViewModels.Pages;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages
{
    public partial class DataPage : INavigableView<DataViewModel>
    {
        public DataViewModel ViewModel
        {
            get;
        }

        public DataPage(DataViewModel viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            InitializeComponent();
        }
    }
}
