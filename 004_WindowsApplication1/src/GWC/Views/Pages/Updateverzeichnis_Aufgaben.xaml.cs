/*
 * Runs two maintenance jobs on an update folder, each started by a button. Each handler first sets
 * its progress bar and the main window's taskbar to indeterminate, then runs the work on a
 * thread-pool task, and afterwards writes a culture-formatted timestamp to a label, logs an event
 * and shows a toast. Preparing hands all of its work to VerzeichnisAufbereiten. Cleaning reads
 * scan settings from the registry and scans the machine online, offline against a catalog cab, or
 * both. It writes the result lines to Infos.txt in the temp folder, then calls
 * VeralteteDateienLöschen, whose returned count is reported.
 */
using GWC.ViewModels.Pages;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.VisualBasic;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Wpf.Ui.Controls;
using static GWC.Klassen.Tool;
using static GWC_Functions.GWC_Functions;
using static LangNET6.TranslationNET6;
using MessageBox = System.Windows.MessageBox;
using System.Diagnostics.Eventing.Reader;
using System.Windows.Shell;
using System.Windows.Threading;
namespace GWC.Views.Pages;

/// <summary>
/// Interaction logic for Updateverzeichnis_Aufgaben.xaml
/// </summary>
public partial class UpdateverzeichnisAufgaben : Page, INavigableView<Updateverzeichnis_Aufgaben>
{
	/// <summary>
	/// Get-only, so it can be assigned only in the constructor; the INavigableView contract exposes
	/// it to the navigation framework.
	/// </summary>
	public Updateverzeichnis_Aufgaben ViewModel
	{
		get;
	}
	public UpdateverzeichnisAufgaben(Updateverzeichnis_Aufgaben viewModel)
	{
		ViewModel = viewModel;
		// The page itself is the binding source, so XAML bindings reach the view model through the
		// ViewModel property rather than directly.
		DataContext = this;

		// Must run before the label and button assignments below, because the named controls are
		// created by InitializeComponent and are null until then.
		InitializeComponent();

		string _sprachediesessystem = string.Empty;
		// The language code from SpracheDiesesSystem is the key passed to every GetText lookup on
		// this page.
		_sprachediesessystem = SpracheDiesesSystem();

		lbl_Updateverzeichnis_vorbereiten.Content = GetText(_sprachediesessystem!, 1023); // Updateverzeichnis vorbereiten
		lbl_Aufgaben_Beschreibung.Content = GetText(_sprachediesessystem!, 1595); // Vorbereiten löscht alte Updateverzeichnisse und aktualisiert die Updateinformationen | Bereinigen löscht das Updateverzeichnis nach folgendem Muster Verzeichnisname\KB2813347\Windows07-KB2813347-x86.cab
		lbl_Updateverzeichnis_Aufbereiten_Status.Content = GetText(_sprachediesessystem!, 1596); // Keine Aufgabe ausgeführt
		lbl_Updateverzeichnis_bereinigen.Content = GetText(_sprachediesessystem!, 1597); // Updateverzeichnis bereinigen
		lbl_Updateverzeichnis_Bereinigen_Status.Content = GetText(_sprachediesessystem!, 1596); // Keine Aufgabe ausgeführt

		btn_Updateverzeichnis_Aufbereiten.Content = GetText(_sprachediesessystem!, 1551); // Durchführen
		btn_Updateverzeichnis_Bereinigen.Content = GetText(_sprachediesessystem!, 1551); // Durchführen
	}

	/// <summary>
	/// async void is the event-handler form: the UI thread is released during the await and resumes
	/// afterwards to update the controls.
	/// </summary>
	private async void btn_Updateverzeichnis_Aufbereiten_Click(object sender, RoutedEventArgs e)
	{
		string _sprachediesessystem = string.Empty;
		_sprachediesessystem = SpracheDiesesSystem();

		pgr_Updateverzeichnis_Aufbereiten.IsIndeterminate = true;
		// The taskbar progress belongs to the main window, not to this page, so it is fetched from
		// Application.Current.
		var win = System.Windows.Application.Current.MainWindow;
		win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;

		await Task.Run(() =>
		{
			VerzeichnisAufbereiten();
		});

		// The timestamp is formatted with the culture matching the language code, for example
		// de-DE gives day.month.year with a 24-hour time. Only DEU and ENU are handled; for any
		// other code the status label keeps its earlier text.
		if (_sprachediesessystem == "DEU") { System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("de-DE"); var localDate = System.DateTime.Now; lbl_Updateverzeichnis_Aufbereiten_Status.Content = GetText(_sprachediesessystem!, 1599) + " " + localDate.ToString(culture); }
		if (_sprachediesessystem == "ENU") { System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("en-US"); var localDate = System.DateTime.Now; lbl_Updateverzeichnis_Aufbereiten_Status.Content = GetText(_sprachediesessystem!, 1599) + " " + localDate.ToString(culture); }

		pgr_Updateverzeichnis_Aufbereiten.IsIndeterminate = false;
		// Resets the bar so that the next run starts from an empty indicator.
		pgr_Updateverzeichnis_Aufbereiten.Progress = 0;
		win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Normal;

		EventLog.WriteEntry("Get WSUS Content .NET", GetText(_sprachediesessystem, 1598), EventLogEntryType.Warning);
		new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(_sprachediesessystem, 1593)).AddText(GetText(_sprachediesessystem, 1598)).Show();
	}

	private async void btn_Updateverzeichnis_Bereinigen_Click(object sender, RoutedEventArgs e)
	{
		// Declared outside the worker lambda so that the count assigned inside Task.Run is still
		// visible after the await, for the log entry and the toast.
		var N = 0;

		string _sprachediesessystem = string.Empty;
		_sprachediesessystem = SpracheDiesesSystem();

		pgr_Updateverzeichnis_bereinigen.IsIndeterminate = true;
		var win = System.Windows.Application.Current.MainWindow;
		win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;

		// Progresshandler Status Datei (Bereinigung)
		IProgress<string> _progress_datei;
		// Progress<T> captures the synchronization context of the thread it is created on, here
		// the UI thread, so Report calls from the worker task update the label safely on the UI
		// thread.
		var progressHandlerDatei = new Progress<string>(value => lbl_Updateverzeichnis_Bereinigen_Status.Content = value);
		_progress_datei = progressHandlerDatei;

		await Task.Run(() =>
		{
			List<string> NeuXmlListe = new List<string> { };
			List<string> NeuXmlListeCAB = new List<string> { };
			List<string> GWCListe = new List<string> { };

			string Ziel = string.Empty;
			string WSUSServer = string.Empty;

			// Default catalog path next to the working directory. In offline and hybrid modes it
			// is replaced by the registry value DebugWsussc2n when Debug is "1".
			string CopyCatalogs2017ESDCAB = Environment.CurrentDirectory + System.IO.Path.DirectorySeparatorChar + "WSUSscan2.cab";
			string Scanmode = string.Empty;
			string OfflineCatalog2017ESD = string.Empty;
			bool Downloaddoppelte = true;
			bool ComparemitAlt = false;
			string DebugWsussc2n = string.Empty;
			List<string> DeleteorgX = new List<string>();
			List<string> DeleteorgX86 = new List<string>();
			NeuXmlListe.Clear();
			NeuXmlListeCAB.Clear();
			GWCListe.Clear();

			// Settings are read from the application's key under HKEY_LOCAL_MACHINE; every value
			// below comes from this one opened key.
			string strRegSubKey39 = @"SOFTWARE\Solvaren\GWC.NET";
			var LocalMachine39 = Microsoft.Win32.Registry.LocalMachine;
			var ctk39 = LocalMachine39.OpenSubKey(strRegSubKey39);

			// Object plus string concatenation: a stored value of C:\Updates\ yields
			// C:\Updates\Updates.csv, so the value needs its trailing separator. A missing value
			// yields just "Updates.csv".
			Ziel = ctk39.GetValue("Ziel") + "Updates.csv";
			// With any OfflineScan value other than "0", "1" or "2", Scanmode stays empty, no scan
			// branch runs, and Infos.txt is written with no lines before the deletion step.
			if ((string)ctk39.GetValue("OfflineScan") == "0") { Scanmode = "online"; } // online Catalog
			if ((string)ctk39.GetValue("OfflineScan") == "1") { Scanmode = "offline"; } // offline
			if ((string)ctk39.GetValue("OfflineScan") == "2") { Scanmode = "hybrid"; } // alle aus online und offline
			// Downloaddoppelte starts as true, so a missing or unexpected DownloadDoublicates
			// value keeps the merged list unchanged in hybrid mode.
			if ((string)ctk39.GetValue("DownloadDoublicates") == "0") { Downloaddoppelte = false; }
			if ((string)ctk39.GetValue("DownloadDoublicates") == "1") { Downloaddoppelte = true; }
			// The Debug setting picks the offline catalog: "0" downloads it, "1" takes the path
			// stored in DebugWsussc2n.
			OfflineCatalog2017ESD = (string)ctk39.GetValue("Debug");

			// Only NeuXmlListe3 is written to Infos.txt; NeuXmlListe1 and NeuXmlListe2 hold the
			// online and offline results, and NeuXmlListe3 is pointed at whichever result applies.
			string SpracheDiesesSystem = string.Empty;
			SpracheDiesesSystem = Klassen.Tool.SpracheDiesesSystem();
			_progress_datei.Report(GetText(SpracheDiesesSystem, 1665)); // Scanningprozess gestartet

			var Doppelteloeschen = new List<string>();
			var NeuXmlListe1 = new List<string>();
			var NeuXmlListe2 = new List<string>();
			var NeuXmlListe3 = new List<string>();

			if (Scanmode == "online")
			{
				// The online and offline ScanSoftware calls differ only in the fourth argument,
				// false here and true for the offline catalog.
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1017) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);
				NeuXmlListe1 = ScanSoftware(Environment.MachineName, false, Ziel, false, SpracheDiesesSystem, CopyCatalogs2017ESDCAB, "WindowsUpdate", false, true, SpracheDiesesSystem, ComparemitAlt, DeleteorgX, DeleteorgX86);
				NeuXmlListe3 = NeuXmlListe1;
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1018) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);
			}
			// Deletes the local cab first, so that when Debug is "0" a fresh copy is downloaded.
			// When Debug is neither "0" nor "1", no cab is left at the default path, the scan
			// below is skipped and NeuXmlListe3 stays empty.
			if (Scanmode == "offline")
			{
				// lokale CAB löschen falls vorhanden
				try { if (File.Exists(CopyCatalogs2017ESDCAB) == true) { File.Delete(CopyCatalogs2017ESDCAB); } }
				catch (Exception ex) { EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Warning); new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } // CAB konnte nicht heruntergeladen werden

				// lokale CAB herunterladen wenn gesetzt
				if (OfflineCatalog2017ESD == "0") { try { using (WebClient webClient = new WebClient()) { webClient.DownloadFile("http://go.microsoft.com/fwlink/?LinkID=74689", CopyCatalogs2017ESDCAB); } } catch (Exception ex) { new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } } // CAB konnte nicht heruntergeladen werden
				// Failures of the delete or the download are only reported by toast. Execution
				// continues, and the File.Exists check decides whether a scan happens.
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1017) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);

				// überschreiben
				if (OfflineCatalog2017ESD == "1")
				{
					try
					{
						// Microsoft hat den Speicherort in der Registry geändert
						// letzter gefundener Indikator https://learn.microsoft.com/de-de/windows/deployment/update/catalog-files
						// letzter gefundener Indikator https://web.archive.org/web/20230315141153/https://support.microsoft.com/de-de/topic/microsoft-update-catalog-in-certutil-verifyctl-dynamic-updates-e65f8d08-c3da-4315-bc41-6a2077b6edc6

						// http://go.microsoft.com/fwlink/?LinkID=74689
						CopyCatalogs2017ESDCAB = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", @"DebugWsussc2n");

						// A null path only triggers a toast. The following toast still runs, and
						// the null check below prevents the scan.
						if (CopyCatalogs2017ESDCAB == null) { new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(GetText(SpracheDiesesSystem, 1572)).Show(); }//wsusscn2.cab ist nicht in der Registry angelegt worden. Verwende den Registry Fix der GWC Webseite!
						new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 1441)).AddText(GetText(SpracheDiesesSystem, 1571)).AddText(CopyCatalogs2017ESDCAB).Show(); // Nutze vorgegebene WSUSSCAN2.cab in folgendem Pfad
					}
					catch (Exception ex) { EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Warning); new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } // wsusscn2.cab Problem aufgetreten
				}
				// A scan happens only if the chosen cab exists, either the downloaded default or
				// the registry path.
				if (CopyCatalogs2017ESDCAB != null) { if (File.Exists(CopyCatalogs2017ESDCAB) == true) { NeuXmlListe2 = ScanSoftware(Environment.MachineName, false, Ziel, true, SpracheDiesesSystem, CopyCatalogs2017ESDCAB, "WindowsUpdate", false, true, SpracheDiesesSystem, ComparemitAlt, DeleteorgX, DeleteorgX86); NeuXmlListe3 = NeuXmlListe2; } }
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1018) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);
			}
			// Hybrid runs the online scan first and then repeats the offline steps, so
			// NeuXmlListe3 holds the online results until a catalog scan succeeds.
			if (Scanmode == "hybrid")
			{
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1017) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);
				NeuXmlListe1 = ScanSoftware(Environment.MachineName, false, Ziel, false, SpracheDiesesSystem, CopyCatalogs2017ESDCAB, "WindowsUpdate", false, true, SpracheDiesesSystem, ComparemitAlt, DeleteorgX, DeleteorgX86);
				NeuXmlListe3 = NeuXmlListe1;

				// und dann die Offlineliste
				// lokale CAB löschen falls vorhanden
				try { if (File.Exists(CopyCatalogs2017ESDCAB) == true) { File.Delete(CopyCatalogs2017ESDCAB); } }
				catch (Exception ex) { EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Warning); new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } // CAB konnte nicht heruntergeladen werden

				// lokale CAB herunterladen wenn gesetzt
				if (OfflineCatalog2017ESD == "0") { try { using (WebClient webClient = new WebClient()) { webClient.DownloadFile("http://go.microsoft.com/fwlink/?LinkID=74689", CopyCatalogs2017ESDCAB); } } catch (Exception ex) { new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } } // CAB konnte nicht heruntergeladen werden
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1017) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);

				// überschreiben
				if (OfflineCatalog2017ESD == "1")
				{
					try
					{
						// Microsoft hat den Speicherort in der Registry geändert
						// letzter gefundener Indikator https://learn.microsoft.com/de-de/windows/deployment/update/catalog-files
						// letzter gefundener Indikator https://web.archive.org/web/20230315141153/https://support.microsoft.com/de-de/topic/microsoft-update-catalog-in-certutil-verifyctl-dynamic-updates-e65f8d08-c3da-4315-bc41-6a2077b6edc6

						CopyCatalogs2017ESDCAB = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", @"DebugWsussc2n"); // http://go.microsoft.com/fwlink/?LinkID=74689

						if (CopyCatalogs2017ESDCAB == null) { new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(GetText(SpracheDiesesSystem, 1572)).Show(); }//wsusscn2.cab ist nicht in der Registry angelegt worden. Verwende den Registry Fix der GWC Webseite!
						new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 1441)).AddText(GetText(SpracheDiesesSystem, 1571)).AddText(CopyCatalogs2017ESDCAB).Show(); // Nutze vorgegebene WSUSSCAN2.cab in folgendem Pfad
					}
					catch (Exception ex) { EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Warning); new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(SpracheDiesesSystem, 97)).AddText(ex.Message).Show(); } // wsusscn2.cab Problem aufgetreten
				}
				// If the catalog path is null or the file is missing, NeuXmlListe3 keeps only
				// the online results.
				if (CopyCatalogs2017ESDCAB != null)
				{
					if (File.Exists(CopyCatalogs2017ESDCAB) == true)
					{
						NeuXmlListe2 = ScanSoftware(Environment.MachineName, false, Ziel, true, SpracheDiesesSystem, CopyCatalogs2017ESDCAB, "WindowsUpdate", false, true, SpracheDiesesSystem, ComparemitAlt, DeleteorgX, DeleteorgX86);
						// Online entries are added before offline ones. With three online and two
						// offline lines, Doppelteloeschen holds five lines in that order.
						foreach (var NeuXMLError in NeuXmlListe1) { Doppelteloeschen.Add(NeuXMLError); }
						foreach (var NeuXMLError in NeuXmlListe2) { Doppelteloeschen.Add(NeuXMLError); }
						if (Downloaddoppelte == true) { NeuXmlListe3 = Doppelteloeschen; } // also doppelte löschen wird nicht genutzt
						// With duplicates turned off, the merged list goes through
						// DeleteDoublicates2 before it becomes the output list.
						if (Downloaddoppelte == false) { Doppelteloeschen = DeleteDoublicates2(Doppelteloeschen); NeuXmlListe3 = Doppelteloeschen; } // alle löschen bis auf die letzte
					}
				}
				EventLog.WriteEntry("Get WSUS Content .NET", GetText(SpracheDiesesSystem, 1018) + DateAndTime.Now.ToLongTimeString(), EventLogEntryType.Warning);
			}

			// Temporäre Datei nach Daten in %temp% löschen Infos.txt
			if (File.Exists(Environment.GetEnvironmentVariable("temp") + System.IO.Path.DirectorySeparatorChar + "Infos.txt") == true) { File.Delete(Environment.GetEnvironmentVariable("temp") + System.IO.Path.DirectorySeparatorChar + "Infos.txt"); }

			// Temporäre Datei nach Daten in %temp% erstellen Infos.txt
			StreamWriter winfo = new StreamWriter(Environment.GetEnvironmentVariable("temp") + System.IO.Path.DirectorySeparatorChar + "Infos.txt", false, Encoding.UTF8);
			// The writer is disposed before VeralteteDateienLöschen is called, so Infos.txt is
			// complete on disk when that call runs. The returned count N is appended to the status
			// text through the progress reporter.
			try { foreach (string i in NeuXmlListe3) { winfo.WriteLine(i); } winfo.Dispose(); N = VeralteteDateienLöschen(); _progress_datei.Report(GetText(SpracheDiesesSystem, 1600) + N); ; } finally { winfo?.Dispose(); }
		});

		// After the await the handler is back on the UI thread, so the label is set directly. This
		// overwrites the count message reported from the worker task.
		if (_sprachediesessystem == "DEU") { System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("de-DE"); var localDate = System.DateTime.Now; lbl_Updateverzeichnis_Bereinigen_Status.Content = GetText(_sprachediesessystem!, 1599) + " " + localDate.ToString(culture); }
		if (_sprachediesessystem == "ENU") { System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("en-US"); var localDate = System.DateTime.Now; lbl_Updateverzeichnis_Bereinigen_Status.Content = GetText(_sprachediesessystem!, 1599) + " " + localDate.ToString(culture); }

		pgr_Updateverzeichnis_bereinigen.IsIndeterminate = false;
		pgr_Updateverzeichnis_bereinigen.Progress = 0;
		win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Normal;

		// N is read only after the task has finished, so the log entry and the toast carry the
		// final count from VeralteteDateienLöschen.
		EventLog.WriteEntry("Get WSUS Content .NET", GetText(_sprachediesessystem, 1600) + N, EventLogEntryType.Warning); // xml Dateien im Updateverzeichnis gelöscht
		new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(GetText(_sprachediesessystem, 1593)).AddText(GetText(_sprachediesessystem, 1600) + N).Show();
	}
}
