/*
 * Builds the update archive hub page with cards for preparing the update directory and for
 * capturing additional files. After binding and loading the XAML, it translates the texts of those
 * two cards and hides two further cards together with their subtitles. Each click handler resolves
 * the navigation service and opens its target page by type.
 */
using System.Windows.Controls;
using Wpf.Ui.Contracts;
using Wpf.Ui.Controls;

using BELSATEC.ViewModels.Pages;
using LangNET6;
using BELSATEC.Klassen;

namespace BELSATEC.Views.Pages
{
    public partial class KnotenUpdatearchiv : Page, INavigableView<Knoten_Updatearchiv>
    {
        public Knoten_Updatearchiv ViewModel { get; }

        public KnotenUpdatearchiv(Knoten_Updatearchiv viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            InitializeComponent();
            string systemsprache = string.Empty;
            systemsprache = Tool.SpracheDiesesSystem();
            car_Updateverzeichnis_aufbereiten.Content = TranslationNET6.GetText(systemsprache, 1023);
            tb_Updateverzeichnis_aufbereiten_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1739);
            car_Zusätzliche_Dateien.Content = TranslationNET6.GetText(systemsprache, 968);
            tb_Zusätzliche_Dateien_Untertitel.Text = TranslationNET6.GetText(systemsprache, 1738);
            // Hidden, unlike Collapsed, keeps the layout space of these cards, so the positions of
            // the visible cards stay unchanged.
            car_xx.Visibility = System.Windows.Visibility.Hidden;
            tb_xx_Untertitel.Visibility = System.Windows.Visibility.Hidden;
            car_Dummy.Visibility = System.Windows.Visibility.Hidden;
            tb_Dummy.Visibility = System.Windows.Visibility.Hidden;
        }

        #region cards_active
        private void card_Zusätzliche_Dateien_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(ZusätzlicheDateienErfassen));
        }

        /// <summary>
        /// The card is labelled as preparing the update directory but leads to the
        /// UpdateverzeichnisAufgaben page type, so any rename must follow the type.
        /// </summary>
        private void card_Updateverzeichnis_aufbereiten_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var navigationWindow = App.GetService<INavigationService>();
            navigationWindow.Navigate(typeof(UpdateverzeichnisAufgaben));
        }
        #endregion
    }
}
