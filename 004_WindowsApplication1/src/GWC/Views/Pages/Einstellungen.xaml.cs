/*
 * A WPF page that reads the application's settings from the registry key SOFTWARE\Solvaren\GWC.NET
 * into its controls when it is built, and writes each change back to that key from event handlers.
 * Toggle and picker handlers store single values, such as the media mode pair
 * KeineCD/Netzwerkinstallation, the target folder Ziel, the debug flag and file, and the GUI
 * language. Longer jobs run inside Task.Run: extracting drivers, copying an existing data folder
 * into Ziel, and building a portable copy of the program plus its update data. These jobs report
 * to progress bars and the taskbar through Progress<T> callbacks, then notify through the event
 * log, a toast and a message box. Other handlers reread registry values written elsewhere, so the
 * registry is the shared state and not the controls.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Media;
using System.Runtime.InteropServices.JavaScript;
using System.Security.Principal;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.WindowsAPICodePack.Dialogs;
using Wpf.Ui.Controls;
using System.Reflection;
using GWC.ViewModels.Pages;
using GWC.Klassen;

using LangNET6;
using static GWC_Functions.GWC_Functions;




namespace GWC.Views.Pages
{
    public partial class Einstellungen : Page, INavigableView<DashboardViewModel2>
    {
        /// <summary>
        /// Shared by every toggle handler. Each handler reassigns it from its sender before use, so
        /// it only ever holds the switch that raised the most recent event.
        /// </summary>
        Wpf.Ui.Controls.ToggleSwitch _toggleSwitch;
        public DashboardViewModel2 ViewModel { get; }
        public Einstellungen(
            DashboardViewModel2 viewModel)
        {
            ViewModel = viewModel;
            // Bindings in the XAML resolve against the page itself, so the view model is reached
            // through the ViewModel property.
            DataContext = this;
            InitializeComponent();
            
            string _einstellungDebug = string.Empty;
            string _debugWsussc2n = string.Empty;

            string _sprachediesessystem = string.Empty;
            // This language code is passed to every GetText lookup on the page and is compared
            // with "DEU" below to pick the preselected language.
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            lbl_Sprache_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1433);
            lnk_Neustart.Content = TranslationNET6.GetText(_sprachediesessystem, 1666);
            btn_AuswahlPfad.Content = TranslationNET6.GetText(_sprachediesessystem, 1435);
            lnk_Daten_übernehmen.Content = TranslationNET6.GetText(_sprachediesessystem, 1715);
            lbl_Daten_übernehmen_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1596);
            btn_Treiber.Content = TranslationNET6.GetText(_sprachediesessystem, 1551);
            lbl_Treiber_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1596);
            lbl_Debug.Content = TranslationNET6.GetText(_sprachediesessystem, 1677);
            btn_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1435);
            // The debug file controls start disabled. Only a Debug registry value of "1" enables
            // them, here or later in tgl_Debug.
            txt_Debugging.IsEnabled = false;
            btn_Debugging.IsEnabled = false;
            lbl_Portable.Content = TranslationNET6.GetText(_sprachediesessystem, 1764);
            lbl_Portable_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1596);
            btn_Portable.Content = TranslationNET6.GetText(_sprachediesessystem, 1551);

            // Portable "0" or a missing value enables the portable export, and "1" disables it.
            // Any other value leaves the button as the XAML defines it.
            if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Portable") == "0")
                {
                btn_Portable.IsEnabled = true;
                }
           if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Portable") == null)
                {
                btn_Portable.IsEnabled = true;
                }
            if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Portable") == "1")
                {
                btn_Portable.IsEnabled = false;
                }




            // If reading the Debug value fails, the switch falls back to unchecked and the debug
            // file controls stay disabled.
            try
            {
                _einstellungDebug = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Debug");
                if (_einstellungDebug == null)
                {
                    tgl_Debugging.IsChecked = false;
                    tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1437);
                }

                if (_einstellungDebug == "0")
                {
                    tgl_Debugging.IsChecked = false;
                    tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1437);
                }

                if (_einstellungDebug == "1")
                {
                    tgl_Debugging.IsChecked = true;
                    tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1436);
                    txt_Debugging.IsEnabled = true;
                    btn_Debugging.IsEnabled = true;
                }
            }
            catch 
            {

                tgl_Debugging.IsChecked = false;
            }
            

            try
            {
                // When no debug file is stored, the text box is cleared and shows placeholder text
                // instead of an empty path.
                _debugWsussc2n = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
                if (_debugWsussc2n != null)
                {
                    txt_Debugging.Text = _debugWsussc2n;
                }
                else
                {
                    txt_Debugging.Text = "";
                    txt_Debugging.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1678);
                }
            }
            catch
            {

                // A failure while reading the debug file path also unchecks the debug switch, not
                // only the text box.
                tgl_Debugging.IsChecked = false;
            }

            car_Test.Visibility = Visibility.Hidden;

            

            
                

            // Only cultures whose LCID is 1031 or 1033 are added, in the order GetCultures returns
            // them. cmd_Sprache_SelectionChanged later maps the chosen display name back to its
            // culture.
            foreach (var info in System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures))
            {


                if (info.LCID.ToString() == "1031")
                {
                    cmd_Sprache.Items.Add(info.DisplayName);
                }

                if (info.LCID.ToString() == "1033")
                {
                    cmd_Sprache.Items.Add(info.DisplayName);
                }
            }

            // The index assumes the first added entry belongs to the "DEU" system language. Any
            // other system language selects the second entry.
            if (_sprachediesessystem == "DEU")
            {
                cmd_Sprache.SelectedIndex = 0;
            }
            else
            {
                cmd_Sprache.SelectedIndex = 1;
            }
        
            
            // Ziel is stored with a trailing separator, so GetDirectoryName only strips it:
            // "D:\Updates\" becomes "D:\Updates". A missing Ziel yields null and leaves the label
            // empty.
            lbl_PfadUpdates.Content = Path.GetDirectoryName(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"));

            if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "KeineCD") == "0")
            {
                
            }
            if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "KeineCD") == "1")
            {
                
            }
            if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "KeineCD") == "2")
            {
                
            }

            // The driver folder is Ziel joined with translated text 773, the same path that
            // btn_Treiber_Click extracts into. Path.Combine throws on a null argument, so page
            // construction requires Ziel to be set.
            lbl_Treiber.Content = Path.Combine(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), TranslationNET6.GetText(_sprachediesessystem, 773)));
            
        }

        /// <summary>
        /// Each of the three media-mode toggles writes the pair KeineCD/Netzwerkinstallation: this
        /// one "1"/"0", the stick toggle "0"/"0", the network toggle "2"/"1". Unchecking a toggle
        /// writes nothing, so the last checked mode stays in the registry.
        /// </summary>
        public async void tgl_EinstellungFestplatteSchreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as Wpf.Ui.Controls.ToggleSwitch;
            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked == true)
                {
                    
                    // The writes run on the thread pool so the UI thread is not blocked. The key
                    // is spelled "Software" here and "SOFTWARE" in reads, but registry key names
                    // are case-insensitive, so both refer to the same key.
                    await Task.Run(() =>
                    {
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "KeineCD", "1");
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0");
                    });
                    

                }
                else
                {
                   
                }
            }
        }
        /// <summary>
        /// Stick mode: KeineCD "0", Netzwerkinstallation "0", written only when the switch becomes
        /// checked.
        /// </summary>
        public async void tgl_EinstellungStickSchreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as Wpf.Ui.Controls.ToggleSwitch;
            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked == true)
                {
                    
                    await Task.Run(() =>
                    {
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "KeineCD", "0");
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0");
                    });
                    

                }
                else
                {
                    
                }

            }
        }
        /// <summary>
        /// Network mode: KeineCD "2", Netzwerkinstallation "1", written only when the switch
        /// becomes checked.
        /// </summary>
        public async void tgl_EinstellungNetzwerkSchreiben(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as Wpf.Ui.Controls.ToggleSwitch;
            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked == true)
                {
                    
                    await Task.Run(() =>
                    {
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "KeineCD", "2");
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Netzwerkinstallation", "1");
                    });
                    

                }
                else
                {
                   
                }
            }
        }
        /// <summary>
        /// Lets the user pick the target folder and stores it as Ziel. Cancelling changes nothing.
        /// </summary>
        private async void btn_AuswahlPfadSpeicherort_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            string _pfad = string.Empty;

            var dialog = new CommonOpenFileDialog
            {
                IsFolderPicker = true
            };
            

            CommonFileDialogResult result = dialog.ShowDialog();
            if (result == CommonFileDialogResult.Ok)
            {
                // The appended backslash is why other code applies GetDirectoryName to Ziel. For
                // "D:\Updates" the stored value is "D:\Updates\", and the label shows "D:\Updates"
                // again.
                _pfad = dialog.FileName+"\\";
                lbl_PfadUpdates.Content = Path.GetDirectoryName(_pfad);
                await Task.Run(() =>
                {
                    Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Ziel", _pfad);
                    
                });
                
            }

        }
        private void DebugTests(object sender, System.Windows.RoutedEventArgs e)
        {
            

           
        }

        /// <summary>
        /// Writes the chosen GUI language to the registry. The page does not switch language by
        /// itself: Tool.SpracheDiesesSystem is read again, and lnk_Neustart_Click restarts the
        /// program.
        /// </summary>
        private async void cmd_Sprache_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            var cultures = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures);

            // Every culture is scanned again because the combo box holds only display names, not
            // culture objects.
            for (int i = 0; i < cultures.Length; i++)
            {
                var ci = cultures[i];

                // SelectedItem must not be null here, because ToString is called on it directly.
                if (ci.DisplayName == cmd_Sprache.SelectedItem.ToString())
                {


                    if (ci.LCID.ToString() == "1031")
                    {
                        
                        await Task.Run(() =>
                        {
                            // The value is the Windows three-letter language name and the LCID
                            // joined by a semicolon, for example "DEU;1031".
                            Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "GUI", ci.ThreeLetterWindowsLanguageName + ";" + ci.LCID.ToString());
                        });

                    }

                    if (ci.LCID.ToString() == "1033")
                    {

                        
                        await Task.Run(() =>
                        {
                            Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "GUI", ci.ThreeLetterWindowsLanguageName + ";" + ci.LCID.ToString());
                        });

                    }
                }
            }
        }

        /// <summary>
        /// Restarts the program. In portable mode it first saves the registry settings to a file
        /// next to the executable.
        /// </summary>
        private void lnk_Neustart_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            string _regportable = string.Empty;
            
            _regportable = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Portable");
            // Only when Portable is "1" is the snapshot written. Otherwise the restart relies on
            // the registry alone.
            if (_regportable == "1")
            {
                string _pfad = string.Empty;
                string _datei = string.Empty;

                _pfad = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                
               
                // The using block flushes and closes the file before the restart. Each line is
                // "Name,Value". A missing registry value concatenates as empty text, giving lines
                // such as "Theme,".
                using (StreamWriter outputFile = new StreamWriter(Path.Combine(_pfad, "Configuration.txt")))
                {
                    outputFile.WriteLine("Debug," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Debug"));
                    outputFile.WriteLine("DebugWsussc2n," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "DebugWsussc2n"));
                    outputFile.WriteLine("DVD-Label," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "DVD-Label"));
                    outputFile.WriteLine("GUI," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "GUI"));
                    outputFile.WriteLine("Installationspfad,"+ Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Installationspfad"));
                    outputFile.WriteLine("KeineCD," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "KeineCD"));
                    outputFile.WriteLine("OfflineScan," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "OfflineScan"));
                    outputFile.WriteLine("Portable," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Portable"));
                    outputFile.WriteLine("Server," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Server"));
                    outputFile.WriteLine("Sprachen," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Sprachen"));
                    outputFile.WriteLine("SysinternalsDownload," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "SysinternalsDownload"));
                    outputFile.WriteLine("Theme," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Theme"));
                    outputFile.WriteLine("Ziel," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Ziel"));
                }
            }

            var pInfo = new ProcessStartInfo();
            // GWC.exe is resolved against the current working directory, while Configuration.txt
            // goes to the entry assembly's folder. Both are the same folder only when the process
            // was started from the program folder.
            pInfo.FileName = Path.Combine(Directory.GetCurrentDirectory(), "GWC.exe");


            Process.Start(pInfo);
            // The new process is started before this one shuts down, so both run briefly at the
            // same time.
            System.Windows.Application.Current.Shutdown();

        }

        /// <summary>
        /// Extracts drivers into the driver folder under Ziel, with an indeterminate progress bar
        /// and taskbar indicator while it runs.
        /// </summary>
        private async void btn_Treiber_Click(object sender, System.Windows.RoutedEventArgs e)
        {

            #region Variablen

            string _sprachediesessystem = string.Empty;
            string _ziel = string.Empty;
            
            
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            #endregion


            #region Code

            pgr_Treiber.IsIndeterminate = true;

            Window win = System.Windows.Application.Current.MainWindow;
            // This assumes the main window has a TaskbarItemInfo. If it is null, this line throws
            // before extraction starts.
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;

            // The button is disabled for the duration so a second extraction cannot start. It is
            // enabled again after the await.
            btn_Treiber.IsEnabled = false;
            _ziel = Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), TranslationNET6.GetText(_sprachediesessystem,773));
            lbl_Treiber_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1669);

            // TreiberExtrahieren runs on the thread pool. When the await resumes back on the UI
            // thread, the lines after it reset the progress displays.
            await Task.Run(() => GWC_Functions.GWC_Functions.TreiberExtrahieren(_ziel));

            pgr_Treiber.IsIndeterminate = false;
            pgr_Treiber.Progress = 0;
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            lbl_Treiber_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1670);
            btn_Treiber.IsEnabled = true;

            // The completion is recorded under the event log source "Get WSUS Content .NET", the
            // same source the copy handlers use for their errors.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1670), EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1670))
            .Show();


            Wpf.Ui.Controls.MessageBox uiMessageBox = new Wpf.Ui.Controls.MessageBox
            {
                Title = "Information",
                Content = TranslationNET6.GetText(_sprachediesessystem, 1671),
                PrimaryButtonText = TranslationNET6.GetText(_sprachediesessystem, 1425)
            };
            var result = uiMessageBox.ShowDialogAsync();

            // The dialog result is compared by its enum name. Only the primary button opens the
            // driver folder in Explorer.
            if (result.Result.ToString() == "Primary")
            {
                Process.Start("explorer.exe", _ziel);
            }

            #endregion
        }

        /// <summary>
        /// Picks a single file, not a folder, and stores its full path as DebugWsussc2n.
        /// </summary>
        private async void btn_AuswahlPfadDebugging_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            string _pfad = string.Empty;

            var dialog = new CommonOpenFileDialog
            {
                IsFolderPicker = false
            };

            CommonFileDialogResult result = dialog.ShowDialog();
            if (result == CommonFileDialogResult.Ok)
            {
                _pfad = dialog.FileName;
                txt_Debugging.Text = _pfad;
               await Task.Run(() =>
                {
                    Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "DebugWsussc2n", _pfad);
                    
                });

            }
            // On Cancel the debug controls are disabled and the switch is unchecked after a toast.
            // This handler writes no Debug value itself.
            if (result == CommonFileDialogResult.Cancel)
            {
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 627))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1679))
                .Show();

                tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1437);
                btn_Debugging.IsEnabled=false;
                txt_Debugging.IsEnabled = false;
                tgl_Debugging.IsChecked = false;
            }
        }

        /// <summary>
        /// Keeps the debug controls and the Debug registry value in step with the switch, using the
        /// same checked and unchecked states as the constructor.
        /// </summary>
        public async void tgl_Debug(object sender, System.Windows.RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            string _debugWsussc2n = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            _toggleSwitch = sender as Wpf.Ui.Controls.ToggleSwitch;
            if (_toggleSwitch != null)
            {
                if (_toggleSwitch.IsChecked == true)
                {
                    tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1436);
                    txt_Debugging.IsEnabled = true;
                    btn_Debugging.IsEnabled = true;
                    // Debug "1" is written before the stored file path is read back into the text
                    // box.
                    await Task.Run(() =>
                    {
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Debug", "1");
                    });

                    try
                    {
                        _debugWsussc2n = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
                        if (_debugWsussc2n != null)
                        {
                            txt_Debugging.Text = _debugWsussc2n;
                        }
                        else
                        {
                            txt_Debugging.Text = "";
                            txt_Debugging.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1678);
                        }
                    }
                    catch
                    {

                        // A read failure unchecks the switch, but the Debug "1" written above
                        // stays in the registry.
                        tgl_Debugging.IsChecked = false;
                    }
                }

                else
                {
                    // Switching off writes Debug "0" but keeps DebugWsussc2n, so the file
                    // reappears when debugging is switched on again.
                    await Task.Run(() =>
                    {
                        Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Debug", "0");
                    });
                    tgl_Debugging.Content = TranslationNET6.GetText(_sprachediesessystem, 1437);
                    txt_Debugging.IsEnabled = false;
                    btn_Debugging.IsEnabled = false;


                }

            }
        }

        /// <summary>
        /// Copies every file under a user-chosen folder into Ziel, keeping relative paths and
        /// reporting each file and the percentage done.
        /// </summary>
        private async void lnk_Daten_übernehmen_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            #region Variablen

            string _sprachediesessystem = string.Empty;
            string _quelle = string.Empty;
            string _ziel = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            

            #endregion

            #region Code

            var dialog = new CommonOpenFileDialog
            {
                IsFolderPicker = true
            };

            CommonFileDialogResult result = dialog.ShowDialog();
            // Only Ok assigns the source folder. Cancel leaves the handler before anything is read
            // or copied.
            if (result == CommonFileDialogResult.Cancel) { return; }
            if (result == CommonFileDialogResult.Ok)
            {
                _quelle = dialog.FileName;

            }
            // Ziel is used as stored, with its trailing separator, as the root that replaces the
            // source folder in each path.
            _ziel = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel");

            var win = System.Windows.Application.Current.MainWindow;

            // Progress<T> is created on the UI thread, so reports made from the background task
            // run their callbacks back on the UI thread. The bar takes 0–100, the taskbar 0–1.
            Progress<double> progressHandlerProzent = new Progress<double>(value =>
            {
                pgr_Daten_übernehmen.Progress = value;
                win.TaskbarItemInfo.ProgressValue = value / 100;
            });
            Progress<string> progressHandlerDatei = new Progress<string>(value =>
            {
                lbl_Daten_übernehmen_Status.Content = value;
            });

            IProgress<double> _progress_prozent = progressHandlerProzent;
            IProgress<string> _progress_datei = progressHandlerDatei;
            string _zielpfad = string.Empty;
            double _prozent = 0;
            double I = 0;
            var options = new EnumerationOptions
            {
                IgnoreInaccessible = true,
                RecurseSubdirectories = true
            };
            // The enumeration is lazy and recursive. IgnoreInaccessible skips folders that cannot
            // be read instead of failing the whole walk.
            var Files = Directory.EnumerateFiles(_quelle, "*", options);
            await Task.Run(() =>
            {
                foreach (var Dateien in Files)
                {
                    try
                    {
                        
                        // The total is the full file count, including skipped files, counted again
                        // on each pass of the loop.
                        double _lauf = Files.Count();
                        _zielpfad = Dateien;
                        // Replace swaps every occurrence of the source path in the string, turning
                        // the source-folder prefix into Ziel.
                        _zielpfad = _zielpfad.Replace(_quelle, _ziel + Path.DirectorySeparatorChar);
                        // The counter advances before the skip checks, so skipped files count
                        // toward the percentage without being reported.
                        I++;
                        

                        // The destination folder is created even for files that are skipped just
                        // below.
                        if (!Directory.Exists(Path.GetDirectoryName(_zielpfad)))
                        {
                            Directory.CreateDirectory(Path.GetDirectoryName(_zielpfad));
                        }
                        // Files named Updates.csv, Exclude.txt and Exclude_KB.txt are never
                        // copied, so same-named files already in Ziel stay as they are.
                        if (Path.GetFileName(Dateien) == "Updates.csv")
                        {
                            continue;
                        }
                        if (Path.GetFileName(Dateien) == "Exclude.txt")
                        {
                            continue;
                        }
                        if (Path.GetFileName(Dateien) == "Exclude_KB.txt")
                        {
                            continue;
                        }
                        _progress_datei.Report(Dateien);
                        // Existing destination files are overwritten.
                        File.Copy(Dateien, _zielpfad, true);
                        // Example: the 3rd of 200 files gives 3 / 200 = 0.015. The bar receives
                        // 1.5 and the taskbar 0.015.
                        _prozent = I / _lauf;
                        _progress_prozent.Report(_prozent * 100);

                    }
                    catch (Exception E)
                    {
                        // A failure affects only the current file: it is logged as an error and
                        // shown in a toast, and the loop goes on with the next file.
                        EventLog.WriteEntry("Get WSUS Content .NET", E.Message, EventLogEntryType.Error);
                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                            .AddText(E.Message)
                            .Show();
                    }


                }
            });


            // Runs after the whole copy has finished and resets the progress displays for the next
            // run.
            lbl_Daten_übernehmen_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1716);
            pgr_Daten_übernehmen.Progress = 0;
            win.TaskbarItemInfo.ProgressValue = 0;
            #endregion
        }

        /// <summary>
        /// Builds a portable copy in a chosen folder: the program files, then the update data
        /// unless the program already runs portable, then Parameter.txt and Configuration.txt.
        /// </summary>
        private async void btn_Portable_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            #region Variablen

            string _sprachediesessystem = string.Empty;
            string _ziel = string.Empty;
            string _quelle = string.Empty;
            string _zielpfad = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            var win = System.Windows.Application.Current.MainWindow;
            // The taskbar state is cleared first. Progress values reported later are set while the
            // state is None.
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;

            double _prozent = 0;
            double I = 0;

            Progress<double> progressHandlerProzent = new Progress<double>(value =>
            {
                pgr_Portable.Progress = value;
                win.TaskbarItemInfo.ProgressValue = value / 100;

            });
            Progress<string> progressHandlerDatei = new Progress<string>(value =>
            {
                lbl_Portable_Status.Content = value;
            });

            IProgress<double> _progress_prozent = progressHandlerProzent;
            IProgress<string> _progress_datei = progressHandlerDatei;
            #endregion
            #region Code
            CommonFileDialogResult result;
            var dialog = new CommonOpenFileDialog
            {
                IsFolderPicker = true
            };

            result = dialog.ShowDialog();


            if (result == CommonFileDialogResult.Ok)
            {
                // From here _ziel is reused as each file's destination, while _zielpfad keeps the
                // chosen root folder.
                _ziel = dialog.FileName;
                _zielpfad = _ziel;
                await Task.Run(() =>
                {
                    try
                    {
                        // A failure here is ignored. Any resulting problem surfaces as per-file
                        // copy errors below.
                        DirectoryInfo dir = Directory.CreateDirectory(_ziel);

                    }
                    catch (Exception)
                    {


                    }



                    #region Programmdateien

                    var options = new EnumerationOptions
                    {
                        IgnoreInaccessible = true,
                        RecurseSubdirectories = true
                    };
                    // The program files under Installationspfad are counted once before copying,
                    // and the count is the denominator for the percentage.
                    var _verzeichnis_programm = Directory.EnumerateFiles(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Installationspfad"), "*", options);
                    double _lauf_programm = _verzeichnis_programm.Count();
                    foreach (var Dateien in _verzeichnis_programm)
                    {
                        try
                        {
                            I++;
                            _quelle = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Installationspfad");
                            _ziel = Dateien;
                            // Example: with Installationspfad "C:\Programs\GWC" and root
                            // "E:\Port", the file "C:\Programs\GWC\de\x.dll" becomes
                            // "E:\Port\de\x.dll".
                            _ziel = _ziel.Replace(_quelle, _zielpfad);
                            if (!Directory.Exists(Path.GetDirectoryName(_ziel))) {Directory.CreateDirectory(Path.GetDirectoryName(_ziel));}
                            _progress_datei.Report(Dateien);
                            File.Copy(Dateien, _ziel, true);
                            _prozent = I / _lauf_programm;
                            _progress_prozent.Report(_prozent * 100);
                        }
                        catch (Exception E)
                        {
                            EventLog.WriteEntry("Get WSUS Content .NET", E.Message, EventLogEntryType.Information);
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                .AddText(E.Message)
                                .Show();
                        }


                    }
                    #endregion

                    #region Updatedaten
                    // Portable is read before it is set to "1" below. When the program already
                    // runs portable, the update data is not copied.
                    if (Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Portable") != "1")
                    {
                        // The counter restarts so the same bar runs from 0 again for the
                        // update-data phase.
                        I = 0;
                        var options2 = new EnumerationOptions
                        {
                            IgnoreInaccessible = true,
                            RecurseSubdirectories = true
                        };
                        var Files = Directory.EnumerateFiles(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "*", options2);
                        double _lauf = Files.Count();
                        foreach (var Dateien in Files)
                        {
                            try
                            {
                                
                                I++;
                                // GetDirectoryName removes Ziel's trailing separator. Example:
                                // Ziel "D:\Updates\" gives "D:\Updates", and "D:\Updates\x\a.cab"
                                // maps to "E:\Port\Updates\x\a.cab".
                                _quelle = Path.GetDirectoryName(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"));
                                _ziel = Dateien;
                                _ziel = _ziel.Replace(_quelle, Path.Combine(_zielpfad,"Updates"));
                                // The destination is rebuilt from its folder and the original file
                                // name, which keeps the name exactly as it is in the source.
                                _ziel = Path.Combine(Path.GetDirectoryName(_ziel), Path.GetFileName(Dateien));
                                if (!Directory.Exists(Path.GetDirectoryName(_ziel))) { Directory.CreateDirectory(Path.GetDirectoryName(_ziel)); }
                                _progress_datei.Report(Dateien);
                                File.Copy(Dateien, _ziel, true);
                                _prozent = I / _lauf;
                                _progress_prozent.Report(_prozent * 100);
                            }
                            catch (Exception E)
                            {
                                EventLog.WriteEntry("Get WSUS Content .NET", E.Message, EventLogEntryType.Information);
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                    .AddText(E.Message)
                                    .Show();
                            }


                        }
                    }
                    #endregion


                    #region Parameter
                    // Portable is set to "1" only while the two files are written, so
                    // Configuration.txt records Portable,1. It is set back to "0" at the end.
                    Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Portable", "1");
                    StreamWriter outputFileParameter = new StreamWriter(Path.Combine(_zielpfad, "Parameter.txt"));
                    // Parameter.txt gets one comma-separated line: program path, update folder
                    // without trailing separator, GUI value, and a constant 1.
                    outputFileParameter.WriteLine(Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Installationspfad")+","+ Path.GetDirectoryName(Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Ziel"))+ "," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "GUI") + "," + "1");
                    
                    outputFileParameter.Dispose();
                    outputFileParameter.Close();
                    #endregion


                    #region Configuration

                    // The same thirteen settings as in lnk_Neustart_Click, one "Name,Value" line
                    // each, read back from the registry.
                    using (StreamWriter outputFile = new StreamWriter(Path.Combine(_zielpfad, "Configuration.txt")))
                    {
                        outputFile.WriteLine("Debug," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Debug"));
                        outputFile.WriteLine("DebugWsussc2n," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "DebugWsussc2n"));
                        outputFile.WriteLine("DVD-Label," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "DVD-Label"));
                        outputFile.WriteLine("GUI," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "GUI"));
                        outputFile.WriteLine("Installationspfad," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Installationspfad"));
                        outputFile.WriteLine("KeineCD," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "KeineCD"));
                        outputFile.WriteLine("OfflineScan," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "OfflineScan"));
                        outputFile.WriteLine("Portable," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Portable"));
                        outputFile.WriteLine("Server," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Server"));
                        outputFile.WriteLine("Sprachen," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Sprachen"));
                        outputFile.WriteLine("SysinternalsDownload," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "SysinternalsDownload"));
                        outputFile.WriteLine("Theme," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Theme"));
                        outputFile.WriteLine("Ziel," + Tool.RegLesen(@"Software\Solvaren\GWC.NET", "Ziel"));

                        outputFile.Dispose();
                        outputFile.Close();
                    }
                    #endregion
                    


                    // Portable ends as "0" whatever value it had before this export.
                    Tool.RegSchreiben(@"Software\Solvaren\GWC.NET", "Portable", "0");
                });

                // Runs back on the UI thread after the background work and resets the progress
                // displays.
                pgr_Portable.Progress = 0;
                win.TaskbarItemInfo.ProgressValue = 0;
                win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1765), EventLogEntryType.Information);

                Wpf.Ui.Controls.MessageBox uiMessageBox = new Wpf.Ui.Controls.MessageBox
                {
                    Title = "Information",
                    Content = TranslationNET6.GetText(_sprachediesessystem, 1765) + " " +TranslationNET6.GetText(_sprachediesessystem, 1766),
                    PrimaryButtonText = TranslationNET6.GetText(_sprachediesessystem, 1425)
                };
                var task = uiMessageBox.ShowDialogAsync();

                // As in btn_Treiber_Click, only the primary button opens the new portable folder
                // in Explorer.
                if (task.Result.ToString() == "Primary")
                {
                    Process.Start("explorer.exe", _zielpfad);
                }
            #endregion
        }
    }
}
}
