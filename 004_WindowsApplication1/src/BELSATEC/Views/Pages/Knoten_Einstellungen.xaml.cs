/*
 * Serves as the settings hub page. On construction it keeps the injected view model, binds itself
 * as data context and fills three card headings and subtitles with texts for the system language.
 * Each click handler asks the application's service provider for the navigation service and
 * navigates to a target page type. The page holds no state beyond its view model.
 */
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Controls;

using BELSATEC.ViewModels.Pages;
using LangNET6;

using BELSATEC.Klassen;

namespace BELSATEC.Views.Pages
{
    public partial class KnotenEinstellungen : Page, INavigableView<Knoten_Einstellungen>
    {
        public Knoten_Einstellungen ViewModel { get; }

        public KnotenEinstellungen(Knoten_Einstellungen viewModel)
        {
            ViewModel = viewModel;
            // The page itself, not the view model, is the data context, so XAML bindings have to
            // go through the ViewModel property.
            DataContext = this;

            // This call must come before the text assignments below, because the named controls
            // only exist once the XAML has been loaded.
            InitializeComponent();
            string systemsprache = string.Empty;
            systemsprache = Tool.SpracheDiesesSystem();
            car_Allgemein.Content = TranslationNET6.GetText(systemsprache, 884);
            tb_Allgemein_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1753);
            car_Windows_Update_Agent.Content = TranslationNET6.GetText(systemsprache, 885);
            tb_Windows_Update_Agent_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1754);
            car_Externe_Festplatte.Content = TranslationNET6.GetText(systemsprache, 889);
            tb_Externe_Festplatte_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1755);
        }

        #region cards_active
        private void card_Allgemein_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(Einstellungen));
        }

        private void card_Windows_Update_Agent_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(EinstellungenWUA));
        }

        private void card_Externe_Festplatte_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(StickErstellen));
        }
        #endregion
    }
}
