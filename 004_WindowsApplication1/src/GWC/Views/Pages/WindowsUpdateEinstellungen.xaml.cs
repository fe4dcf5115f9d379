/*
 * Code-behind for a WPF page that collects Windows Update settings and passes them as nine values
 * to GWC_Functions.WUA_Einstellungen. The constructor fills every label and the three combo boxes
 * with texts looked up by number through TranslationNET6, in the language reported by
 * Tool.SpracheDiesesSystem. Each of the two button handlers locks the buttons and toggle and shows
 * indeterminate progress on the page and the taskbar. It then runs WUA_Einstellungen on a
 * thread-pool task, restores the controls, writes an event-log entry and shows a toast. Selections
 * become numbers by comparing each combo box's displayed text with those same translations, so the
 * constructor's fill order and the handlers' mappings must stay in step.
 */
using System;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using GWC_Functions;
using GWC.Klassen;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using GWC.ViewModels.Pages;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages
{
    public partial class WindowsUpdateEinstellungen : Page, INavigableView<WindowsUpdate_Einstellungen>
    {
        /// <summary>
        /// Get-only view model supplied by the constructor; Wpf.Ui's INavigableView requires this
        /// property on the page.
        /// </summary>
        public WindowsUpdate_Einstellungen ViewModel
        {
            get;
        }

        /// <summary>
        /// The view model is injected; DataContext is the page itself, so XAML bindings reach
        /// view-model data through the ViewModel path.
        /// </summary>
        public WindowsUpdateEinstellungen(WindowsUpdate_Einstellungen viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            // Must run before any named control is touched, because the generated
            // InitializeComponent is what assigns fields such as lbl_WU_Beschreibung.
            InitializeComponent();

            // The language is looked up once and reused for every text lookup below.
            string sprache = string.Empty;
            sprache = Tool.SpracheDiesesSystem();
            lbl_WU_Beschreibung.Content = TranslationNET6.GetText(sprache, 1305);
            lbl_WU_nicht_nutzen.Content = TranslationNET6.GetText(sprache, 1312);
            lbl_WU_nutzen.Content = TranslationNET6.GetText(sprache, 1313);
            lbl_WU_nutzen.Content = TranslationNET6.GetText(sprache, 1313);
            lbl_Optionen.Content = TranslationNET6.GetText(sprache, 1314);
            lbl_Tag.Content = TranslationNET6.GetText(sprache, 1315);
            lbl_Zeit.Content = TranslationNET6.GetText(sprache, 1316);
            lbl_Einstellungen_entfernen.Content = TranslationNET6.GetText(sprache, 1318); ;
            tgl_Einstellungen_zurücknehmen.Content = TranslationNET6.GetText(sprache, 401);
            btn_WU_nicht_nutzen.Content = TranslationNET6.GetText(sprache, 1551);
            btn_WU_nutzen.Content = TranslationNET6.GetText(sprache, 1551);
            
            //Status
            lbl_Status.Content = TranslationNET6.GetText(sprache, 1726);

            //Combobox Füllung
            //Auswahl
            cmb_Optionen.Items.Add(TranslationNET6.GetText(sprache, 907));
            cmb_Optionen.Items.Add(TranslationNET6.GetText(sprache, 908));
            cmb_Optionen.Items.Add(TranslationNET6.GetText(sprache, 909));
            cmb_Optionen.Items.Add(TranslationNET6.GetText(sprache, 910));
            // Option entries are added in a fixed order that btn_WindowsUpdateAktivieren_Click
            // maps to the values 2 to 5, so index i becomes i + 2. Index 0 is preselected.
            cmb_Optionen.SelectedIndex = 0;
            //Wochentag
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 911));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 912));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 913));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 914));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 915));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 916));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 917));
            cmb_Tag.Items.Add(TranslationNET6.GetText(sprache, 918));
            // Eight weekday entries are added. The click handler maps entry i to the value i, so
            // index 0 yields 0.
            cmb_Tag.SelectedIndex = 0;
            // Starts disabled because index 0 of cmb_Optionen is not the entry
            // cmb_Optionen_SelectionChanged enables it for.
            cmb_Tag.IsEnabled = false;
            //Uhrzeit
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 919));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 920));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 921));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 922));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 923));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 924));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 925));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 926));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 927));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 928));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 929));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 930));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 931));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 932));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 933));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 934));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 935));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 936));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 937));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 938));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 939));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 940));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 941));
            cmb_Zeit.Items.Add(TranslationNET6.GetText(sprache, 942));
            // Twenty-four time entries are added. The click handler maps entry i to the value i,
            // from 0 to 23.
            cmb_Zeit.SelectedIndex = 0;
            // Disabled for the same reason as cmb_Tag; the two are always switched together.
            cmb_Zeit.IsEnabled = false;
        }

        /// <summary>
        /// Ignores the combo boxes and the toggle and always sends one fixed set of values, with
        /// the two flags other than the byte settings set to 1.
        /// </summary>
        private async void btn_WindowsUpdateDeaktivieren_Click(object sender, RoutedEventArgs e)
        {
            string Sprache_dieses_System = string.Empty;
            Sprache_dieses_System = Tool.SpracheDiesesSystem();

            // These locals differ from the enable handler only in _wuasonderfall and
            // _noautoupdate, which are 1 here and 0 there. _wuadefaulteinstellungen stays false
            // even when the toggle is checked.
            byte _auoptions = 0;
            byte _scheduledinstallday = 0;
            byte _scheduledinstalltime = 0;
            byte _rebootrelaunchtimeout = 0;
            byte _rebootrelaunchtimeoutenabled = 0;
            byte _wuasonderfall = 1;
            byte _noautoupdate = 1;
            bool _deferupgrade = false;
            bool _wuadefaulteinstellungen = false;

            //Status
            var window = Application.Current.MainWindow;
            // Taskbar progress is set on the application's main window, so the busy state shows
            // even when this page is not in front.
            window.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            pgr_Status.IsIndeterminate = true;
            lbl_Status.Content = TranslationNET6.GetText(Sprache_dieses_System, 1728);
            //-------

            btn_WU_nicht_nutzen.IsEnabled = false;
            // Both buttons and the toggle stay disabled until the background call returns, so a
            // second click cannot start an overlapping WUA_Einstellungen run.
            btn_WU_nutzen.IsEnabled = false;
            tgl_Einstellungen_zurücknehmen.IsEnabled = false;

            //Vorgang im Hintergrund
            await Task.Run(() => {
                // The work runs on the thread pool to keep the UI responsive. It only receives
                // locals because WPF controls may be read only on the UI thread.
                GWC_Functions.GWC_Functions.WUA_Einstellungen(_wuasonderfall, _noautoupdate, _auoptions, _scheduledinstallday, _scheduledinstalltime, _rebootrelaunchtimeout, _rebootrelaunchtimeoutenabled, _deferupgrade, _wuadefaulteinstellungen);
            });

            // This code runs on the UI thread again after the await, so controls may be updated
            // directly.
            btn_WU_nicht_nutzen.IsEnabled = true;
            btn_WU_nutzen.IsEnabled = true;

            //Status
            pgr_Status.IsIndeterminate = false;
            // Clears the busy state on both the page and the taskbar, mirroring the setup before
            // the task.
            pgr_Status.Progress = 0;
            window.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            //-------

            tgl_Einstellungen_zurücknehmen.IsEnabled = true;
            lbl_Status.Content = TranslationNET6.GetText(Sprache_dieses_System, 1727);

            // An Information entry is logged under a fixed source string. Its message is the same
            // text, 1617, that the toast shows as its second line.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(Sprache_dieses_System, 1617), EventLogEntryType.Information);

            // The toast carries fixed arguments that are identical in both handlers; only its
            // second text differs, 1617 here and 1618 in the enable handler.
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(Sprache_dieses_System, 1593))
                .AddText(TranslationNET6.GetText(Sprache_dieses_System, 1617))
                .Show();
        }

        /// <summary>
        /// Reads the option, weekday, hour and toggle from the UI, converts them to numbers and
        /// passes them to WUA_Einstellungen with _wuasonderfall and _noautoupdate set to 0.
        /// </summary>
        private async void btn_WindowsUpdateAktivieren_Click(object sender, RoutedEventArgs e)
        {
            string Sprache_dieses_System = string.Empty;
            Sprache_dieses_System = Tool.SpracheDiesesSystem();

            // The controls are locked before any values are read, so the selections cannot change
            // while they are being converted.
            btn_WU_nutzen.IsEnabled = false;
            btn_WU_nicht_nutzen.IsEnabled = false;
            tgl_Einstellungen_zurücknehmen.IsEnabled = false;

            //Status
            pgr_Status.IsIndeterminate = true;
            var window = Application.Current.MainWindow;
            window.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            lbl_Status.Content = TranslationNET6.GetText(Sprache_dieses_System, 1728);

            // These defaults remain when no translation matches the displayed text. If none
            // matches, _auoptions is passed as 0, which no option entry produces.
            byte _auoptions = 0;
            byte _scheduledinstallday = 0;
            byte _scheduledinstalltime = 0;
            byte _rebootrelaunchtimeout = 0;
            byte _rebootrelaunchtimeoutenabled = 0;
            byte _wuasonderfall = 0;
            byte _noautoupdate = 0;
            bool _deferupgrade = false;
            bool _wuadefaulteinstellungen = false;

            //Optionen
            if (cmb_Optionen.Text == TranslationNET6.GetText(Sprache_dieses_System, 907))
            {
                // The checks are separate ifs rather than else-ifs, so if two translations were
                // identical the later match would win. Example: the second entry, text 908, gives
                // 3.
                _auoptions = 2;
            }

            if (cmb_Optionen.Text == TranslationNET6.GetText(Sprache_dieses_System, 908))
            {
                _auoptions = 3;
            }

            if (cmb_Optionen.Text == TranslationNET6.GetText(Sprache_dieses_System, 909))
            {
                _auoptions = 4;
            }

            if (cmb_Optionen.Text == TranslationNET6.GetText(Sprache_dieses_System, 910))
            {
                _auoptions = 5;
            }
            //-----

            //Tag
            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 911))
            {
                // Weekday text 911 + n maps to n. For example, the fourth entry, text 914, gives
                // 3. This value is read from cmb_Tag even while the combo box is disabled, which
                // keeps it at index 0.
                _scheduledinstallday = 0;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 912))
            {
                _scheduledinstallday = 1;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 913))
            {
                _scheduledinstallday = 2;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 914))
            {
                _scheduledinstallday = 3;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 915))
            {
                _scheduledinstallday = 4;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 916))
            {
                _scheduledinstallday = 5;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 917))
            {
                _scheduledinstallday = 6;
            }

            if (cmb_Tag.Text == TranslationNET6.GetText(Sprache_dieses_System, 918))
            {
                _scheduledinstallday = 7;
            }
            //-------

            //Zeit
            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 919))
            {
                // Hour text 919 + n maps to n. For example, the third entry, text 921, gives 2.
                // Like the weekday, the value is read even when cmb_Zeit is disabled.
                _scheduledinstalltime = 0;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 920))
            {
                _scheduledinstalltime = 1;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 921))
            {
                _scheduledinstalltime = 2;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 922))
            {
                _scheduledinstalltime = 3;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 923))
            {
                _scheduledinstalltime = 4;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 924))
            {
                _scheduledinstalltime = 5;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 925))
            {
                _scheduledinstalltime = 6;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 926))
            {
                _scheduledinstalltime = 7;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 927))
            {
                _scheduledinstalltime = 8;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 928))
            {
                _scheduledinstalltime = 9;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 929))
            {
                _scheduledinstalltime = 10;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 930))
            {
                _scheduledinstalltime = 11;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 931))
            {
                _scheduledinstalltime = 12;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 932))
            {
                _scheduledinstalltime = 13;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 933))
            {
                _scheduledinstalltime = 14;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 934))
            {
                _scheduledinstalltime = 15;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 935))
            {
                _scheduledinstalltime = 16;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 936))
            {
                _scheduledinstalltime = 17;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 937))
            {
                _scheduledinstalltime = 18;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 938))
            {
                _scheduledinstalltime = 19;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 939))
            {
                _scheduledinstalltime = 20;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 940))
            {
                _scheduledinstalltime = 21;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 941))
            {
                _scheduledinstalltime = 22;
            }

            if (cmb_Zeit.Text == TranslationNET6.GetText(Sprache_dieses_System, 942))
            {
                _scheduledinstalltime = 23;
            }

            // IsChecked is a nullable bool, so an indeterminate (null) state counts as unchecked
            // here.
            if (tgl_Einstellungen_zurücknehmen.IsChecked == true)
            {
                _wuadefaulteinstellungen = true;
            }

            // The call and its thread-pool reasoning are the same as in the disable handler. The
            // captured locals were all read from the UI beforehand.
            await Task.Run(() => {
                GWC_Functions.GWC_Functions.WUA_Einstellungen(_wuasonderfall, _noautoupdate, _auoptions, _scheduledinstallday, _scheduledinstalltime, _rebootrelaunchtimeout, _rebootrelaunchtimeoutenabled, _deferupgrade, _wuadefaulteinstellungen);
            });

            //Status
            pgr_Status.IsIndeterminate = false;
            // Restoring the UI follows the same order as the disable handler, except that the
            // toggle is re-enabled alongside the buttons.
            pgr_Status.Progress = 0;
            window.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            //-------

            btn_WU_nutzen.IsEnabled = true;
            btn_WU_nicht_nutzen.IsEnabled = true;
            tgl_Einstellungen_zurücknehmen.IsEnabled = true;
            lbl_Status.Content = TranslationNET6.GetText(Sprache_dieses_System, 1727);

            // Logs text 1618 instead of the disable handler's 1617, and the toast below repeats
            // it.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(Sprache_dieses_System, 1618), EventLogEntryType.Information);

            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(Sprache_dieses_System, 1593))
                .AddText(TranslationNET6.GetText(Sprache_dieses_System, 1618))
                .Show();
        }

        /// <summary>
        /// Enables the weekday and hour selectors only while the selected option text equals
        /// translation 909, the third entry, which maps to _auoptions 4. Any other option disables
        /// both.
        /// </summary>
        private void cmb_Optionen_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            string Sprache_dieses_System = string.Empty;
            Sprache_dieses_System = Tool.SpracheDiesesSystem();

            // The comparison uses SelectedItem's string form, which works because the items are
            // the translated strings themselves.
            if (this.cmb_Optionen.SelectedItem.ToString() == TranslationNET6.GetText(Sprache_dieses_System, 909))
            {
                this.cmb_Tag.IsEnabled = true;
                this.cmb_Zeit.IsEnabled = true;
            }
            else
            {
                this.cmb_Tag.IsEnabled = false;
                this.cmb_Zeit.IsEnabled = false;
            }
        }

        /// <summary>
        /// Holds the toggle from the most recent toggle event; it is read only inside
        /// tgl_Einstellungen_Zurücknehmen.
        /// </summary>
        private ToggleSwitch _toggleSwitch;

        /// <summary>
        /// Switches the toggle's own caption between text 400 when checked and text 401 otherwise.
        /// The constructor's initial 401 matches an unchecked start.
        /// </summary>
        public void tgl_Einstellungen_Zurücknehmen(object sender, RoutedEventArgs e)
        {
            string Sprache_dieses_System = string.Empty;
            Sprache_dieses_System = Tool.SpracheDiesesSystem();

            // The as cast yields null for a sender that is not a ToggleSwitch, and the check below
            // then leaves the caption unchanged.
            _toggleSwitch = sender as ToggleSwitch;

            // Without braces, the if-else below is the whole body of this null check. An IsChecked
            // value of false or null both take the else branch.
            if (_toggleSwitch != null)
                if (_toggleSwitch.IsChecked == true)
                {
                    tgl_Einstellungen_zurücknehmen.Content = TranslationNET6.GetText(Sprache_dieses_System, 400);
                }
                else
                {
                    tgl_Einstellungen_zurücknehmen.Content = TranslationNET6.GetText(Sprache_dieses_System, 401);
                }
        }
    }
}
