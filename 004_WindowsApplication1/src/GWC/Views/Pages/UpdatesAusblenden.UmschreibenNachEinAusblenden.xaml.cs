/*
 * Runs a Windows update scan in the mode named by a string (online, offline against a downloaded
 * catalog file, or both combined) on a thread-pool task that the caller awaits. Progress text
 * reaches a label through a Progress<string>, each scan's start and end go to the Windows event
 * log, and failures appear as toast notifications. Offline work deletes the catalog file,
 * downloads it again when Seite._debug is "0", or takes its path from the registry when it is "1",
 * and scans only if a file then exists. Hybrid mode runs the online scan first, then the offline
 * steps, and merges both result lists. Every ScanSoftware call also receives _einausblenden,
 * Seite._ausblenden and Seite._einblenden.
 */
using GWC.CustomWindows;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Security.Principal;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using GWC.Klassen;
using Microsoft.VisualBasic;
using Wpf.Ui.Controls.Window;
using System.Windows.Threading;
using Path = System.IO.Path;
using Microsoft.Toolkit.Uwp.Notifications;
using static GWC.FunktionenExtern.Tool;
using static GWC.Klassen.PreGwc;
using LangNET6;
using GWC.Controls;
using static GWC.Klassen.Tool;
using System.Linq.Expressions;
using static GWC_Functions.GWC_Functions;
using Microsoft.VisualBasic.Logging;
using GWC;
using Wpf.Ui.Controls;
using GWC.ViewModels.Pages;
using System.Windows.Media.TextFormatting;
using static GWC.Klassen.Klasse_IntegrierteTools;
namespace GWC.Views.Pages
{
    public partial class UpdatesAusblenden : Page, INavigableView<Updates_ausblenden>
    {
        // Updates Scannen
        private async Task UmschreibenNachEinAusblenden(string _scanart = null, List<string> _liste_ausblenden = null, List<string> _liste_einblenden = null, bool _einausblenden = true)
        {
            // Holen der Verzeichnisinformationen und abspeichern der Rückgabe in den darunter stehenden Variablen
            List<string> _retvalonline = null;
            // Stays null unless a catalog file exists when the offline step is reached. The hybrid
            // merge reads it only inside that check.
            List<string> _retvaloffline = null;
            // Only this list starts non-null, because the hybrid path adds into it directly before
            // any reassignment.
            List<string> _retvalhybrid = new List<string>();
            // Refers to whichever list is the final result of the chosen mode. It stays null for
            // an unknown mode, or when an offline or hybrid run finds no catalog file.
            List<string> _retvaldownload = null;
            // Starts false and is not changed in this method, so the hybrid path always takes the
            // duplicate-removal branch.
            bool _downloaddoppelteeinträge = false;
            // Variablen
            string _updatescsv = null;
            // _updatescsv above is never assigned, so each ScanSoftware call receives null for it.
            string _wsusscn2 = null;
            // Always true because the variable was just set to null; the catalog path always
            // starts as wsusscn2.cab inside Seite._verzeichniswsussc2n.
            if (_wsusscn2 == null)
            {
                _wsusscn2 = Seite._verzeichniswsussc2n + @"\wsusscn2.cab";
            }
            // Progress captures the synchronization context current at construction. When this
            // runs on the UI thread, each Report made inside Task.Run is posted back there, which
            // lets the worker set lbl_AnzahlGefundenerUpdates.
            IProgress<string> _progress_datei = new Progress<string>(value => lbl_AnzahlGefundenerUpdates.Content = value);
            // The three mode checks are separate ifs using exact, case-sensitive string
            // comparison. A null or any other _scanart matches none of them, so the task completes
            // without scanning.
            await Task.Run(() =>
            {
                // Masterschalter
                if (_scanart == "online")
                {
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                    // Online Scann
                    _retvalonline = ScanSoftware(Environment.MachineName, false, _updatescsv, false, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Seite._ausblenden, Seite._einblenden);
                    // Plain reference assignment: in online mode the final result is the same list
                    // object as the online result.
                    _retvaldownload = _retvalonline;
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }
                // Offline sequence: delete the old catalog, fetch a new one, swap in a registry
                // path in debug mode, then scan only if a file exists at the resulting path.
                if (_scanart == "offline")
                {
                    _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1567));
                    // Altdatei löschen
                    try
                    {
                        if (File.Exists(_wsusscn2))
                        {
                            File.Delete(_wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failed delete is logged and toasted, but the method carries on to the
                        // download instead of stopping.
                        System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                         .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                         .AddText(ex.Message)
                         .Show();
                    }
                    // Alle Debugs ignorieren
                    if (Seite._debug == "0")
                    {
                        // Download WSUSSCN2.cab
                        try
                        {
                            // The download only runs when Seite._debug is exactly "0". With any other
                            // value, including "1", the file just deleted is not fetched again.
                            using (WebClient webclient = new WebClient())
                            {
                                // DownloadFile blocks this worker thread until the whole catalog
                                // has been written to _wsusscn2.
                                webclient.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failed download is only toasted, not written to the event log. The
                            // scan below still runs if any file exists at the path.
                            new ToastContentBuilder()
                          .AddArgument("action", "viewConversation")
                          .AddArgument("conversationId", 9813)
                           .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                           .AddText(ex.Message)
                           .Show();
                        }
                    }
                    // Reported after the download attempt, whether or not it succeeded. The start
                    // event 1017 that follows is therefore written after the download.
                    _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1568));
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                    // Debug
                    if (Seite._debug == "1")
                    {
                        try
                        {
                            // In debug mode the catalog path is replaced by the registry value
                            // DebugWsussc2n. A null read means the null check further down skips
                            // the scan.
                            _wsusscn2 = RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
                            if (_wsusscn2 == null)
                            {
                                // After this error toast, the information toast below is still
                                // built, with _wsusscn2 as its last text line even when that is
                                // null.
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
                            // Catches failures from the registry read and from either toast. If
                            // RegLesen itself throws, _wsusscn2 keeps the default catalog path.
                            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                            new ToastContentBuilder()
                         .AddArgument("action", "viewConversation")
                         .AddArgument("conversationId", 9813)
                          .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                          .AddText(ex.Message)
                          .Show();
                        }
                    }
                    // Both the null check and File.Exists must pass; otherwise _retvaloffline and
                    // _retvaldownload stay null.
                    if (_wsusscn2 != null)
                    {
                        // Offline Scann
                        if (File.Exists(_wsusscn2))
                        {
                            // Differs from the online call only in its fourth argument, which is
                            // true here and false there.
                            _retvaloffline = ScanSoftware(Environment.MachineName, false, _updatescsv, true, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Seite._ausblenden, Seite._einblenden);
                            _retvaldownload = _retvaloffline;
                        }
                    }
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }
                // Hybrid sequence: an online scan, then the same delete, download and debug steps
                // as offline mode, then an offline scan and a merge of both lists.
                if (_scanart == "hybrid")
                {
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                    _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1573));
                    // Online
                    _retvalonline = ScanSoftware(Environment.MachineName, false, _updatescsv, false, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Seite._ausblenden, Seite._einblenden);
                    // At this point the online result is held only in _retvalonline. It reaches
                    // _retvaldownload only through the merge below, so a missing catalog leaves
                    // the hybrid run with no final list.
                    _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1567));
                    // Altdatei löschen
                    try
                    {
                        if (File.Exists(_wsusscn2))
                        {
                            File.Delete(_wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        // As in offline mode, a failed delete is logged and toasted, and the
                        // download is still attempted.
                        System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                         .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                         .AddText(ex.Message)
                         .Show();
                    }
                    // Alle Debugs ignorieren
                    if (Seite._debug == "0")
                    {
                        // Download WSUSSCN2.cab
                        try
                        {
                            using (WebClient webclient = new WebClient())
                            {
                                // The same download as the offline path, also only when
                                // Seite._debug is exactly "0".
                                webclient.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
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
                    // After this report the start event 1017 is written again, so a hybrid run
                    // logs it twice: once before the online scan and once here.
                    _progress_datei.Report(TranslationNET6.GetText(_sprachediesessystem, 1574));
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                    // Debug
                    if (Seite._debug == "1")
                    {
                        try
                        {
                            // The same debug path override as offline mode; a null registry value
                            // skips the offline scan and with it the merge.
                            _wsusscn2 = RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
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
                            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, System.Diagnostics.EventLogEntryType.Information);
                            new ToastContentBuilder()
                         .AddArgument("action", "viewConversation")
                         .AddArgument("conversationId", 9813)
                          .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                          .AddText(ex.Message)
                          .Show();
                        }
                    }
                    // The merge happens only inside these checks, so a missing catalog also leaves
                    // _retvalhybrid empty.
                    if (_wsusscn2 != null)
                    {
                        // Offline Scann
                        if (File.Exists(_wsusscn2))
                        {
                            // The same arguments as the offline-mode call, so both modes scan the
                            // catalog identically.
                            _retvaloffline = ScanSoftware(Environment.MachineName, false, _updatescsv, true, _sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, _sprachediesessystem, _einausblenden, Seite._ausblenden, Seite._einblenden);
                            // Hybrid
                            foreach (var item in _retvalonline)
                            {
                                // Online items go in first, then offline items, each in their own
                                // order. With online A,B and offline B,C the merged list is
                                // A,B,B,C before duplicate handling.
                                _retvalhybrid.Add(item);
                            }
                            foreach (var item in _retvaloffline)
                            {
                                _retvalhybrid.Add(item);
                            }
                            // Doppelte Einträge beibehalten
                            if (_downloaddoppelteeinträge)
                            {
                                // Skipped because the flag is false. If it ran, the repeated B
                                // from the example would be kept in the final list.
                                _retvaldownload = _retvalhybrid;
                            }
                            // Doppelte Einträge entfernen
                            if (!_downloaddoppelteeinträge)
                            {
                                // The list returned by DeleteDoublicates2 replaces the merged list
                                // and becomes the hybrid run's final result.
                                _retvalhybrid = DeleteDoublicates2(_retvalhybrid);
                                _retvaldownload = _retvalhybrid;
                            }
                        }
                    }
                    // Event reinschreiben
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }
            });
        }



    }
}
