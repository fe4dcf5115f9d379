/*
 * Presents a settings page with two groups of toggle switches that act as radio-style choices
 * stored in the registry: the update source ("Server" value: Default, WindowsUpdate or
 * ManagedServer) and the scan mode ("OfflineScan" value: 0, 1 or 2). The constructor localizes the
 * labels, then checks the toggle that matches each stored value. Each toggle handler writes its
 * value when switched on, then unchecks the other toggles of its group. Checked toggles show text
 * 1436 and unchecked ones text 1437.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using GWC.ViewModels.Pages;
using Wpf.Ui.Controls;
using System.Threading.Tasks;

namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaction logic for Einstellungen_WUA.xaml
    /// </summary>
    public partial class EinstellungenWUA : Page, Wpf.Ui.Controls.INavigableView<Einstellungen_WUA>
    {
        /// <summary>
        /// Holds whichever switch last raised a handler. All six handlers share it and overwrite
        /// it, so it is only meaningful within the handler that just assigned it.
        /// </summary>
        private ToggleSwitch _toggleSwitch;
        /// <summary>
        /// Set once in the constructor. It is exposed for the navigation interface and for
        /// bindings, since DataContext is the page itself.
        /// </summary>
        public Einstellungen_WUA ViewModel
        {
            get;
        }

        /// <summary>
        /// The view model must be assigned before InitializeComponent so that XAML bindings
        /// starting at the page can reach ViewModel as soon as they are created.
        /// </summary>
        public EinstellungenWUA(Einstellungen_WUA viewModel)
        {
            ViewModel = viewModel;
            // Setting DataContext to the page rather than the view model means bindings must
            // address members through the ViewModel path.
            DataContext = this;

            InitializeComponent();

            // Update sprache
            var _sprachediesesystem = string.Empty;
            // The returned language code is passed to every GetText call below, so all texts on
            // the page come from the same language.
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            lbl_Updatequelle.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 197);
            lbl_Scanmode.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1413);
            // Every toggle starts with the unchecked text 1437. The registry checks below switch
            // only the matching toggle to 1436.
            tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
            tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
            tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
            tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
            tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
            tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);


            // Einstellungen lesen
            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Server") == "Default")
            {
                // The registry is read again for each comparison. Any value outside the expected
                // set leaves every toggle of that group unchecked. For example, a Server value of
                // "WindowsUpdate" fails this test and the ManagedServer test, and checks only
                // tgl_WU.
                tgl_Default.IsChecked = true;
                tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }

            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Server") == "WindowsUpdate")
            {
                tgl_WU.IsChecked = true;
                tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }

            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Server") == "ManagedServer")
            {
                tgl_WSUS.IsChecked = true;
                tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }

            // Scan mode is stored as the strings "0", "1" and "2", compared as text, so a value
            // such as " 1" or "01" matches nothing.
            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "OfflineScan") == "0")
            {
                tgl_Online.IsChecked = true;
                tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }

            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "OfflineScan") == "1")
            {
                tgl_Offline.IsChecked = true;
                tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }

            if (Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "OfflineScan") == "2")
            {
                tgl_Hybrid.IsChecked = true;
                tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);
            }
        }

        /// <summary>
        /// Handles the Default switch; the five handlers below follow the same pattern for their
        /// own value and group. Any sender that is not a ToggleSwitch is ignored.
        /// </summary>
        public async void tgl_Default_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                // A null IsChecked is treated as unchecked, so it only updates the label and
                // writes nothing.
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    // The registry write runs on a thread-pool thread so the UI stays responsive.
                    // The statements after the await change control properties, so they must run
                    // after the await resumes on the UI context. If the write throws, none of them
                    // run.
                    await Task.Run(() =>
                    {
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Server", "Default");
                    });

                    // The labels and other switches change only after the write completes. Until
                    // then, the old sibling states stay visible.
                    tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    // Keeps the group exclusive: turning Default on turns WU and WSUS off. The
                    // registry is written only by the switch being turned on; the other switches
                    // are only reset here.
                    tgl_WU.IsChecked = false;
                    tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_WSUS.IsChecked = false;
                    tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                }
                else
                {
                    // Turning a switch off changes only its label. The stored Server value keeps
                    // whatever was last written, so the registry can still name an option that now
                    // shows as unchecked.
                    tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }

        /// <summary>
        /// Same flow as the Default handler, writing "WindowsUpdate" and clearing the Default and
        /// WSUS switches.
        /// </summary>
        public async void tgl_WU_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    await Task.Run(() =>
                    {
                        // Registry key names are case-insensitive, so this path reaches the same
                        // key the constructor reads despite the different capitalization.
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Server", "WindowsUpdate");
                    });

                    tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    tgl_Default.IsChecked = false;
                    tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_WSUS.IsChecked = false;
                    tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
                else
                {
                    tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }

        /// <summary>
        /// Same flow, writing "ManagedServer" and clearing the Default and WU switches.
        /// </summary>
        public async void tgl_WSUS_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    await Task.Run(() =>
                    {
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Server", "ManagedServer");
                    });

                    tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    tgl_Default.IsChecked = false;
                    tgl_Default.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_WU.IsChecked = false;
                    tgl_WU.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
                else
                {
                    tgl_WSUS.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }

        /// <summary>
        /// Starts the scan-mode group, which is independent of the Server group: "0" is written
        /// here and Offline and Hybrid are cleared.
        /// </summary>
        public async void tgl_Online_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    await Task.Run(() =>
                    {
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "OfflineScan", "0");
                    });

                    tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    tgl_Offline.IsChecked = false;
                    tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_Hybrid.IsChecked = false;
                    tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
                else
                {
                    tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }

        /// <summary>
        /// Writes "1" to OfflineScan and clears the Online and Hybrid switches.
        /// </summary>
        public async void tgl_Offline_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    await Task.Run(() =>
                    {
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "OfflineScan", "1");
                    });

                    tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    tgl_Online.IsChecked = false;
                    tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_Hybrid.IsChecked = false;
                    tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
                else
                {
                    tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }

        /// <summary>
        /// Writes "2" to OfflineScan and clears the Offline and Online switches, completing the
        /// three-way exclusive scan-mode choice.
        /// </summary>
        public async void tgl_Hybrid_Schreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            // Update sprache
            var _sprachediesesystem = string.Empty;
            _sprachediesesystem = Klassen.Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as ToggleSwitch;

            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked.GetValueOrDefault())
                {
                    await Task.Run(() =>
                    {
                        Klassen.Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "OfflineScan", "2");
                    });

                    tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1436);

                    tgl_Offline.IsChecked = false;
                    tgl_Offline.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);

                    tgl_Online.IsChecked = false;
                    tgl_Online.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
                else
                {
                    // As in the other handlers, switching off leaves the stored OfflineScan value
                    // unchanged.
                    tgl_Hybrid.Content = LangNET6.TranslationNET6.GetText(_sprachediesesystem, 1437);
                }
            }
        }
    }
}
