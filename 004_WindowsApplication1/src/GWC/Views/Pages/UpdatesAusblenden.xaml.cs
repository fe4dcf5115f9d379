/*
 * A WPF page that scans this machine for Windows updates and lets the user mark updates to show or
 * hide. The scan button reads the scan mode and options from the registry. It then runs an online
 * scan, an offline scan against a wsusscn2.cab catalog, or both, on a worker thread, and reports
 * progress into the count label. The show and hide lists filled by the toggle-switch handler are
 * the same list objects handed to every ScanSoftware call, so toggles made before a scan reach it.
 * All visible text comes from the translation table in the system language.
 */
using GWC.Klassen;
using GWC.ViewModels.Pages;


using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.VisualBasic;

using System;
using System.Collections.Generic;

using System.Diagnostics;
using System.IO;
using System.Net;

using System.Threading.Tasks;
using System.Windows;

using System.Windows.Controls;



using Wpf.Ui.Controls;

using GWC_Functions;
using static GWC.Klassen.Tool;
using LangNET6;
using GWC;
using static GWC_Functions.GWC_Functions;

namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaktionslogik für Updates_ausblenden.xaml
    /// </summary>
    public partial class UpdatesAusblenden : INavigableView<Updates_ausblenden>
    {




        private List<string> _downloadeinträge = new List<string>();
        private List<string> _downloadeinträgedatum = new List<string>();
        private List<string> _lokaledatei = new List<string>();

        private byte n = 1;

        // The Debug setting, read at each use: "0" downloads the catalog, "1" takes the path
        // stored in DebugWsussc2n.
        private string _debug => RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Debug");




        /// <summary>
        /// Names of the toggle switches that are switched on. The toggle handler moves a name
        /// between this list and _ausblenden, and both lists go into each ScanSoftware call.
        /// </summary>
        private List<string> _einblenden = new List<string>();

        /// <summary>
        /// Names of the toggle switches that are switched off. It is the counterpart of _einblenden
        /// and is kept in step by the same handler.
        /// </summary>
        private List<string> _ausblenden = new List<string>();

        

        private bool _ausgabeauffrischen = false;

        public Updates_ausblenden ViewModel { get; }

        private string _mehrfachklicks = string.Empty;
        /// <summary>
        /// The page sets itself as DataContext, so XAML bindings reach the view model through the
        /// ViewModel property. The label and button text can only be set after InitializeComponent
        /// has created those controls.
        /// </summary>
        public UpdatesAusblenden(Updates_ausblenden viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            InitializeComponent();

            string _TranslateNET6 = string.Empty;
            _TranslateNET6 = SpracheDiesesSystem();
            // Both captions use the language returned by SpracheDiesesSystem, which is looked up
            // once for the constructor.
            lbl_AnzahlGefundenerUpdates.Content = LangNET6.TranslationNET6.GetText(_TranslateNET6,428);
            btn_Aktion.Content = LangNET6.TranslationNET6.GetText(_TranslateNET6, 1423);

            // Marks the page as freshly created.
            _mehrfachklicks = "erster_start";

        }



        


        /// <summary>
        /// Runs one update scan in the mode stored under RückgabeSuchläufe. Settings are read on
        /// the UI thread first, and the scans, file work and downloads then run inside Task.Run.
        /// The results end up in locals that the worker closure reassigns, with _retvaldownload
        /// holding the final list.
        /// </summary>
        public async void btn_ScanStarten_Click(object sender, RoutedEventArgs e)
        {

            string _sprachediesessystem = SpracheDiesesSystem();
            // The Progress object is created here on the UI thread, so it captures that thread's
            // context. Report calls from the worker then update the label back on the UI thread.
            System.IProgress<string> _progress_datei = new Progress<string>(value => lbl_AnzahlGefundenerUpdates.Content = value);
            var _wsusscn2 = string.Empty;

            // Default catalog location. The offline and hybrid paths delete this file, download it
            // again, and in debug mode swap the path for the one in the registry.
            _wsusscn2 = SpecialFolders.ProgramFilesX86 + @"\wsus-tool.example\wsusscn2.cab";

            // Only "online", "offline" and "hybrid" trigger work. Any other value, or a missing
            // one, makes the worker run no scan at all.
            string _scanart = RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "RückgabeSuchläufe");

            string _updatescsv = string.Empty;

            // Passed as true to every ScanSoftware call, together with the hide and show lists.
            bool _einausblenden = true;

            List<string> _retvalonline = new List<string>();

            List<string> _retvaloffline = new List<string>();

            List<string> _retvalhybrid = new List<string>();

            List<string> _retvaldownload = new List<string>();


            // When true, a hybrid scan keeps entries that both scans report twice instead of
            // filtering the combined list.
            bool _downloaddoppelteeinträge;
            if (_scanart == "hybrid")
            {
                _retvalhybrid.Clear();
            }
            _downloaddoppelteeinträge = false;

            // GWC_Software holds pipe-separated options, so a value like "X|SoftwareScanDownload"
            // sets the flag. Any exception here, for example from splitting a missing value, is
            // swallowed and leaves the flag false.
            try
            {
                string _gwcsoftware = _Funktionen._reglesen(@"SOFTWARE\Solvaren\GWC.NET", "GWC_Software");

                string[] _gwcsoftwaresplit = _gwcsoftware.Split('|');

                foreach (string _split in _gwcsoftwaresplit)
                {
                    switch (_split)
                    {
                        case "SoftwareScanDownload":
                            _downloaddoppelteeinträge = true;
                            break;
                    }
                }
            }
            catch (Exception)
            {

            }

            // All blocking work happens on a pool thread. Exceptions not caught inside the lambda,
            // such as ones from ScanSoftware or EventLog.WriteEntry, resurface at this await
            // inside an async void handler.
            await Task.Run(() =>
            {

            //Online

            if (_scanart == "online")
            {

                // Every scan is bracketed by start and end event log entries that carry the local
                // time.
                EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);

                // Online scan: the fourth argument is false here, while both catalog-based scans
                // pass true. All other arguments are the same in every call.
                _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(System.Environment.MachineName, false,
                                            _updatescsv,
                                            false,
                                            _sprachediesessystem,
                                            _wsusscn2,
                                            "WindowsUpdate",
                                            false,
                                            true,
                                            _sprachediesessystem,
                                            _einausblenden,
                                            _ausblenden,
                                            _einblenden);

                // _retvaldownload now refers to the same list object as _retvalonline, not a copy.
                _retvaldownload= _retvalonline;

                EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);

            }

            //Offline

            
            if (_scanart == "offline" )
            {
                _progress_datei.Report(LangNET6.TranslationNET6.GetText(_sprachediesessystem,1567));

                
                // The old catalog is removed first so a new download replaces it. If deletion
                // fails, the error is logged and toasted and the flow goes on, so the old file can
                // still be scanned later.
                try
                {
                    if (File.Exists(_wsusscn2))
                    {
                        File.Delete(_wsusscn2);
                    }
                }
                catch (Exception ex)
                {

                    System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);

                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message)
                        .Show();
                }

                // Only Debug "0" downloads a catalog. With any other value the file deleted above
                // is not replaced in this step.
                if (_debug == "0")
                {
                    try
                    {
                        using (WebClient _ScanWSUSoffline = new WebClient())
                        {
                            // DownloadFile blocks until it finishes, which is acceptable on the
                            // worker thread. A failure only shows a toast. If no file ends up at
                            // the path, the File.Exists check below skips the offline scan.
                            _ScanWSUSoffline.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
                        }
                    }
                    catch (Exception exc)
                    {

                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(exc.Message)
                        .Show();
                    }
                }

                _progress_datei.Report(LangNET6.TranslationNET6.GetText(_sprachediesessystem,1568));

                

                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), System.Diagnostics.EventLogEntryType.Information);

                // Debug "1" replaces the catalog path with the DebugWsussc2n registry value. A
                // null value produces an error toast, and the toast that shows the path follows
                // regardless, even when the path is null.
                if (_debug=="1")
                {
                    try
                    {
                        _wsusscn2 = RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");

                        if (_wsusscn2 == null)
                        {
                            new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1572))
                            .Show();
                        }

                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1441)).AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1571)).AddText(_wsusscn2)
                        .Show();

                    }
                    catch (Exception ex)
                    {

                        System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                        new ToastContentBuilder()
                       .AddArgument("action", "viewConversation")
                       .AddArgument("conversationId", 9813)
                       .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message)
                       .Show();
                    }
                }

                // The offline scan runs only when a path is set and a file exists there. Otherwise
                // _retvaloffline and _retvaldownload stay empty lists.
                if (_wsusscn2 != null)
                {
                    if (File.Exists(_wsusscn2))
                    {
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(System.Environment.MachineName, false,
                                            _updatescsv,
                                            true,
                                            _sprachediesessystem,
                                            _wsusscn2,
                                            "WindowsUpdate",
                                            false,
                                            true,
                                            _sprachediesessystem,
                                            _einausblenden,
                                            _ausblenden,
                                            _einblenden);


                        _retvaldownload = _retvaloffline;

                    }
                }

                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), System.Diagnostics.EventLogEntryType.Information);

            }

            // Hybrid

            if (_scanart == "hybrid")
            {
                // Hybrid mode runs the online scan first, then repeats the offline catalog steps
                // (delete, download or debug path), then runs the catalog scan.
                EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);

                _progress_datei.Report(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1573));

                _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(System.Environment.MachineName, false,
                                            _updatescsv,
                                            false,
                                            _sprachediesessystem,
                                            _wsusscn2,
                                            "WindowsUpdate",
                                            false,
                                            true,
                                            _sprachediesessystem,
                                            _einausblenden,
                                            _ausblenden,
                                            _einblenden);


                _progress_datei.Report(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1567));

                try
                {
                    if (File.Exists(_wsusscn2))
                    {
                        File.Delete(_wsusscn2);
                    }
                }
                catch (Exception ex)
                {

                    System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);

                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message)
                        .Show();
                }

                if (_debug == "0")
                {
                    try
                    {
                        using (WebClient _ScanWSUSoffline = new WebClient())
                        {
                            _ScanWSUSoffline.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
                        }
                    }
                    catch (Exception exc)
                    {

                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(exc.Message)
                        .Show();
                    }
                }

                _progress_datei.Report(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1574));

                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), System.Diagnostics.EventLogEntryType.Information);
                
                if (_debug == "1")
                {
                    try
                    {
                        _wsusscn2 = RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");

                        if (_wsusscn2 == null)
                        {
                            new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1572))
                            .Show();
                        }

                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1441)).AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1571)).AddText(_wsusscn2)
                        .Show();

                    }
                    catch (Exception ex)
                    {

                        System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                        new ToastContentBuilder()
                       .AddArgument("action", "viewConversation")
                       .AddArgument("conversationId", 9813)
                       .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message)
                       .Show();
                    }
                }

                // The online results are merged only inside this block. If the catalog path is
                // null or the file is missing, _retvalhybrid and _retvaldownload stay empty even
                // though the online scan returned entries.
                if (_wsusscn2 != null)
                {
                    if (File.Exists(_wsusscn2))
                    {
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(System.Environment.MachineName, false,
                                            _updatescsv,
                                            true,
                                            _sprachediesessystem,
                                            _wsusscn2,
                                            "WindowsUpdate",
                                            false,
                                            true,
                                            _sprachediesessystem,
                                            _einausblenden,
                                            _ausblenden,
                                            _einblenden);



                        // Online entries are added first and offline entries after them. For
                        // example, online [A, B] and offline [B, C] give [A, B, B, C].
                        foreach (var _online in _retvalonline)
                        {
                            _retvalhybrid.Add(_online);
                        }


                        foreach (var _offline in _retvaloffline)
                        {
                            _retvalhybrid.Add(_offline);
                        }



                            // With the flag set, the four entries from the example pass on
                            // unchanged. Otherwise the list is replaced by whatever
                            // DeleteDoublicates2 returns for it.
                            if (_downloaddoppelteeinträge)
                            {
                                _retvaldownload = _retvalhybrid;
                            }

                            if (!_downloaddoppelteeinträge)
                            {
                                _retvalhybrid = GWC_Functions.GWC_Functions.DeleteDoublicates2(_retvalhybrid);

                                _retvaldownload = _retvalhybrid;
                            }
                        
                    }
                }

                // The end entry is written whether or not the catalog scan ran.
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), System.Diagnostics.EventLogEntryType.Information);

            }

            });

        }



        /// <summary>
        /// Records the user's show or hide choice for the update behind a toggle switch. The
        /// switch's Name is the key stored in the lists, and its caption is updated to match the
        /// new state.
        /// </summary>
        private void ToggleSwitch_EinAusblenden_Toggled(object sender, EventArgs e)
        {
            // The direct cast throws InvalidCastException for any sender that is not a
            // ToggleSwitch, so the null check below only covers a null sender.
            ToggleSwitch _toggleswitch = (ToggleSwitch)sender;


            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();

            if (_toggleswitch != null)
            {
                // An undetermined (null) IsChecked counts as off and takes the hide branch.
                if (_toggleswitch.IsChecked.GetValueOrDefault())
                {
                    // Switched on: the name is added to _einblenden and removed from _ausblenden,
                    // and the caption becomes text 1577. Remove deletes only the first match and
                    // does nothing if the name is absent.
                    _einblenden.Add(_toggleswitch.Name);
                    _ausblenden.Remove(_toggleswitch.Name);
                    _toggleswitch.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1577);
                }
                else
                {
                    // Switched off: the mirror of the branch above, with the caption set to text
                    // 1576.
                    _ausblenden.Add(_toggleswitch.Name);
                    _einblenden.Remove(_toggleswitch.Name);
                    _toggleswitch.Content = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1576);
                }
            }
        }

        public async void btn_ScanNeuStarten_Click(object sender, RoutedEventArgs e)
        {

        }

    }
}
