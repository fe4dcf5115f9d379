/*
 * Code-behind for the settings page. It stores the injected view model, sets the page as its own
 * data context, and, once the markup is loaded, replaces the text of ten numbered labels with
 * entries looked up for the system language.
 */
using GWC.ViewModels.Pages;
using System.Windows.Controls;
using LangNET6;
using GWC.Klassen;

namespace GWC.Views.Pages
{
    public partial class SettingsPage : Page, Wpf.Ui.Controls.INavigableView<SettingsViewModel>
    {
        public SettingsViewModel ViewModel
        {
            get;
        }

        public SettingsPage(SettingsViewModel viewModel)
        {
            ViewModel = viewModel;
            // Bindings resolve against the page, so settings members are reached through
            // ViewModel.
            DataContext = this;

            InitializeComponent();
            string BenutzerSprache = string.Empty;
            BenutzerSprache = Tool.SpracheDiesesSystem();

            // The label numbers carry no meaning of their own. The key on each line decides which
            // heading a label shows; for example, lbl_6 gets the einstellungen_themeauswahl text.
            lbl_1.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_allgemein");
            lbl_2.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_tokenerweiterung");
            lbl_3.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_dsuc_zeitabstand");
            lbl_4.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_dsuc_versuchsanzahl");
            lbl_5.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_benachrichtigungen");
            lbl_6.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_themeauswahl");
            lbl_7.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_designauswahl");
            lbl_8.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_akzentfarbe");
            lbl_9.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_sprachauswahl");
            lbl_10.Content = TranslationNET6.GetText(BenutzerSprache, "einstellungen_informationen");
        }
    }
}
