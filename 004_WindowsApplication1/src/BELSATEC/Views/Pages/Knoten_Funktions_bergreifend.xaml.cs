/*
 * Presents four cards for cross-function tasks, each leading to its own page. The constructor
 * keeps the injected view model, sets the page as its own data context and loads the XAML. It then
 * writes a translated heading and subtitle into each card, fetching the language once and reusing
 * it for all eight lookups. The click handlers share one pattern: they resolve the navigation
 * service from the application at click time and navigate by page type.
 */
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Controls;

using LangNET6;
using BELSATEC.ViewModels.Pages;
using BELSATEC.Klassen;

namespace BELSATEC.Views.Pages
{
    public partial class KnotenFunktionsübergreifend : Page, INavigableView<Knoten_Funktionsübergreifend>
    {
        public Knoten_Funktionsübergreifend ViewModel { get; }

        public KnotenFunktionsübergreifend(Knoten_Funktionsübergreifend viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            InitializeComponent();
            string systemsprache = string.Empty;
            // The language is read once and reused for every lookup, and the empty initial value
            // is overwritten right away.
            systemsprache = Tool.SpracheDiesesSystem();
            car_Ereignisprotokoll.Content = TranslationNET6.GetText(systemsprache, 412);
            tb_Ereignisprotkoll_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1749);
            car_Aktualisierungen.Content = TranslationNET6.GetText(systemsprache, 1629);
            tb_Aktualisierungen_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1750);
            // Unlike the other cards, this subtitle control has no Untertitel suffix, so code and
            // XAML must keep using exactly this name.
            car_Temp_WSUS.Content = TranslationNET6.GetText(systemsprache, 1010);
            tb_Temp_WSUS.Text = TranslationNET6.GetText(systemsprache, 1751);
            car_Windows_Update_Einstellungen.Content = TranslationNET6.GetText(systemsprache, 906);
            tb_Windows_Update_Einstellungen_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1752);
        }

        #region cards_active
        private void card_Ereignisprotokoll_anzeigen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // The service is looked up on each click rather than stored in a field. The handler
            // therefore depends only on the application's service registry being ready before the
            // page is used.
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(ErgebnisprotokollAnzeigen));
        }

        private void card_Aktualisierungen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(AktualiserungenDurchführen));
        }

        private void card_Temp_WSUS_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(TemporäreWSUSVerbindung));
        }

        private void card_Windows_Update_Einstellungen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(WindowsUpdateEinstellungen));
        }
        #endregion
    }
}
