/*
 * Restarts the update service from a single button by running GWC_Functions.UpdatedienstNeustart
 * on a worker thread, while the progress bar, taskbar and status label show a busy state. On
 * failure, the exception message replaces the status label and the controls are restored. On
 * success, the label shows key 1599 with the current local time, and an event-log entry and a
 * toast follow. Texts come from LangNET6 lookups keyed by the system language code.
 */
using GWC_Functions;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using System;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Wpf.Ui.Controls;
namespace GWC.Views.Pages
{
    public partial class UpdatedienstNeuStarten : Page, INavigableView<Updatedienst_neu_starten>
    {
        /// <summary>
        /// Get-only, assigned once in the constructor and reachable from markup bindings because
        /// the DataContext is the page.
        /// </summary>
        public Updatedienst_neu_starten ViewModel
        {
            get;
        }

        public UpdatedienstNeuStarten(Updatedienst_neu_starten viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;
            InitializeComponent();

            string sprache = string.Empty;
            sprache = Tool.SpracheDiesesSystem();
            // The labels are localized once at construction, using the language code read just
            // above.
            lbl_Updatedienst_neustarten.Content = LangNET6.TranslationNET6.GetText(sprache, 1009);
            lbl_Aufgaben_Beschreibung.Content = LangNET6.TranslationNET6.GetText(sprache, 1595);
            lbl_Updatedienst_neustarten_Status.Content = LangNET6.TranslationNET6.GetText(sprache, 1596);
            btn_Updateverzeichnis_Aufbereiten.Content = LangNET6.TranslationNET6.GetText(sprache, 1596);
            btn_Updateverzeichnis_Aufbereiten.Content = LangNET6.TranslationNET6.GetText(sprache, 1551);

        }

        /// <summary>
        /// The button stays disabled from the start of the restart until it either fails or
        /// succeeds, so a second restart cannot begin while one is running.
        /// </summary>
        private async void btn_Updateverzeichnis_Aufbereiten_Click(object sender, RoutedEventArgs e)
        {

            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            pgr_Updateverzeichnis_Aufbereiten.IsIndeterminate = true;
            var win = Application.Current.MainWindow;
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            btn_Updateverzeichnis_Aufbereiten.IsEnabled = false;
            lbl_Updatedienst_neustarten_Status.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1655);


            // Only the restart runs inside the try, and its exception is rethrown at the await.
            // The code after the await resumes on the UI thread, where the controls may be
            // changed.
            try
            {
                await Task.Run(() =>
                {

                    GWC_Functions.GWC_Functions.UpdatedienstNeustart();
                });
            }
            catch (Exception ex)
            {
                // The error text goes into the status label instead of a dialog, so it stays
                // visible until the next run.
                lbl_Updatedienst_neustarten_Status.Content = ex.Message;
                pgr_Updateverzeichnis_Aufbereiten.IsIndeterminate = false;
                pgr_Updateverzeichnis_Aufbereiten.Progress = 0;
                // This page sets the taskbar to Normal with a value of 0, so the taskbar shows an
                // empty normal bar instead of no progress state.
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Normal;
                win.TaskbarItemInfo.ProgressValue = 0;
                btn_Updateverzeichnis_Aufbereiten.IsEnabled = true;
                return;
            }

            // The timestamp follows the matching culture: "DEU" formats it with de-DE conventions
            // and "ENU" with en-US.
            if (_sprachediesessystem == "DEU")
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("de-DE");
                DateTime localDate = DateTime.Now;
                lbl_Updatedienst_neustarten_Status.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1599) + " " + localDate.ToString(culture);
            }
            if (_sprachediesessystem == "ENU")
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("en-US");
                DateTime localDate = DateTime.Now;
                lbl_Updatedienst_neustarten_Status.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1599) + " " + localDate.ToString(culture);
            }
            pgr_Updateverzeichnis_Aufbereiten.IsIndeterminate = false;
            pgr_Updateverzeichnis_Aufbereiten.Progress = 0;
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Normal;
            win.TaskbarItemInfo.ProgressValue = 0;
            btn_Updateverzeichnis_Aufbereiten.IsEnabled = true;
            // The log entry and the toast come only after the awaited restart. If the restart
            // throws, neither is written.
            EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1656), EventLogEntryType.Information);

            new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1593))
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1656))
                .Show();
        }
    }

}
