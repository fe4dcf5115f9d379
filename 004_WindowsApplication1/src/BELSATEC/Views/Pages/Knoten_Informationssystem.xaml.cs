/*
 * Shows two cards that lead to the update information page and the report page. The constructor
 * binds the page to itself and loads the XAML. It then sets each card's heading and subtitle from
 * the translation table for the system language. The click handlers fetch the navigation service
 * and navigate by page type.
 */
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Controls;

using BELSATEC.ViewModels.Pages;
using LangNET6;
using BELSATEC.Klassen;

namespace BELSATEC.Views.Pages
{
    public partial class KnotenInformationssystem : Page, INavigableView<Knoten_Informationssystem>
    {
        public Knoten_Informationssystem ViewModel { get; }

        public KnotenInformationssystem(Knoten_Informationssystem viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            // The controls named below are created by this call, so text assignments placed before
            // it would hit null controls.
            InitializeComponent();
            string systemsprache = string.Empty;
            systemsprache = Tool.SpracheDiesesSystem();
            car_Updateinformationen.Content = TranslationNET6.GetText(systemsprache, 873);
            tb_Updateinformationen_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1744);
            car_Bericht.Content = TranslationNET6.GetText(systemsprache, 874);
            tb_Bericht_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1745);
        }

        #region cards_active
        private void card_Updateinformationen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(UpdateinformationenAnzeigen));
        }

        private void card_Bericht_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(BerichtAnzeigen));
        }
        #endregion
    }
}
