/*
 * Acts as the hub page for update packages, with four cards: all updates, missing updates and two
 * steps of an installation sequence. The constructor stores the injected view model, makes the
 * page its own data context and loads the XAML. It then fills each card's heading and subtitle
 * with text from the translation table for the current system language. Each click handler
 * resolves the navigation service and navigates to a page type. Nothing on this page enforces
 * doing step 1 before step 2.
 */
using System.Windows.Controls;
using Wpf.Ui.Controls;
using BELSATEC.ViewModels.Pages;
using LangNET6;
using Wpf.Ui.Contracts;
using BELSATEC.Klassen;
namespace BELSATEC.Views.Pages
{
    public partial class KnotenUpdatepaket : Page, INavigableView<Knoten_Updatepaket>
    {
        public Knoten_Updatepaket ViewModel { get; }

        public KnotenUpdatepaket(Knoten_Updatepaket viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            // This call runs after DataContext is set, so bindings resolve against the page as
            // soon as the XAML loads. It runs before the text assignments, which need the named
            // controls.
            InitializeComponent();
            string systemsprache = string.Empty;
            systemsprache = Tool.SpracheDiesesSystem();
            car_Alle_Updates.Content = TranslationNET6.GetText(systemsprache, 865);
            tb_Alle_Updates_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1740);
            car_Fehlende_Updates.Content = TranslationNET6.GetText(systemsprache, 866);
            tb_Fehlende_Updates_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1741);
            car_Installationssequenz_Schritt_1.Content = TranslationNET6.GetText(systemsprache, 972);
            tb_Installationssequenz_Schritt_1_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1742);
            car_Installationssequenz_Schritt_2.Content = TranslationNET6.GetText(systemsprache, 1695);
            tb_Installationssequenz_Schritt_2_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1743);

        }

        #region cards_active
        private void card_Alle_Updates_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(UpdatesAuswählen));
        }

        private void card_Fehlende_Updates_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(UpdatesAuswählenFehlend));
        }

        private void card_Installationssequenz_Schritt_1_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(InstallationssequenzSchritt1));
        }

        private void card_Installationssequenz_Schritt_2_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(InstallationssequenzSchritt2));
        }

        #endregion cards_active
    }
}
