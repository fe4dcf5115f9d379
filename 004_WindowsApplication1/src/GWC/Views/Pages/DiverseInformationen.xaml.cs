/*
 * Code-behind for a WPF UI page that labels its controls with texts looked up by numeric ID in the
 * system language, then opens folders, files or a web page on button clicks. The constructor wires
 * the injected view model, sets the page as its own data context and fills every label and button
 * caption. Each click handler runs its path lookup and process launch on a thread-pool task. The
 * launch goes through explorer.exe, or through the shell for the web page. Paths come from
 * registry values, the user's Documents folder or the temp environment variable.
 */
using LangNET6;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace GWC.Views.Pages
{
    public partial class DiverseInformationen : Page, Wpf.Ui.Controls.INavigableView<ViewModels.Pages.Diverse_Informationen>
    {
        /// <summary>
        /// Required by INavigableView; XAML bindings reach view-model members through this property
        /// because the page itself is the data context.
        /// </summary>
        public ViewModels.Pages.Diverse_Informationen ViewModel { get; }

        public DiverseInformationen(ViewModels.Pages.Diverse_Informationen viewModel)
        {
            ViewModel = viewModel;

            // Binding paths in the XAML therefore resolve against the page, not directly against
            // the view model.
            DataContext = this;

            // Must run before the caption assignments below, because the named controls only exist
            // once the XAML has been loaded.
            InitializeComponent();
            string _Sprachediesessystem = string.Empty;
            // The language is read once and reused for every text lookup in the constructor.
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            lbl_Allgemein_Beschreibung.Content = TranslationNET6.GetText(_Sprachediesessystem, 1610);
            lbl_Pfad_Updateverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 419);
            // Text 1610 goes to the description and each row label gets its own ID, while all
            // seven open buttons share ID 1611 and so show the same caption.
            btn_Öffnen_Updateverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_Programmverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 420);
            btn_Öffnen_Programmverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_Backupverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 421);
            btn_Öffnen_Backupverzeichnis.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_Updatedatei.Content = TranslationNET6.GetText(_Sprachediesessystem, 422);
            btn_Öffnen_Updatedatei.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_Infostxt.Content = TranslationNET6.GetText(_Sprachediesessystem, 423);
            btn_Öffnen_Infostxt.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_ExcludeKB.Content = TranslationNET6.GetText(_Sprachediesessystem, 424);
            btn_Öffnen_ExcludeKB.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
            lbl_WUA_Link.Content = TranslationNET6.GetText(_Sprachediesessystem, 425);
            btn_Öffnen_WUA.Content = TranslationNET6.GetText(_Sprachediesessystem, 1611);
        }

        /// <summary>
        /// Verzeichnis mit den Updates öffnen
        /// </summary>
        private async void btn_UpdateverzeichnisÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            // Moves the registry read and process start off the UI thread; an exception thrown
            // inside the task is rethrown at this await on the UI context.
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                // The "Ziel" registry value holds the update directory; the Updates.csv and
                // Exclude_KB.txt handlers build their paths from the same value.
                _Pfad = Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel");

                // Given a directory, explorer.exe opens a window showing it.
                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Verzeichnis mit der Anwendung öffnen
        /// </summary>
        private async void btn_ProgrammeverzeichnisÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                // Reads a different value under the same registry key, the installation directory.
                _Pfad = Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Installationspfad");

                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Verzeichnis mit den Backups öffnen.
        /// </summary>
        private async void btn_BackupverzeichnisÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                // SpecialFolder.Personal resolves to the user's Documents folder, so the backup
                // folder is Documents\GWC-Backups.
                _Pfad = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "GWC-Backups");

                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Datei Updates.csv mit dem dazugehörigen Programm öffnen
        /// </summary>
        private async void btn_UpdateDateiÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                _Pfad = Path.Combine(Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "Updates.csv");

                // Given a file instead of a folder, explorer.exe opens it with the program
                // associated with its extension, here .csv.
                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Informationsdatei Infos.txt mit dem dazugehörigen Programm öffnen
        /// </summary>
        private async void btn_InformationsDateiÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                // Path.Combine throws ArgumentNullException if the temp variable is not set,
                // because GetEnvironmentVariable then returns null.
                _Pfad = Path.Combine(System.Environment.GetEnvironmentVariable("temp"), "Infos.txt");

                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Excludedatei Exclude_KB.txt mit dem dazugehörigen Programm öffnen
        /// </summary>
        private async void btn_ExcludeDateiÖffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                string _Pfad = string.Empty;
                // Same directory as Updates.csv, with a different file name.
                _Pfad = Path.Combine(Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "Exclude_KB.txt");

                Process.Start("explorer.exe", _Pfad);
            });
        }

        /// <summary>
        /// Anwendung öffnen welche den Link der Microsoft.Update.Agent im Standardbrowser behandelt (also diesen öffnet).
        /// </summary>
        private async void btn_WUA_Link_Öffnen_Click(object sender, RoutedEventArgs e)
        {
            string _Sprachediesessystem = string.Empty;
            _Sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            await Task.Run(() =>
            {
                // UseShellExecute must be true on .NET 6, where it defaults to false; only the
                // shell can open a URL in the default browser.
                Process.Start(new ProcessStartInfo("http://technet.microsoft.com/en-us/library/cc720442.aspx") { UseShellExecute = true });
            });
        }
    }
}
