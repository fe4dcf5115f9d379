/*
 * Runs an update scan in one of three modes: an online query, an offline query against a
 * downloaded scan catalog file, or both combined. Each mode calls GWC_Functions.ScanSoftware with
 * the same computer, CSV path, language and lists of updates to hide and show. The modes differ in
 * the fourth argument, which selects offline scanning, and in the catalog path used. Results are
 * stored in the task's fields (_retvalonline, _retvaloffline, _retvalhybrid), and the result to
 * act on is copied to _retvaldownload. Progress text goes through _progress_datei, start and end
 * times go to the Windows event log, and failures are shown as toast notifications.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using GWC_Functions;
using GWC.Views.Windows;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Wpf.Ui.Appearance;
using Wpf.Ui.Controls;
using ControlAppearance = Wpf.Ui.Controls.ControlAppearance;
using Process = System.Diagnostics.Process;

#pragma warning disable CA2255

namespace GWC.Views.Pages
{
    public partial class UpdatesAusblenden : Page, INavigableView<Updates_ausblenden>
    {
        private sealed partial class ScanAufgabe
        {
            /// <summary>
            /// The three mode branches compare _scanart with exact, case-sensitive string equality,
            /// so at most one runs, and any other value leaves every result field untouched. Errors
            /// in the delete, download and registry steps are caught and reported, so the method
            /// continues to the scan checks instead of throwing from those steps.
            /// </summary>
            internal void Scannen()
            {
                if (this._scanart == "online")
                {
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateTime.Now.ToLongTimeString(),
                        EventLogEntryType.Information);

                    // Fourth argument false selects the online scan; _wsusscn2 is passed as well,
                    // though this branch does not prepare that file.
                    _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false,
                        this.Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true,
                        Aufrufer._sprachediesessystem, _einausblenden,
                        _liste_ausblenden, _liste_einblenden);

                    // In online mode the download list is the online result itself, with no merge
                    // or duplicate removal.
                    _retvaldownload = _retvalonline;
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " +
                        DateTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }

                // The catalog steps run in this order: delete any old file, fetch a fresh one
                // (normal mode) or read a path from the registry (debug mode), then scan only if a
                // file exists at the final path.
                if (this._scanart == "offline")
                {
                    _progress_datei.Report(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1567));
                    
                    try
                    {
                        // When the delete succeeds and no new file is written afterwards, the
                        // File.Exists check below skips the scan rather than reading an earlier
                        // catalog.
                        if (File.Exists(_wsusscn2))
                            File.Delete(_wsusscn2);
                    }
                    catch (Exception ex)
                    {
                        // A failed delete is only logged and shown; execution continues, and the
                        // download below still writes to the same path.
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                            EventLogEntryType.Information);
                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                            .AddText(ex.Message)
                            .Show();
                    }

                    // Only _debug == "0" downloads; with "1" a registry path replaces the
                    // download, and with any other value neither step runs.
                    if (Aufrufer.Seite._debug == "0")
                    {
                        try
                        {
                            using var client = new WebClient();
                            // The fixed link is downloaded directly to _wsusscn2, the path the
                            // delete step just cleared.
                            client.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
                        }
                        catch (Exception ex)
                        {
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                .AddText(ex.Message)
                                .Show();
                        }
                    }

                    _progress_datei.Report(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1568));
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateTime.Now.ToLongTimeString(),
                        EventLogEntryType.Information);

                    // Debug mode swaps the catalog path for one read from the registry, so the
                    // scan can run against a chosen local file without a download.
                    if (Aufrufer.Seite._debug == "1")
                    {
                        try
                        {
                            // This assignment changes the field itself, so the scan below and any
                            // later reader of _wsusscn2 see the registry path. A null result is
                            // reported just below and then blocks the scan through the null check
                            // further down.
                            _wsusscn2 =
                                Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET",
                                    "DebugWsussc2n");

                            if (_wsusscn2 == null)
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                    .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572))
                                    .Show();

                            // This toast is shown whether or not a path was found, and it displays
                            // the path that will be tried.
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441))
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571))
                                .AddText(_wsusscn2)
                                .Show();
                        }
                        catch (Exception ex)
                        {
                            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                                EventLogEntryType.Information);
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                .AddText(ex.Message)
                                .Show();
                        }
                    }

                    // Guards against both a missing registry value and a download that produced no
                    // file. When the scan is skipped, _retvaloffline and _retvaldownload keep
                    // their previous values.
                    if (_wsusscn2 != null && File.Exists(_wsusscn2))
                    {
                        // Fourth argument true makes this an offline scan against the catalog file
                        // at _wsusscn2.
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true,
                            this.Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true,
                            Aufrufer._sprachediesessystem, _einausblenden,
                            _liste_ausblenden, _liste_einblenden);
                        _retvaldownload = _retvaloffline;
                    }

                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " +
                        DateTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }

                // Hybrid mode runs the online scan first, then repeats the offline catalog steps,
                // and combines the two results.
                if (this._scanart == "hybrid")
                {
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateTime.Now.ToLongTimeString(),
                        EventLogEntryType.Information);
                    _progress_datei.Report(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1573));

                    // The result is stored only in _retvalonline. Unlike online mode, it does not
                    // become the download list by itself, so if the catalog step fails below,
                    // _retvaldownload is not updated.
                    _retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false,
                        this.Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true,
                        Aufrufer._sprachediesessystem, _einausblenden,
                        _liste_ausblenden, _liste_einblenden);
                    _progress_datei.Report(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1567));

                    try
                    {
                        if (File.Exists(_wsusscn2))
                            File.Delete(_wsusscn2);
                    }
                    catch (Exception ex)
                    {
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                            EventLogEntryType.Information);
                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                            .AddText(ex.Message)
                            .Show();
                    }

                    // The same debug switch as in the offline branch applies: "0" downloads, "1"
                    // uses the registry path, and any other value does neither.
                    if (Aufrufer.Seite._debug == "0")
                    {
                        try
                        {
                            using var client = new WebClient();
                            client.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", _wsusscn2);
                        }
                        catch (Exception ex)
                        {
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                .AddText(ex.Message)
                                .Show();
                        }
                    }

                    _progress_datei.Report(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1574));
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateTime.Now.ToLongTimeString(),
                        EventLogEntryType.Information);

                    // As in the offline branch, the registry value overwrites _wsusscn2, so the
                    // field holds that path after the method returns.
                    if (Aufrufer.Seite._debug == "1")
                    {
                        try
                        {
                            _wsusscn2 =
                                Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET",
                                    "DebugWsussc2n");

                            if (_wsusscn2 == null)
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                    .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572))
                                    .Show();

                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441))
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571))
                                .AddText(_wsusscn2)
                                .Show();
                        }
                        catch (Exception ex)
                        {
                            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                                EventLogEntryType.Information);
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
                                .AddText(ex.Message)
                                .Show();
                        }
                    }

                    if (_wsusscn2 != null && File.Exists(_wsusscn2))
                    {
                        // Like the online scan above and the offline-only branch, this scan
                        // takes its hide and show lists from _liste_ausblenden and
                        // _liste_einblenden, so both halves of a hybrid result follow the same
                        // lists.
                        _retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true,
                            this.Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true,
                            Aufrufer._sprachediesessystem, _einausblenden,
                            _liste_ausblenden, _liste_einblenden);

                        // Online entries are appended before offline ones, and both are added to
                        // whatever _retvalhybrid already holds. For example, with an empty list,
                        // two online updates and three offline updates, it ends with five entries
                        // in that order.
                        foreach (var wsussupdate in _retvalonline)
                            _retvalhybrid.Add(wsussupdate);

                        foreach (var wsussupdate in _retvaloffline)
                            _retvalhybrid.Add(wsussupdate);

                        // When _downloaddoppelteeinträge is true, every entry is kept, including
                        // an update found by both scans. When it is false, the merged list is
                        // passed through DeleteDoublicates2 and the returned list replaces
                        // _retvalhybrid before becoming the download list.
                        switch (_downloaddoppelteeinträge)
                        {
                            case true:
                                _retvaldownload = _retvalhybrid;
                                break;
                            case false:
                                _retvalhybrid = GWC_Functions.GWC_Functions.DeleteDoublicates2(_retvalhybrid);
                                _retvaldownload = _retvalhybrid;
                                break;
                        }
                    }

                    // The end entry is written whether or not the offline scan ran, so the event
                    // log alone does not show whether the catalog was used.
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " +
                        DateTime.Now.ToLongTimeString(), EventLogEntryType.Information);
                }
            }
        }
    }
}
