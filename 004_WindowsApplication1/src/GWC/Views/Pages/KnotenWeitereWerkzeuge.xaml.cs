/*
 * Code-behind for a page of three tool cards. The constructor keeps the injected view model, makes
 * the page its own data context, and sets each card's title and subtitle from GetText using the
 * system language. Clicking a card fetches the navigation service and opens the matching tool page
 * by its type.
 */
using GWC.ViewModels.Pages;
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Appearance;
using System.Windows.Media.Effects;
using LangNET6;
using GWC.Klassen;

namespace GWC.Views.Pages
{
    public partial class KnotenWeitereWerkzeuge : Page, Wpf.Ui.Controls.INavigableView<Knoten_Weitere_Werkzeuge>
    {
        public Knoten_Weitere_Werkzeuge ViewModel { get; }

        public KnotenWeitereWerkzeuge(Knoten_Weitere_Werkzeuge viewModel)
        {
            ViewModel = viewModel;
            // Bindings resolve against the page, so the view model is reached through the
            // ViewModel property.
            DataContext = this;

            // The named cards and text blocks exist only after this call, so the text assignments
            // must follow it.
            InitializeComponent();
            string BenutzerSprache = string.Empty;
            // One language value serves all six lookups below.
            BenutzerSprache = Tool.SpracheDiesesSystem();

            car_Ausgewählte_Dateien.Content = TranslationNET6.GetText(BenutzerSprache, "ausgewaehlte_dateien_kopieren");
            tb_Ausgewählte_Dateien_Untertitel.Text = TranslationNET6.GetText(BenutzerSprache, "weitere_werkzeuge_subtitle_ausgewaehlte_dateien");

            car_SHA1_Werte.Content = TranslationNET6.GetText(BenutzerSprache, "updateinformationen_ueber_sha1_ordnerwerte");
            tb_SHA1_Werte_Untertitel.Text = TranslationNET6.GetText(BenutzerSprache, "weitere_werkzeuge_subtitle_sha1_ordnerwerte");

            car_Updatedienst_neustarten.Content = TranslationNET6.GetText(BenutzerSprache, "wuauserv_neu_starten");
            tb_Updatedienst_neustarten.Text = TranslationNET6.GetText(BenutzerSprache, "weitere_werkzeuge_subtitle_wuauserv_neu_starten");
        }

        private void card_Ausgewählte_Dateien_kopieren_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Kopieren auswählen Seite
            var _navigationService = App.GetService<INavigationService>();
            _navigationService.Navigate(typeof(AusgewählteDateienKopieren));
        }

        private void card_SHA1_Werte_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Updates SHA1_Werte Seite
            var _navigationService = App.GetService<INavigationService>();
            _navigationService.Navigate(typeof(UpdatesSHA1Werte));
        }

        private void card_Updatedienst_neustarten_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Navigation zur Updatedienst neu starten Seite
            var _navigationService = App.GetService<INavigationService>();
            // Like the other two handlers, this one gets the navigation service at click time
            // through App.GetService and relies on it returning a usable service.
            _navigationService.Navigate(typeof(UpdatedienstNeuStarten));
        }
    }
}
