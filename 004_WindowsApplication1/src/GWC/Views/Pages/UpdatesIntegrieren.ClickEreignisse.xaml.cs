/*
 * These click handlers on the page work on a Windows image through DISM. They pick an image file,
 * convert an ESD file to WIM, copy update files, integrate update packages and drivers into a
 * mount folder, and list the packages in it. The chosen image path is kept in lbl_Image's content,
 * which btn_Image_öffnen_Click sets and the other handlers read. The registry value "Ziel"
 * supplies the base folder; the mount folder and the update and driver folders are built from it.
 * Long work runs on the thread pool while the triggering button is disabled. Progress<double>
 * callbacks bring values back to the UI thread, and errors go to the event log and a toast.
 */
using GWC.Klassen;
using GWC.ViewModels.Pages;
using GWC_Functions;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Shell;
using MessageBox = System.Windows.MessageBox;

namespace GWC.Views.Pages
{
    public partial class UpdatesIntegrieren : Page,Wpf.Ui.Controls.INavigableView<Updates_integrieren>
    {
        private List<string> _auswahleinträge;

        /// <summary>
        /// Copies the slider's new value into lbl_Index as "Index: " followed by the double's text.
        /// If FindName returns null, GetType throws, and the empty catch leaves the label
        /// unchanged.
        /// </summary>
        private void Slider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            try
            {
                object _sldindex = FindName("lbl_Index");
                // This is an exact type test, so a control derived from Label would not match and
                // would be left alone.
                if (_sldindex.GetType() == typeof(Label))
                {
                    var _indexalt = ((Label)_sldindex).Content;
                    double _indexneu = e.NewValue;
                    ((Label)_sldindex).Content = "Index: " + _indexneu.ToString();
                }
            }
            catch(Exception ex)
            {

            } 
        }

#region Click-Ereignisse

        /// <summary>
        /// Copies from the path shown in lbl_Image to the registry folder "Ziel". If either path is
        /// empty, it starts Tool.KopierenZweiteAblage on the thread pool instead.
        /// </summary>
        private async void btn_Kopieren_Click(object sender, RoutedEventArgs e)
        {
            //Update kopieren
            string _pfadupdate=((Label)lbl_Image).Content.ToString() ?? string.Empty;
            // Path.GetFullPath turns a relative registry value into an absolute path against the
            // current directory.
            string _zielupdate = Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel"));
            if (_pfadupdate == string.Empty || _zielupdate == string.Empty)
            {
                // The task is not awaited, so the handler returns while this copy is still
                // running.
                Task taskupdatecopy = Task.Run(() => Klassen.Tool.KopierenZweiteAblage());
            }
            else
            {
                // This copy runs on the UI thread, so the window does not respond until it
                // finishes.
                CopyDirectory.Copy(_pfadupdate, _zielupdate);
            }
        }

        /// <summary>
        /// Asks for an image file and a Yes/No confirmation, then writes a .wim next to the chosen
        /// file. The conversion runs on the thread pool and reports progress to the page bar and
        /// the taskbar.
        /// </summary>
        private async void btn_esd_zu_wim_konvertieren_Click(object sender, RoutedEventArgs e)
        {
            string _title = string.Empty;
            string _message = string.Empty;
            string _source = string.Empty;
            string _target = string.Empty;
            string _sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            try
            {
                var dialog = new Microsoft.Win32.OpenFileDialog();
                dialog.FileName = "Image";
                dialog.DefaultExt = ".wim";
                // The filter offers WIM first and ESD second. The user must switch the filter to
                // see .esd files.
                dialog.Filter = "WIM Image (*.wim)|*.WIM|ESD Image (*.esd)|*.ESD";

                var result = dialog.ShowDialog();

                // ShowDialog returns bool?, and only true continues. Cancel or close skips
                // everything and the method ends without a message.
                if (result == true)
                {
                    _message = TranslationNET6.GetText(_sprachediesessystem, 1551);
                    _title = TranslationNET6.GetText(_sprachediesessystem, 1552);
                    MessageBoxResult ergebnis = MessageBox.Show(_message, _title, MessageBoxButton.YesNo, MessageBoxImage.Question);
                    // On No, the method shows a message and stops before any file or progress
                    // state is touched.
                    if (ergebnis == MessageBoxResult.No)
                    {
                        MessageBox.Show(TranslationNET6.GetText(_sprachediesessystem, 1553));
                        return;
                    }
                    else if (ergebnis == MessageBoxResult.Yes)
                    {
                        _source = dialog.FileName;
                        _message = TranslationNET6.GetText(_sprachediesessystem, 1554);
                        // Keeps the folder and base name but swaps the extension:
                        // C:\img\install.esd becomes C:\img\install.wim.
                        _target = System.IO.Path.GetDirectoryName(_source) + System.IO.Path.DirectorySeparatorChar + System.IO.Path.GetFileNameWithoutExtension(_source) + ".wim";
                        Window win = Application.Current.MainWindow;
                        // If the main window has no TaskbarItemInfo, this throws and lands in the
                        // catch below, which logs the error and shows a toast.
                        win.TaskbarItemInfo.ProgressValue = 0;
                        int I = 0;
                        // Progress<T> captures the UI synchronization context here, so the lambda
                        // runs on the UI thread even when reports come from Task.Run. Values are
                        // percentages; the taskbar wants 0 to 1, so 40 becomes 0.4.
                        var handleProgress = new Progress<double>(value =>
                        {
                            pgr_Updates_integrieren.Progress = value;
                            win.TaskbarItemInfo.ProgressValue = value / 100;
                        });
                        IProgress<double> _progress = handleProgress;
                        // Awaiting keeps the UI responsive; the lines after this one run back on
                        // the UI thread once the conversion returns.
                        await Task.Run(() =>
                        {
                            Conversions.BGW_ConvertEsdToWim(_source, _target, _progress);
                        });
                        // Sets the bars to full after the call returns, whatever value was
                        // reported last.
                        pgr_Updates_integrieren.Progress = 100;
                        win.TaskbarItemInfo.ProgressValue = 1;
                        return;
                    }
                    else return;

                }
            }
            catch (Exception ex)
            {
                // Any exception from the dialog, the prompts or the conversion ends here: it is
                // logged as an error entry and shown in a toast with the message text.
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Error);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
        }

        //Ereignis Button-- Image öffnen --
        private async void btn_Image_öffnen_Click(object sender, RoutedEventArgs e)
        {
            string _title = string.Empty;
            string _message = string.Empty;
            // Image.ImageLaden returns null when no image was chosen, and then the label keeps its
            // previous path. Otherwise the returned path becomes the shared value that the copy
            // and integration handlers read.
            string _sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            string _ergebnis = Klassen.Image.ImageLaden(_sprachediesessystem);
            if (_ergebnis == null)
                return;
            else
            {
                ((Label)lbl_Image).Content = _ergebnis;
                return;
            }
        }

        //Updates integrieren
        private async void btn_Updates_integrieren_Click(object sender, RoutedEventArgs e)
        {
            // Integrates every matching file from the "Ziel" folder into the mount folder, one
            // file per DISM call. Then it logs and toasts the number of files processed.
            pgr_Updates_integrieren.IsIndeterminate = false;
            pgr_Updates_integrieren.Progress = 0;
            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
            // "1" is kept if the slider cannot be read.
            string _indeximage = "1";
            double _prozent;
            int I = 0;
            // dism.exe is taken from the Windows system32 folder found through the windir
            // environment variable.
            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32", "dism.exe");
            string _sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            string _pfadimage = ((Label)lbl_Image).Content.ToString();
            try
            {
                object _sldindex = FindName("slr_Index");
                if (_sldindex.GetType() == typeof(Slider))
                {
                    var _indexalt = ((Slider)_sldindex).Value;
                    // Convert.ToInt32 rounds halves to even, so a slider value of 2.5 gives "2"
                    // and 3.5 gives "4".
                    int _indexneu = Convert.ToInt32(_indexalt);
                    _indeximage = Convert.ToString(_indexneu);
                }

            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // The suffix is appended by plain concatenation. "D:\Ziel\" gives "D:\Ziel\Mount", but
            // "D:\Ziel" gives "D:\ZielMount", so the registry value needs a trailing separator for
            // a subfolder.
            string _mountdir = Path.GetFullPath(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Mount");
            // The update files are searched directly in the "Ziel" folder itself, not in a
            // subfolder.
            string _pfadupdates = Path.GetFullPath(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel"));
            var handleProgressProzent = new Progress<double>(value =>
            {
                pgr_Updates_integrieren.Progress = value;
                win.TaskbarItemInfo.ProgressValue = value / 100;
            });
            IProgress<double> _progress_prozent = handleProgressProzent;
            string _parameter = string.Empty;
            try
            {
                // The search pattern comes from txt_Suchbegriff. "*.cab" is used only when the
                // lookup throws. If the control is found but is not a Wpf.Ui TextBox, the pattern
                // stays empty.
                object _btn = FindName("txt_Suchbegriff");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.TextBox))
                {
                    _parameter = ((Wpf.Ui.Controls.TextBox)_btn).Text;
                }
            }
            catch (Exception ex)
            {
                _parameter = "*.cab";
            }
            // EnumerateFiles is lazy. Count() scans the folder once and the foreach below scans it
            // again, so both see the folder as it is at each scan.
            IEnumerable<string> Files = Directory.EnumerateFiles(_pfadupdates, _parameter, SearchOption.TopDirectoryOnly);
            // The total is kept as a double so that I / _gesamtanzahl divides in floating point: 3
            // of 12 gives 0.25, reported as 25.
            double _gesamtanzahl = Files.Count();
            try
            {
                // The button is disabled during the run so a second click cannot start a parallel
                // integration.
                object _btn = FindName("btn_Updates_integrieren");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }

            await Task.Run(() =>
            {
                foreach (string Updatename in Files)
                {
                    I++;
                    _prozent = I / _gesamtanzahl;
                    // Progress is reported before each integration, so 100 is reported when the
                    // last file starts, not when it ends.
                    _progress_prozent.Report(_prozent * 100);
                    BGW_Funktionen.bgw_Integration(_dism, _mountdir, Updatename, _pfadupdates);
                    // One event log entry is written per file: the file path followed by a
                    // translated text.
                    EventLog.WriteEntry("Get WSUS Content .NET", Updatename + TranslationNET6.GetText(_sprachediesessystem, 598), EventLogEntryType.Information);
                }
            });
            try
            {
                // The button is enabled again after the loop has finished.
                object _btn = FindName("btn_Updates_integrieren");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // Resets the page bar to full and clears the taskbar state. The count in the messages
            // below is the loop's I.
            pgr_Updates_integrieren.IsIndeterminate = false;
            pgr_Updates_integrieren.Progress = 100;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1564) + I, EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1556))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1563))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1564) + I)
                .Show();
        }

        //Soeben heruntergeladene Treiber integrieren
        private async void btn_Treiber_integrieren_Click(object sender, RoutedEventArgs e)
        {
            // Integrates every .inf file found under the driver folder into the mount folder.
            // Afterwards it counts OEM*.inf files in the mounted Windows\Inf folder and reports
            // that number.
            pgr_Treiber_integrieren.IsIndeterminate = false;
            pgr_Treiber_integrieren.Progress = 0;
            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
            string _indeximage = "1";
            double _prozent;
            int I = 0;

            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32", "dism.exe");
            string _sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            string _pfadimage = ((Label)lbl_Image).Content.ToString();
            try
            {
                object _sldindex = FindName("slr_Index");
                if (_sldindex.GetType() == typeof(Slider))
                {
                    var _indexalt = ((Slider)_sldindex).Value;
                    int _indexneu = Convert.ToInt32(_indexalt);
                    _indeximage = Convert.ToString(_indexneu);
                }

            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }

            string _mountdir = Path.GetFullPath(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Mount");
            // The driver subfolder name is a translated text for the system language. The folder
            // looked for therefore changes with the language, and it is concatenated like the
            // mount folder.
            string _pfadtreiber = Path.GetFullPath(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + TranslationNET6.GetText(_sprachediesessystem, 773));
            var handleProgressProzent = new Progress<double>(value =>
            {
                pgr_Treiber_integrieren.Progress = value;
                win.TaskbarItemInfo.ProgressValue = value / 100;
            });
            IProgress<double> _progress_prozent = handleProgressProzent;
            // Unlike the update search, this one descends into all subfolders, so drivers in
            // nested folders are included.
            IEnumerable<string> Files = Directory.EnumerateFiles(_pfadtreiber, "*.inf", SearchOption.AllDirectories);
            double _gesamtanzahl = Files.Count();
            try
            {
                object _btn = FindName("btn_Treiber_integrieren");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // Each call receives the slider index, the single .inf path and the driver folder.
            // Progress runs from 1/n up to 100 as each driver starts.
            await Task.Run(() =>
                {
                    //Hauptteil
                    foreach (string Treibername in Files)
                    {
                        I++;
                        _prozent = I / _gesamtanzahl;
                        _progress_prozent.Report(_prozent * 100);
                        BGW_Funktionen.bgw_TreiberIntegrieren(_dism, _mountdir, _indeximage, Treibername, _pfadtreiber);
                    }
                }
            );
            //Ende Hauptteil
            int _anzahltreiber = 0;
            try
            {
                // Counts every OEM*.inf in the mounted image after integration, so the total
                // includes any that were there before this run.
                IEnumerable<string> TreiberNachher = Directory.EnumerateFiles(System.IO.Path.Combine(_mountdir, "Windows", "Inf"), "OEM*.inf", SearchOption.AllDirectories);
                _anzahltreiber = TreiberNachher.Count();
            }
            catch (Exception ex)
            {
                // If the folder is missing or cannot be read, the reported count is 0 and the
                // error is shown as a toast.
                _anzahltreiber = 0;
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            try
            {
                // The button is enabled again whether or not the count succeeded.
                object _btn = FindName("btn_Treiber_integrieren");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // The event log and the toast both report the counted OEM files, not the number of
            // .inf files processed.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1564) + _anzahltreiber, EventLogEntryType.Information);
            pgr_Treiber_integrieren.IsIndeterminate = false;
            pgr_Treiber_integrieren.Progress = 100;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1556))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1563))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1564) + _anzahltreiber)
                .Show();
        }

        //aktuell im Image integrierte Updates anzeigen
        private async void btn_Updates_anzeigen_Click(object sender, RoutedEventArgs e)
        {
            // Runs Funktionen.bgw_Pakete against the mount folder to list its packages. The page
            // bar and the taskbar stay indeterminate until it returns.
            string _sprachediesessystem = Klassen.Tool.SpracheDiesesSystem();
            string _indeximage = "1";
            pgr_integrierte_Updates_anzeigen.IsIndeterminate = true;
            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;
            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32", "dism.exe");
            string _pfadimage = ((Label)lbl_Image).Content.ToString();
            try
            {
                // The slider index is read here the same way as in the other handlers. On failure
                // it stays "1" and a toast is shown.
                object _sldindex = FindName("slr_Index");
                if (_sldindex.GetType() == typeof(Slider))
                {
                    var _indexalt = ((Slider)_sldindex).Value;
                    int _indexneu = Convert.ToInt32(_indexalt);
                    _indeximage = Convert.ToString(_indexneu);
                }

            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // The mount folder is built the same way as in the integration handlers, so they all
            // address the same folder.
            string _mountdir = Path.GetFullPath(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Mount");
            try
            {
                // The button is disabled while the package listing runs so it cannot be started
                // twice.
                object _btn = FindName("btn_Updates_anzeigen");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // The DISM work runs off the UI thread. Exceptions from it are not caught in this
            // method.
            await Task.Run(() =>
            {
                BGW_Funktionen.bgw_Pakete(_dism, _mountdir);

            });
            try
            {
                object _btn = FindName("btn_Updates_anzeigen");
                if (_btn.GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)_btn).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
            }
            // Leaves indeterminate mode and shows a full bar. Then it logs and toasts the finish
            // with a translated text.
            pgr_integrierte_Updates_anzeigen.IsIndeterminate = false;
            pgr_integrierte_Updates_anzeigen.Progress = 100;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1562), EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1556))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1562))
                .Show();
        }

#endregion
        }
}
