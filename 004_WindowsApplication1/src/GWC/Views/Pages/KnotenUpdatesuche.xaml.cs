/*
 * Code-behind for a navigation page with three cards. The constructor stores the injected view
 * model, makes the page its own data context, and fills each card's title and subtitle with text
 * looked up for the system language. Each click handler asks the application for the navigation
 * service and opens a target page by its type.
 */
using GWC.ViewModels.Pages;
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Appearance;
using System.Windows.Media.Effects;
using GWC.Klassen;
using LangNET6;

namespace GWC.Views.Pages
{
    public partial class KnotenUpdatesuche : Page, Wpf.Ui.Controls.INavigableView<Knoten_Updatesuche>
    {
        public Knoten_Updatesuche ViewModel { get; }

        public KnotenUpdatesuche(Knoten_Updatesuche viewModel)
        {
            ViewModel = viewModel;
            // Bindings in the markup resolve against the page itself, so view-model members are
            // reached through the ViewModel property.
            DataContext = this;

            // Must run before the assignments below, because the named controls are only created
            // by InitializeComponent and would not exist earlier.
            InitializeComponent();

            string BenutzerSprache = string.Empty;
            // The language is read once and passed as the first argument to every GetText lookup
            // in this constructor.
            BenutzerSprache = Tool.SpracheDiesesSystem();

            car_Updates_ausschließen.Content = TranslationNET6.GetText(BenutzerSprache, "akualisierungssuche_auschließen");
            tb_Updates_ausschließen_Untertitel.Text = TranslationNET6.GetText(BenutzerSprache, "aktualisierungssuche_auschliessen_subtitle");

            car_Updates_herunterladen.Content = TranslationNET6.GetText(BenutzerSprache, "aktualisierungssuche_herunterladen");
            tb_Updates_herunterladen_Untertitel.Text = TranslationNET6.GetText(BenutzerSprache, "aktualisierungssuche_herunterladen_subtitle");

            car_Updates_ausblenden.Content = TranslationNET6.GetText(BenutzerSprache, "aktualisierungen_ausblenden");
            tb_Updates_ausblenden_Untertitel.Text = TranslationNET6.GetText(BenutzerSprache, "aktualisierungssuche_ausblenden_subtitle");

            // Hidden, unlike Collapsed, keeps the placeholder card's layout space while not
            // drawing it.
            car_Dummy.Visibility = System.Windows.Visibility.Hidden;
            tb_Dummy.Visibility = System.Windows.Visibility.Hidden;
        }

        private void card_Update_ausschließen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Updates ausschließen Seite
            var _navigationService = App.GetService<INavigationService>();
            // The service is fetched from the application on every click rather than kept in a
            // field, and Navigate receives the page type, not an instance.
            _navigationService.Navigate(typeof(UpdatesAusschliessen));
        }

        private void card_Update_herunterladen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Updates suchen und herunterladen Seite
            var _navigationService = App.GetService<INavigationService>();
            _navigationService.Navigate(typeof(DashboardPage));
        }

        private void card_Update_ausblenden_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Updates ausblenden Seite
            var _navigationService = App.GetService<INavigationService>();
            _navigationService.Navigate(typeof(UpdatesAusblenden));
        }
    }
}
