/*
 * Scans this computer for updates in one of three modes chosen by a string: online, offline
 * against a downloaded catalog file, or hybrid, which does both and merges the two lists. The
 * caller fills the public fields of the nested class, calls Scannen, and then reads the result
 * fields, with _retvaldownload holding the list meant for the next step. Progress text is reported
 * through an IProgress<string>, and start and end times go to the event log. Caught failures of
 * the delete, download and registry read are shown as toast notifications, and the scan goes on.
 * In debug mode the catalog path is read from the registry instead of being downloaded.
 */
using GWC.Klassen;
using GWC.ViewModels.Pages;
using GWC.Views.Pages;
using GWC_Functions;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.VisualBasic;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using static GWC_Functions.GWC_Functions;
using static LangNET6.TranslationNET6;
using static Microsoft.VisualBasic.DateAndTime;
using static Microsoft.VisualBasic.FileSystem;
using static Microsoft.VisualBasic.Interaction;
using static Microsoft.VisualBasic.Strings;
namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaktionslogik für UpdatesAusblenden.xaml
    /// </summary>
    public partial class UpdatesAusblenden : Page, Wpf.Ui.Controls.INavigableView<Updates_ausblenden>
    {
        private sealed partial class ScanAufgabe
        {
            /// <summary>
            /// Picks the mode by an exact, case-sensitive match on _scanart; any other value runs
            /// nothing and leaves every result field as it was.
            /// </summary>
            internal void Scannen()
            {
                bool flag = _scanart == "online";
                if (flag)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString());
                    // Differs from the offline calls only in the fourth argument, false here, and
                    // the same catalog path is passed even though no catalog is fetched in this
                    // mode.
                    _retvalonline = ScanSoftware(Environment.MachineName, false, this._updatescsv, false, this.Aufrufer._sprachediesessystem, this._wsusscn2, "WindowsUpdate", false, true, this.Aufrufer._sprachediesessystem, this._einausblenden, this.Aufrufer.Seite._ausblenden, this.Aufrufer.Seite._einblenden);
                    // Assigns the same list object, so both fields point to one list and a change
                    // through either is seen through the other.
                    _retvaldownload = _retvalonline;
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString());
                }
                // The mode checks are separate ifs, but _scanart is not changed inside them, so at
                // most one block runs.
                flag = _scanart == "offline";
                if (flag)
                {
                    // _progress_datei is called without a null check here and in hybrid mode, so
                    // it must be set for these modes; online mode never uses it.
                    _progress_datei.Report(GetText(Aufrufer._sprachediesessystem, 1567));
                    try
                    {
                        // Removing the old catalog first means a failed download leaves no file,
                        // so the File.Exists check below skips the offline scan instead of reading
                        // a stale catalog.
                        bool flag2 = File.Exists(this._wsusscn2);
                        if (flag2)
                        {
                            File.Delete(this._wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message);
                        // A failed delete is only reported, and the method goes on to the
                        // download, which then tries to overwrite the file.
                        new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                    }
                    // Only "0" downloads; with any other value, such as "1" or "2", the catalog
                    // just deleted is not replaced, so unless the debug branch supplies a path the
                    // offline scan is skipped.
                    flag = (Aufrufer.Seite._debug == "0");
                    if (flag)
                    {
                        try
                        {
                            using (WebClient webClient = new WebClient())
                            {
                                webClient.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", this._wsusscn2);
                            }
                        }
                        catch (Exception ex)
                        {
                            // A download failure is shown as a toast but, unlike the delete
                            // failure, is not written to the event log.
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                        }
                    }
                    _progress_datei.Report(GetText(Aufrufer._sprachediesessystem, 1568));
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString());
                    flag = (Aufrufer.Seite._debug == "1");
                    if (flag)
                    {
                        try
                        {
                            // Replaces the _wsusscn2 field itself, so the registry path stays in
                            // the object after Scannen returns.
                            _wsusscn2 = Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
                            bool flag2 = _wsusscn2 == null;
                            if (flag2)
                            {
                                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572)).Show();
                            }
                            // This second toast, which shows the path, is built whether or not the
                            // registry value was found.
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441)).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571)).AddText(_wsusscn2).Show();
                        }
                        catch (Exception ex)
                        {
                            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message);
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                        }
                    }
                    // The offline scan runs only when a path is set and the file exists; otherwise
                    // _retvaloffline and _retvaldownload keep whatever they held before the call.
                    bool flag7 = _wsusscn2 != null;
                    if (flag7)
                    {
                        bool flag2 = File.Exists(this._wsusscn2);
                        if (flag2)
                        {
                            _retvaloffline = ScanSoftware(Environment.MachineName, false, this._updatescsv, true, this.Aufrufer._sprachediesessystem, this._wsusscn2, "WindowsUpdate", false, true, this.Aufrufer._sprachediesessystem, _einausblenden, this.Aufrufer.Seite._ausblenden, this.Aufrufer.Seite._einblenden);
                            _retvaldownload = _retvaloffline;
                        }
                    }
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString());
                }
                flag = _scanart == "hybrid";
                if (flag)
                {
                    // The online scan runs first and always; its result is kept in _retvalonline
                    // but is not put into _retvaldownload at this point.
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString());
                    _progress_datei.Report(GetText(Aufrufer._sprachediesessystem, 1573));
                    _retvalonline = ScanSoftware(Environment.MachineName, false, this._updatescsv, false, this.Aufrufer._sprachediesessystem, this._wsusscn2, "WindowsUpdate", false, true, this.Aufrufer._sprachediesessystem, this._einausblenden, this.Aufrufer.Seite._ausblenden, this.Aufrufer.Seite._einblenden);
                    _progress_datei.Report(GetText(Aufrufer._sprachediesessystem, 1567));
                    try
                    {
                        bool flag2 = File.Exists(this._wsusscn2);
                        if (flag2)
                        {
                            File.Delete(this._wsusscn2);
                        }
                    }
                    catch (Exception ex)
                    {
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message);
                        new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                    }
                    // Catalog handling from here on matches offline mode, apart from the progress
                    // texts.
                    flag = (Aufrufer.Seite._debug == "0");
                    if (flag)
                    {
                        try
                        {
                            using (WebClient webClient = new WebClient())
                            {
                                webClient.DownloadFile("https://go.microsoft.com/fwlink/?LinkID=74689", this._wsusscn2);
                            }
                        }
                        catch (Exception ex)
                        {
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                        }
                    }
                    _progress_datei.Report(GetText(Aufrufer._sprachediesessystem, 1574));
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString());
                    flag = (Aufrufer.Seite._debug == "1");
                    if (flag)
                    {
                        try
                        {
                            _wsusscn2 = Klassen.Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "DebugWsussc2n");
                            bool flag2 = _wsusscn2 == null;
                            if (flag2)
                            {
                                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572)).Show();
                            }
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441)).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571)).AddText(_wsusscn2).Show();
                        }
                        catch (Exception ex)
                        {
                            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message);
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97)).AddText(ex.Message).Show();
                        }
                    }
                    // If no catalog is available, the merge is skipped and hybrid mode does not
                    // set _retvaldownload at all, unlike online mode, which always sets it.
                    bool flag7 = _wsusscn2 != null;
                    if (flag7)
                    {
                        bool flag2 = File.Exists(this._wsusscn2);
                        if (flag2)
                        {
                            _retvaloffline = ScanSoftware(Environment.MachineName, false, this._updatescsv, true, this.Aufrufer._sprachediesessystem, this._wsusscn2, "WindowsUpdate", false, true, this.Aufrufer._sprachediesessystem, _einausblenden, this.Aufrufer.Seite._ausblenden, this.Aufrufer.Seite._einblenden);
                            // Online entries come first, then offline ones, appended to whatever
                            // _retvalhybrid already holds; for example, online [A, B] and offline
                            // [B, C] give [A, B, B, C] on an empty list.
                            foreach (var a in _retvalonline)
                            {
                                _retvalhybrid.Add(a);
                            }
                            foreach (var a in _retvaloffline)
                            {
                                _retvalhybrid.Add(a);
                            }
                            // True keeps the merged list as it is, duplicates included, so the
                            // example above is handed on as [A, B, B, C].
                            if (_downloaddoppelteeinträge == true)
                            {
                                _retvaldownload = _retvalhybrid;
                            }
                            if (_downloaddoppelteeinträge == false)
                            {
                                // The merged list is replaced by what DeleteDoublicates2 returns,
                                // and that list becomes the download list.
                                _retvalhybrid = DeleteDoublicates2(_retvalhybrid);
                                _retvaldownload = _retvalhybrid;
                            }
                        }
                    }
                    EventLog.WriteEntry("Get WSUS Content .NET", GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString());
                }
            }
        }
        private sealed partial class ScanAufgabe
        {
            /// <summary>
            /// Expected to be "online", "offline" or "hybrid", matched exactly.
            /// </summary>
            public string _scanart;
            /// <summary>
            /// Filled by the online scan and read again in hybrid mode for the merge.
            /// </summary>
            public List<string> _retvalonline;
            public string _updatescsv;
            /// <summary>
            /// Path of the catalog file; in offline and hybrid modes it is deleted and downloaded
            /// again, and in debug mode "1" it is overwritten with the path from the registry.
            /// </summary>
            public string _wsusscn2;
            /// <summary>
            /// Passed unchanged into every ScanSoftware call, together with the page's _ausblenden
            /// and _einblenden values.
            /// </summary>
            public bool _einausblenden;
            /// <summary>
            /// Result for the next step: the online list, the offline list, or the merged hybrid
            /// list, depending on the mode and on whether the catalog was available.
            /// </summary>
            public List<string> _retvaldownload;
            public IProgress<string> _progress_datei;
            /// <summary>
            /// Set only when a catalog file was found; hybrid mode appends it after the online
            /// entries.
            /// </summary>
            public List<string> _retvaloffline;
            /// <summary>
            /// Both scan results are appended to this list in hybrid mode, so it has to be created
            /// before Scannen runs.
            /// </summary>
            public List<string> _retvalhybrid;
            /// <summary>
            /// Read only in hybrid mode, where true keeps duplicates and false passes the merged
            /// list through DeleteDoublicates2.
            /// </summary>
            public bool _downloaddoppelteeinträge;
            public UpdatesAusblenden.bt we;
        }
    }
}
