/*
 * Runs one update scan in one of three modes chosen by the string in _scanart, and stores the
 * resulting entry lists in the ScanAufgabe fields for later use. The online mode calls
 * ScanSoftware once against the live update service. The offline mode first replaces the catalogue
 * file at _wsusscn2 (by download, or in debug mode by a path from the registry) and then scans
 * against that file. The hybrid mode does both in that order and merges the two result lists.
 * Start and end are written to the event log, and progress texts go through _progress_datei.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;

using System.Net;
using System.Runtime.InteropServices.JavaScript;

using System.Windows;
using System.Windows.Controls;

using CopyDirectory;

using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using CommunityToolkit.Mvvm.Messaging.Messages;

using LangNET6;

using GWC_Functions;

using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.Win32;
using Microsoft.WindowsAPICodePack.Shell;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using static global::GWC.Klassen.Global;
using static GWC.Klassen.Filesystem;
using static GWC.Klassen.SQLDatei;
using static GWC.Klassen.InternetGWC;
using static GWC.Klassen.Tool;
using static GWC.Klassen.Langs;
using static GWC.Klassen.Zertifikat;
using static GWC.Klassen.ListView;
using static GWC.Klassen.TreeView;

using Wpf.Ui.Controls;

using Label = System.Windows.Controls.Label;
using TextBlock = System.Windows.Controls.TextBlock;

namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaktionslogik für UpdatesAusblenden.xaml
    /// </summary>
    public partial class UpdatesAusblenden : Page, INavigableView<ViewModels.Pages.Updates_ausblenden>
    {
		/// <summary>
		/// Suche nach Updates (online, offline oder hybrid) im Hintergrund
		/// </summary>
		private sealed partial class ScanAufgabe
		{
			/// <summary>
			/// Runs synchronously and reads shared state from Aufrufer and Aufrufer.Seite
			/// (language, debug flag, hide and show settings), so those must be set before the
			/// call.
			/// </summary>
			internal void Scannen()
			{
				// The three mode checks are exact, case-sensitive string comparisons; any other
				// value of _scanart runs no scan and leaves every result field unchanged.
				if (_scanart == "online")
				{
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
					// The fourth argument false selects the scan without the catalogue file; the
					// same call with true is used in the offline steps.
					_retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false, Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, Aufrufer._sprachediesessystem, _einausblenden, Aufrufer.Seite._ausblenden, Aufrufer.Seite._einblenden);
					// In online mode the list used for downloading is the online result itself.
					_retvaldownload = _retvalonline;
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
				}
				if (_scanart == "offline")
				{
					_progress_datei.Report(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1567));
					// The old catalogue is removed before a fresh one is fetched; if deletion
					// throws, the error is logged and shown, and the method goes on.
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
							.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
							.AddText(ex.Message)
							.Show();
					}
					// A download happens only when the debug flag is exactly "0"; with any value
					// other than "0" or "1", nothing is fetched and the scan below runs only if
					// deleting the old file failed.
					if (Aufrufer.Seite._debug == "0")
					{
						try
						{
							using (WebClient client = new WebClient())
							{
								client.DownloadFile(new Uri("https://go.microsoft.com/fwlink/?LinkID=74689"), _wsusscn2);
							}
						}
						catch (Exception ex)
						{
							// A failed download is shown only as a toast, not logged; since the
							// old file was already deleted, the existence check below then skips
							// the offline scan.
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
								.AddText(ex.Message)
								.Show();
						}
					}
					_progress_datei.Report(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1568));
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
					// In debug mode the catalogue path is replaced by a value read from the
					// registry instead of a downloaded file.
					if (Aufrufer.Seite._debug == "1")
					{
						try
						{
							_wsusscn2 = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "DebugWsussc2n");
							// A missing registry value leaves _wsusscn2 null, which makes the
							// check below skip the offline scan; the toast that follows is still
							// shown.
							if (_wsusscn2 == null)
							{
								new ToastContentBuilder()
									.AddArgument("action", "viewConversation")
									.AddArgument("conversationId", 9813)
									.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
									.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572))
									.Show();
							}
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441))
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571))
								.AddText(_wsusscn2)
								.Show();
						}
						catch (Exception ex)
						{
							EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
								.AddText(ex.Message)
								.Show();
						}
					}
					// The offline scan needs both a non-null path and an existing file; otherwise
					// _retvaloffline and _retvaldownload keep their earlier values.
					if (_wsusscn2 != null)
					{
						if (File.Exists(_wsusscn2))
						{
							_retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true, Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, Aufrufer._sprachediesessystem, _einausblenden, Aufrufer.Seite._ausblenden, Aufrufer.Seite._einblenden);
							_retvaldownload = _retvaloffline;
						}
					}
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
				}
				// Hybrid mode repeats the offline steps after an online scan, with its own
				// progress texts.
				if (_scanart == "hybrid")
				{
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
					_progress_datei.Report(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1573));
					// The online scan runs first so that its result is available for merging after
					// the catalogue has been replaced.
					_retvalonline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, false, Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, Aufrufer._sprachediesessystem, _einausblenden, Aufrufer.Seite._ausblenden, Aufrufer.Seite._einblenden);
					_progress_datei.Report(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1567));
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
							.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
							.AddText(ex.Message)
							.Show();
					}
					// Same download rule as in offline mode: only when the debug flag is exactly
					// "0".
					if (Aufrufer.Seite._debug == "0")
					{
						try
						{
							using (WebClient client = new WebClient())
							{
								client.DownloadFile(new Uri("https://go.microsoft.com/fwlink/?LinkID=74689"), _wsusscn2);
							}
						}
						catch (Exception ex)
						{
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
								.AddText(ex.Message)
								.Show();
						}
					}
					_progress_datei.Report(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1574));
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1017) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
					if (Aufrufer.Seite._debug == "1")
					{
						try
						{
							_wsusscn2 = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "DebugWsussc2n");
							if (_wsusscn2 == null)
							{
								new ToastContentBuilder()
									.AddArgument("action", "viewConversation")
									.AddArgument("conversationId", 9813)
									.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
									.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1572))
									.Show();
							}
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1441))
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1571))
								.AddText(_wsusscn2)
								.Show();
						}
						catch (Exception ex)
						{
							EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
							new ToastContentBuilder()
								.AddArgument("action", "viewConversation")
								.AddArgument("conversationId", 9813)
								.AddText(LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 97))
								.AddText(ex.Message)
								.Show();
						}
					}
					// If the catalogue is missing here, the hybrid branch never assigns
					// _retvaldownload, so the online result from this run is not passed on for
					// downloading.
					if (_wsusscn2 != null)
					{
						if (File.Exists(_wsusscn2))
						{
							_retvaloffline = GWC_Functions.GWC_Functions.ScanSoftware(Environment.MachineName, false, _updatescsv, true, Aufrufer._sprachediesessystem, _wsusscn2, "WindowsUpdate", false, true, Aufrufer._sprachediesessystem, _einausblenden, Aufrufer.Seite._ausblenden, Aufrufer.Seite._einblenden);
							// Online entries are appended before offline entries, onto whatever
							// _retvalhybrid already holds; for example, online [A, B] and offline
							// [B, C] give [A, B, B, C].
							foreach (string eintrag in _retvalonline)
							{
								_retvalhybrid.Add(eintrag);
							}
							foreach (string eintrag in _retvaloffline)
							{
								_retvalhybrid.Add(eintrag);
							}
							// With _downloaddoppelteeinträge set, the combined list is used as is,
							// so an entry found by both scans appears twice.
							if (_downloaddoppelteeinträge)
							{
								_retvaldownload = _retvalhybrid;
							}
							if (!_downloaddoppelteeinträge)
							{
								// Otherwise the combined list is passed through
								// DeleteDoublicates2, and its result replaces _retvalhybrid before
								// it becomes the download list.
								_retvalhybrid = GWC_Functions.GWC_Functions.DeleteDoublicates2(_retvalhybrid);
								_retvaldownload = _retvalhybrid;
							}
						}
					}
					// The closing log entry is written whether or not the offline part of the
					// hybrid scan ran.
					EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Aufrufer._sprachediesessystem, 1018) + " " + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Information);
				}
			}
		}
    }
}
