/*
 * Applies or removes a temporary WSUS connection from this page, using four text boxes: WSUS
 * server, status server, alternative download server and computer group. Adding requires all four
 * boxes to be non-empty, then runs GWC_Functions.Temp_WSUS_hinzufügen on a worker thread. Removing
 * runs Temp_WSUS_entfernen without any input check. Both click handlers follow the same order:
 * read the system language and the box texts on the UI thread, switch the progress bar, taskbar
 * and status label to a busy state, and disable both buttons. They then await the work and restore
 * every one of those controls, whether the work succeeds or fails. All visible text comes from
 * LangNET6 lookups by numeric key, done once in the constructor and again in each handler.
 */
using GWC.Klassen;
using GWC.ViewModels.Pages;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages
{
    public partial class TemporäreWSUSVerbindung : Page, INavigableView<Temporäre_WSUS_Verbindung>
    {
        /// <summary>
        /// Get-only, so it can be assigned only in the constructor; it satisfies INavigableView and
        /// is reachable from markup bindings through the page itself.
        /// </summary>
        public Temporäre_WSUS_Verbindung ViewModel
        {
            get;
        }

        public TemporäreWSUSVerbindung(Temporäre_WSUS_Verbindung viewModel)
        {
            ViewModel = viewModel;
            // The DataContext is the page rather than the view model, so markup bindings reach
            // view-model members through the ViewModel path; it is set before InitializeComponent
            // so the bindings already see it when the markup loads.
            DataContext = this;
            InitializeComponent();

            string sprache = string.Empty;
            // The language is read once here, so the labels keep this language for the page's
            // lifetime even if the system setting changes later.
            sprache = Tool.SpracheDiesesSystem();

            // Key 1672 is the idle status text; every handler restores this same key after a
            // validation stop or an exception, so those cases look like the initial state.
            lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(sprache, 1672);
            lbl_Titel.Content = LangNET6.TranslationNET6.GetText(sprache, 1614);
            lbl_WSUS_Verbindung_herstellen.Content = LangNET6.TranslationNET6.GetText(sprache, 1613);
            lbl_WSUS_Server.Content = LangNET6.TranslationNET6.GetText(sprache, 307);
            lbl_WSUS_Status_Server.Content = LangNET6.TranslationNET6.GetText(sprache, 308);
            lbl_WSUS_Alternativer_Downloadserver.Content = LangNET6.TranslationNET6.GetText(sprache, 1357);
            lbl_WSUS_Computergruppe.Content = LangNET6.TranslationNET6.GetText(sprache, 309);
            lbl_WSUS_Verbindung_entfernen.Content = LangNET6.TranslationNET6.GetText(sprache, 1615);
            btn_WSUS_Verbindung_herstellen.Content = LangNET6.TranslationNET6.GetText(sprache, 1551);
            btn_WSUS_Verbindung_entfernen.Content = LangNET6.TranslationNET6.GetText(sprache, 1551);
            // The three server boxes share placeholder key 311, while the group box uses its own
            // key 1660.
            txt_WSUS_Server.PlaceholderText = LangNET6.TranslationNET6.GetText(sprache, 311);
            txt_WSUS_Status_Server.PlaceholderText = LangNET6.TranslationNET6.GetText(sprache, 311);
            txt_WSUS_Alternativer_Downloadserver.PlaceholderText = LangNET6.TranslationNET6.GetText(sprache, 311);
            txt_WSUS_Computergruppe.PlaceholderText = LangNET6.TranslationNET6.GetText(sprache, 1660);
        }

        /// <summary>
        /// Flow: capture the inputs, show busy, validate, run the add on a pool thread, then
        /// restore the controls, using success text 1674 or idle text 1672 after an exception.
        /// </summary>
        private async void btn_WSUS_Verbindung_herstellen_Click(object sender, RoutedEventArgs e)
        {
            string _wsus_server = string.Empty;
            string _wsus_status_server = string.Empty;
            string _alternativer_download_server = string.Empty;
            string _computergruppe = string.Empty;
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            // The texts are copied into locals on the UI thread because the Task.Run lambda below
            // runs on a pool thread, where WPF controls must not be read.
            _wsus_server = txt_WSUS_Server.Text;
            _wsus_status_server = txt_WSUS_Status_Server.Text;
            _alternativer_download_server = txt_WSUS_Alternativer_Downloadserver.Text;
            _computergruppe = txt_WSUS_Computergruppe.Text;

            // Set dass Programm auf Arbeit wartet, inklusive Taskleiste
            var win = Application.Current.MainWindow;
            // The main window must already have a TaskbarItemInfo; the null-forgiving operator
            // only silences the compiler warning. The busy state is set before validation, so
            // every early return below has to undo it.
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            pgr_Status.IsIndeterminate = true;
            lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1673);
            btn_WSUS_Verbindung_herstellen.IsEnabled = false;
            btn_WSUS_Verbindung_entfernen.IsEnabled = false;


            // The checks compare with "" exactly, so whitespace-only text passes. They run in box
            // order, and only the first empty box is reported. For example, if both the server box
            // and the group box are empty, only the server message (1661) appears.
            if (txt_WSUS_Server.Text == "")
            {
                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813)
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97))
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1661))
                   .Show();
                // Each validation exit resets the controls in the same way as the catch block
                // does: progress off, taskbar cleared, idle label, both buttons enabled.
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                return;
            }
            if (txt_WSUS_Status_Server.Text == "")
            {
                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813)
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97))
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1662))
                   .Show();
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                return;
            }
            if (txt_WSUS_Alternativer_Downloadserver.Text == "")
            {
                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813)
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97))
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1663))
                   .Show();
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                return;
            }
            if (txt_WSUS_Computergruppe.Text == "")
            {
                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813)
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97))
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1664))
                   .Show();
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                return;
            }


            // The try covers only the awaited task. An exception from the add, the event-log write
            // or the toast inside the lambda is rethrown at the await and handled below. The code
            // after the await resumes on the UI thread, so it may touch controls again.
            try
            {
            await Task.Run(() =>
            {

                GWC_Functions.GWC_Functions.Temp_WSUS_hinzufügen(_wsus_server, _wsus_status_server, _alternativer_download_server, _computergruppe);
                // This runs only if Temp_WSUS_hinzufügen returned without throwing; the entry is
                // written under the event source name "Get WSUS Content .NET".
                EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598), EventLogEntryType.Information);
                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1593))
                    .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598))
                    .Show();


            });
            }
            catch (System.Exception ex)
            {
                // Only the exception message is shown, with no type or stack trace. The dialog
                // blocks until it is closed, and the controls stay disabled until then.
                System.Windows.MessageBox.Show(ex.Message);
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                return;
            }
            // This reset runs when the work completes normally. If the task throws, the catch
            // above reports the error and restores the buttons and progress.
            btn_WSUS_Verbindung_herstellen.IsEnabled = true;
            btn_WSUS_Verbindung_entfernen.IsEnabled = true;
            // Success uses key 1674 instead of the idle key 1672, so after a successful add the
            // label differs from its starting text.
            lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1674);
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;


        }

        /// <summary>
        /// Removal takes no input, so nothing is validated. Here the buttons are disabled before
        /// the language lookup and the busy indicators, the reverse of the add handler's order.
        /// </summary>
        private async void btn_WSUS_Verbindung_entfernen_Click(object sender, RoutedEventArgs e)
        {
            string _wsus_server = string.Empty;
            string _wsus_status_server = string.Empty;
            string _alternativer_download_server = string.Empty;
            string _computergruppe = string.Empty;


            btn_WSUS_Verbindung_herstellen.IsEnabled = false;
            btn_WSUS_Verbindung_entfernen.IsEnabled = false;

            _wsus_server = txt_WSUS_Server.Text;
            _wsus_status_server = txt_WSUS_Status_Server.Text;
            _alternativer_download_server = txt_WSUS_Alternativer_Downloadserver.Text;
            _computergruppe = txt_WSUS_Computergruppe.Text;


            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            // Set dass Programm auf Arbeit wartet, inklusive Taskleiste
            var win = Application.Current.MainWindow;
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            pgr_Status.IsIndeterminate = true;
            // Key 1675 is the removal's busy text, paired with key 1676 for success below.
            lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1675);

            try
            {
            await Task.Run(() =>
            {
                // Called with no arguments; nothing typed into the boxes reaches the removal.
                GWC_Functions.GWC_Functions.Temp_WSUS_entfernen();

                // The log entry and toast reuse keys 1598 and 1593, the same ones as the add path,
                // so both operations report with identical text.
                EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598), EventLogEntryType.Information);

                new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813)
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1593))
                   .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598))
                   .Show();

            });
            }
            catch (System.Exception ex)
            {
                // The restore steps match the add handler's catch block; only their order differs.
                System.Windows.MessageBox.Show(ex.Message);
                btn_WSUS_Verbindung_herstellen.IsEnabled = true;
                btn_WSUS_Verbindung_entfernen.IsEnabled = true;
                lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1672);
                pgr_Status.IsIndeterminate = false;
                pgr_Status.Progress = 0;
                win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                return;
            }
            btn_WSUS_Verbindung_herstellen.IsEnabled = true;
            btn_WSUS_Verbindung_entfernen.IsEnabled = true;
            // The controls are restored only after the await completes, so the buttons cannot
            // start a second add or remove while this one is still running.
            lbl_Status_Temp_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1676);
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;
            win.TaskbarItemInfo!.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
        }
    }
}
