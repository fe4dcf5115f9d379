/*
 * Runs an update scan from this page that either hides or shows updates, and shows its progress on
 * the page. The click handler reads the scan mode, the hide/show choice and the duplicate
 * checkbox, switches the page to its busy layout, and awaits the scan method. Any exception that
 * reaches the handler is shown as a toast. The scan method finds a download folder in the current
 * user's registry. On a worker thread it then runs an online scan, an offline scan against a cab
 * file it deletes and downloads again, or both in hybrid mode. Each scan passes
 * Globals._ausblenden and Globals._einblenden to ScanSoftware, and results are kept in lists local
 * to the method.
 */
namespace GWC.Views.Pages;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using System;
using System.Diagnostics;
using System.IO;
using CommunityToolkit.Mvvm.ComponentModel;
using Wpf.Ui.Controls;
using Microsoft.Win32;
using Microsoft.VisualBasic;
using Microsoft.WindowsAPICodePack.Dialogs;
using Microsoft.Toolkit.Uwp.Notifications;
using LangNET6;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

/// <summary>
/// UpdatesAusblenden.xaml
/// </summary>
public partial class UpdatesAusblenden : INavigableView<Updates_ausblenden>
{

    /// <summary>
    /// Because this method carries the Obsolete attribute, its call to AsyncAusblenden, which is
    /// also marked obsolete, raises no warning inside it.
    /// </summary>
    [Obsolete("Obsolete")]
    private async void Button_Click(object sender, RoutedEventArgs e)
    {
        // The whole handler sits in a try because it is async void. Exceptions thrown inside the
        // awaited scan come back through the await and land in the catch below; without it they
        // would escape to the dispatcher.
        try
        {
            // Combo index 0 maps to online and index 2 to hybrid. Every other index, including 1
            // and -1 when nothing is selected, falls through to offline.
            string _scanart;
            if (Wsusart_ausblenden.SelectedIndex == 0)
            {
                _scanart = "online";
            }
            else if (Wsusart_ausblenden.SelectedIndex == 2)
            {
                _scanart = "hybrid";
            }
            else
            {
                _scanart = "offline";
            }

            // Index 0 gives false, and any other index, -1 included, gives true. The value goes
            // unchanged to ScanSoftware as its hide/show switch.
            bool _einausblenden;
            if (EinAusblenden.SelectedIndex == 0)
            {
                _einausblenden = false;
            }
            else
            {
                _einausblenden = true;
            }

            // IsChecked is a nullable bool, so the indeterminate state (null) counts the same as
            // unchecked.
            bool _downloaddoppelteeinträge;
            if (IstDownloaddoppelteeinträge.IsChecked == true)
            {
                _downloaddoppelteeinträge = true;
            }
            else
            {
                _downloaddoppelteeinträge = false;
            }

            // Clears earlier output and swaps the start button for the progress bar and status
            // text before any work starts, so the button cannot be clicked again while the scan
            // runs.
            SoftwarePanelAusblenden.Children.Clear();
            AusblendenButton.IsEnabled = false;
            AusblendenButton.Visibility = Visibility.Hidden;
            AusblendenBar.Visibility = Visibility.Visible;
            AusblendenStatus.Visibility = Visibility.Visible;

            //Create a progress reporter for file download
            var progressdatei = new Progress<string>(value =>
            {
                // Progress<T> captures the UI synchronization context when it is built here on the
                // UI thread. Reports made from inside Task.Run are therefore posted back to the UI
                // thread, where setting the TextBlock is allowed.
                AusblendenStatus.Text = value;
            });

            //Create a progress reporter for file copying
            var progresskopieren = new Progress<int>(value =>
            {
                // Both int reporters drive the same progress bar; the scan method receives them
                // but reports only through the string reporter.
                AusblendenBar.Value = value;
            });

            //Create a progress reporter for file deletion
            var progressloeschen = new Progress<int>(value =>
            {
                AusblendenBar.Value = value;
            });

            // Sets an initial status text right away, before the first report arrives from the
            // worker thread.
            AusblendenStatus.Text = TranslationNET6.GetText(_sprachediesessystem, 268);

            // Control returns to the dispatcher here; the rest of the handler runs on the UI
            // thread after every scan step has finished.
            await AsyncAusblenden(_scanart, _einausblenden, _downloaddoppelteeinträge, progressdatei, progresskopieren, progressloeschen);

            Button1.IsEnabled = true;
        }
        catch (Exception exception)
        {
            // Shows the translated error title with the exception message as a toast instead of
            // letting the exception propagate.
            new ToastContentBuilder()
        .AddArgument("action", "viewConversation")
        .AddArgument("conversationId", 9813)
        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
        .AddText(exception.Message)
        .Show();
        }
        // Runs after both the success path and the catch, so Button1 is re-enabled even when the
        // scan fails.
        Button1.IsEnabled = true;
    }


    /// <summary>
    /// Uses System.Net.WebClient, which current .NET marks obsolete; the attribute keeps that use
    /// from raising a warning. The registry lookup runs on the calling thread, and all scanning
    /// runs inside a single Task.Run.
    /// </summary>
    [Obsolete("Obsolete")]
    private async Task AsyncAusblenden(string _scanart, bool _einausblenden, bool _downloaddoppelteeinträge, IProgress<string> _progress_datei, IProgress<int> _progress_kopieren, IProgress<int> _progress_loeschen)
    {
        // Uses the DownloadPath value from the key when it exists and is non-empty. A missing key,
        // a missing value or an empty string each fall back to "C:\\GWC" followed by Tool.Beta.
        string _download_pfad;
        RegistryKey _regcu = Registry.CurrentUser;
        // Opens the key for writing (second argument true) and gets null if the key does not
        // exist, which the check below handles.
        RegistryKey _regsubcu = _regcu.OpenSubKey("SOFTWARE\\Solvaren\\" + Globals.GWCREGISTRY + ".NET", true);
        if (_regsubcu == null)
        {
            _download_pfad = "C:\\GWC" + Tool.Beta;
        }
        else
        {
            if ((_regsubcu.GetValue("DownloadPath") == null) || (string.IsNullOrEmpty(_regsubcu.GetValue("DownloadPath").ToString())))
            {
                _download_pfad = "C:\\GWC" + Tool.Beta;
            }
            else
            {
                _download_pfad = _regsubcu.GetValue("DownloadPath").ToString();
            }
        }
        string _updatescsv = _download_pfad + "\\updates.csv";
        string _wsusscn2 = _download_pfad + "\\wsusscn2.cab";
        // There is one list per mode plus _retvaldownload, which points at the result list of
        // whichever mode ran. All are replaced or filled from inside the lambda below.
        List<string> _retvalonline = [];
        List<string> _retvaloffline = [];
        List<string> _retvalhybrid = [];
        List<string> _retvaldownload = [];

        // The scans and file I/O run on a thread-pool thread to keep the UI responsive. Because
        // the lambda captures locals, its assignments to the lists and to _wsusscn2 are visible
        // after the await.
        await Task.Run(() =>
        {
            // The three checks are separate ifs rather than else-ifs, but _scanart holds exactly
            // one of the three values, so only one branch runs.
            if (_scanart == "online")
            {
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Globals._ausblenden, Globals._einblenden);
                // _retvaldownload now refers to the same list object as the online result; it is
                // not a copy.
                _retvaldownload = _retvalonline;
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
            }
            // The old cab file is deleted first so that a failed download cannot leave a stale
            // file for the scan below. If the delete fails, the error is logged and shown and the
            // method carries on.
            if(_scanart =="offline")
            {
                _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1567));
                try
                {
                    if (File.Exists(_wsusscn2))
                    {
                        File.Delete(_wsusscn2);
                    }
                }
                catch (Exception ex)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                    new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                .AddText(ex.Message)
                .Show();
                }
                // The cab file is downloaded from the fixed link only when Globals._debug is "0".
                // A failed download is shown as a toast, and because the file was deleted above,
                // File.Exists is then false and the offline scan is skipped.
                if (Globals._debug == "0")
                {
                    try
                    {
                        using (System.Net.WebClient _storeDownloaded = new System.Net.WebClient())
                        {
                            _storeDownloaded.DownloadFile(new Uri("https://go.microsoft.com/fwlink/?LinkID=74689"), _wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(ex.Message)
                        .Show();
                    }



                }
                _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1568));
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                // With debug "1", the cab path is replaced by a value read from the registry. A
                // null result shows a warning toast, and the toast after it shows the path in use,
                // which may be empty.
                if (Globals._debug == "1")
                {
                    try
                    {
                        _wsusscn2 = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "DebugWsussc2n");
                        if (_wsusscn2 == null)
                        {
                            new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1572))
                        .Show();
                        }
                        new ToastContentBuilder()
    .AddArgument("action", "viewConversation")
    .AddArgument("conversationId", 9813)
    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1441))
    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1571))
    .AddText(_wsusscn2)
    .Show();
                    }
                    catch (Exception ex)
                    {
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                        new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
                    }
                }
                // The offline scan needs a non-null path to an existing file; if either check
                // fails, _retvaloffline and _retvaldownload keep their earlier values.
                if (_wsusscn2 != null)
                {
                    if (File.Exists(_wsusscn2))
                    {
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Globals._ausblenden, Globals._einblenden);
                        _retvaldownload = _retvaloffline;
                    }
                }

                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
            }
            // Hybrid mode runs the online scan before the cab file is deleted and downloaded
            // again, then repeats the offline steps and merges both result lists.
            if (_scanart == "hybrid")
            {
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1573));
                // The online scan runs first and gets false in the fourth argument, while the
                // offline scan below gets true. Both use the same updates.csv path.
                _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Globals._ausblenden, Globals._einblenden);
                _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1567));
                try
                {
                    if (File.Exists(_wsusscn2))
                    {
                        File.Delete(_wsusscn2);
                    }
                }
                catch (Exception ex)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                    new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                .AddText(ex.Message)
                .Show();
                }
                // This download rule is the same as in offline mode: the file is fetched only when
                // debug is "0".
                if (Globals._debug == "0")
                {
                    try
                    {
                        using (System.Net.WebClient _storeDownloaded = new System.Net.WebClient())
                        {
                            _storeDownloaded.DownloadFile(new Uri("https://go.microsoft.com/fwlink/?LinkID=74689"), _wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(ex.Message)
                        .Show();
                    }
                }
                _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1574));

                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);

                // In debug "1" the registry path overrides the cab path here as well, before the
                // existence check below.
                if (Globals._debug == "1")
                {
                    try
                    {
                        _wsusscn2 = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "DebugWsussc2n");
                        if (_wsusscn2 == null)
                        {
                            new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1572))
                        .Show();
                        }

                        new ToastContentBuilder()
    .AddArgument("action", "viewConversation")
    .AddArgument("conversationId", 9813)
    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1441))
    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1571))
    .AddText(_wsusscn2)
    .Show();
                    }
                    catch (Exception ex)
                    {
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                        new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(ex.Message)
                    .Show();
                    }
                }

                // When the cab file is missing, no merge happens and _retvalhybrid stays empty,
                // even though the online scan has already run.
                if (_wsusscn2 != null)
                {
                    if (File.Exists(_wsusscn2))
                    {
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Globals._ausblenden, Globals._einblenden);

                        // The online results come first, followed by the offline results. For
                        // example, online [A, B] and offline [B, C] give [A, B, B, C].
                        foreach (var _value in _retvalonline)
                        {
                            _retvalhybrid.Add(_value);
                        }

                        foreach (var _value in _retvaloffline)
                        {
                            _retvalhybrid.Add(_value);
                        }

                        // When the checkbox is set, the merged list is used as is, with any entry
                        // found by both scans present twice.
                        if (_downloaddoppelteeinträge)
                        {
                            _retvaldownload = _retvalhybrid;
                        }

                        // Without the checkbox, the merged list is passed through
                        // DeleteDoublicates2 and the list it returns replaces _retvalhybrid.
                        if (!_downloaddoppelteeinträge)
                        {
                            _retvalhybrid = GWC_Functions.GWC_Functions.DeleteDoublicates2(_retvalhybrid);
                            _retvaldownload = _retvalhybrid;
                        }
                    }
                }
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
            }
        });
    }
}
