/*
 * Starts a WPF application whose pages, view models and UI services live in a .NET Generic Host,
 * and reconciles the running copy with the installation recorded under HKLM before the host
 * starts. OnStartup reads the install and update folders from the registry and compares the
 * registered GWC.exe with the one beside the running executable. If they match, or the running
 * copy is not newer, start tasks run and the host starts. If the running copy is newer, it copies
 * its files into the installed folder, launches the installed copy and shuts down. If no
 * registered GWC.exe can be found, a first-run setup writes settings, copies files and then starts
 * the host. OnExit saves the settings to Configuration.txt and removes the registry key in
 * portable mode, then stops and disposes the host.
 */
using System;
using System.Configuration;
using System.Data;
using System.Diagnostics;
using System.Diagnostics.Eventing;
using System.IO.Compression;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Windows;
using GWC.Services;
using GWC.ViewModels.Pages;
using GWC.ViewModels.Windows;
using GWC.Views.Pages;
using GWC.Views.Windows;
using GWC_Functions;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Hosting;
using Wpf.Ui;
using Wpf.Ui.Contracts;
using Wpf.Ui.Services;
using MessageBox = Wpf.Ui.Controls.MessageBox;
using GWC.Klassen;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.Win32;
using System.Text;
using System.Threading;
using System.Windows.Threading;
using GWC.Views;

namespace GWC;

/// <summary>
///     Interaction logic for App.xaml
/// </summary>
public partial class App
{
    // The.NET Generic Host provides dependency injection, configuration, logging, and other services.
    // https://docs.microsoft.com/dotnet/core/extensions/generic-host
    // https://docs.microsoft.com/dotnet/core/extensions/dependency-injection
    // https://docs.microsoft.com/dotnet/core/extensions/configuration
    // https://docs.microsoft.com/dotnet/core/extensions/logging
    private static readonly IHost _host = Host
        .CreateDefaultBuilder()
        .ConfigureAppConfiguration(c =>
        {
            // Configuration files resolve against the folder of the entry executable, not the
            // working directory, so starting from a shortcut or another folder finds the same
            // files.
            c.SetBasePath(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location));
        })
        .ConfigureServices((context, services) =>
        {
            // App Host
            services.AddHostedService<ApplicationHostService>();

            // Main window container with navigation
            services.AddSingleton<MainWindow>();
            // Singleton registration means every resolve returns the one instance created on first
            // request, so the main window and its view model keep their state for the whole host
            // lifetime.
            services.AddSingleton<MainWindowViewModel>();

            // Navigation, snackbar and dialog services are singletons too, so the window and every
            // page that resolves them share one instance each.
            services.AddSingleton<INavigationService, NavigationService>();
            services.AddSingleton<ISnackbarService, SnackbarService>();
            services.AddSingleton<IContentDialogService, ContentDialogService>();

            // Pages
            services.AddSingleton<DashboardPage>();
            // Every page is a singleton, so leaving a page and coming back shows the same object
            // with its earlier state; a page type missing from this list cannot be resolved
            // through GetService.
            services.AddSingleton<Einstellungen>();
            services.AddSingleton<UpdatesAuswählen>();
            services.AddSingleton<UpdatesIntegrieren>();
            services.AddSingleton<UpdatesAusblenden>();
            services.AddSingleton<UpdatesAusschliessen>();
            services.AddSingleton<ZusätzlicheDateienErfassen>();
            services.AddSingleton<UpdateverzeichnisAufgaben>();
            services.AddSingleton<UpdatesAuswählenFehlend>();
            services.AddSingleton<UpdateinformationenAnzeigen>();
            services.AddSingleton<AusgewählteDateienKopieren>();
            services.AddSingleton<UpdatesSHA1Werte>();
            services.AddSingleton<UpdatedienstNeuStarten>();
            services.AddSingleton<DiverseInformationen>();
            services.AddSingleton<HilfeAnzeigen>();
            services.AddSingleton<AktualiserungenDurchführen>();
            services.AddSingleton<TemporäreWSUSVerbindung>();
            services.AddSingleton<BerichtAnzeigen>();
            services.AddSingleton<ErgebnisprotokollAnzeigen>();
            services.AddSingleton<WindowsUpdateEinstellungen>();
            services.AddSingleton<StickErstellen>();
            services.AddSingleton<InstallationssequenzSchritt1>();
            services.AddSingleton<InstallationssequenzSchritt2>();
            services.AddSingleton<ÜberAnzeigen>();
            services.AddSingleton<KnotenUpdatesuche>();
            services.AddSingleton<KnotenUpdatearchiv>();
            services.AddSingleton<KnotenUpdatepaket>();
            services.AddSingleton<KnotenInformationssystem>();
            services.AddSingleton<KnotenWeitereWerkzeuge>();
            services.AddSingleton<KnotenFunktionsübergreifend>();
            services.AddSingleton<KnotenEinstellungen>();

            // ViewModels
            services.AddSingleton<DashboardViewModel>();
            // View models are singletons as well, so a page and anything else resolving the same
            // view model type see the same data.
            services.AddSingleton<DashboardViewModel2>();
            services.AddSingleton<Einstellungen_WUA>();

            // EinstellungenWUA and Einstellungen_WUA are separate types and each gets its own
            // singleton.
            services.AddSingleton<EinstellungenWUA>();
            services.AddSingleton<Updates_auswählen>();
            services.AddSingleton<Updates_integrieren>();
            services.AddSingleton<Updates_ausblenden>();
            services.AddSingleton<Updates_ausschliessen>();
            services.AddSingleton<Zusätzliche_Dateien_erfassen>();
            services.AddSingleton<Updateverzeichnis_Aufgaben>();
            services.AddSingleton<Updates_auswählen_fehlend>();
            services.AddSingleton<Updateinformationen_anzeigen>();
            services.AddSingleton<Ausgewählte_Dateien_kopieren>();
            services.AddSingleton<Updates_SHA1_Werte>();
            services.AddSingleton<Updatedienst_neu_starten>();
            services.AddSingleton<Diverse_Informationen>();
            services.AddSingleton<Hilfe_anzeigen>();
            services.AddSingleton<Aktualisierungen_durchführen>();
            services.AddSingleton<Temporäre_WSUS_Verbindung>();
            services.AddSingleton<Bericht_anzeigen>();
            services.AddSingleton<Ergebnisprotokoll_anzeigen>();
            services.AddSingleton<WindowsUpdate_Einstellungen>();
            services.AddSingleton<Stick_erstellen>();
            services.AddSingleton<Installationssequenz_Schritt_1>();
            services.AddSingleton<Installationssequenz_Schritt_2>();
            services.AddSingleton<Über_anzeigen>();
            services.AddSingleton<Knoten_Updatesuche>();
            services.AddSingleton<Knoten_Updatearchiv>();
            services.AddSingleton<Knoten_Updatepaket>();
            services.AddSingleton<Knoten_Informationssystem>();
            services.AddSingleton<Knoten_Weitere_Werkzeuge>();
            services.AddSingleton<Knoten_Funktionsübergreifend>();
            services.AddSingleton<Knoten_Einstellungen>();

            // Configuration
            services.AddSingleton<DataPage>();
            // The data page and its view model are registered like the other pages, one shared
            // instance each.
            services.AddSingleton<DataViewModel>();

            services.AddSingleton<SettingsPage>();
            // The settings page and its view model follow the same singleton rule.
            services.AddSingleton<SettingsViewModel>();
        }).Build();

    /// <summary>
    /// Resolves a service from the host's root provider. Build has already created the provider, so
    /// this works before the host is started; singletons are constructed on their first request.
    /// </summary>
    public static T GetService<T>()
        where T : class
    {
        // GetService returns null for a type that is not registered, and the as cast keeps that
        // null, so callers must check the result.
        return _host.Services.GetService(typeof(T)) as T;
    }

    /// <summary>
    ///     Occurs when the application is loading.
    /// </summary>
    private void OnStartup(object sender, StartupEventArgs e)
    {
        // Set once the registered GWC.exe is found. Only a start without it runs the first-run
        // setup below; an installed copy keeps its settings.
        var installiert = false;
        // The exception filters decide the outcome: a throw while installiert is still false leads
        // to first-run setup, and any other throw shows the message and starts the host.
        try
        {
            // Every registry read and write in this file targets this one HKLM subkey; the Tool
            // helpers spell it with "Software", which is the same key because registry names
            // ignore case.
            string keyValueInternetZone = "SOFTWARE\\Solvaren\\GWC.NET";
            string zielpfad = string.Empty;
            string zielpfadupdates = string.Empty;
            string language = string.Empty;
            string _zielpfad = string.Empty;

            // Access goes through the machine-wide hive, so the values are shared by every user of
            // the computer.
            RegistryKey localMachineKey = Microsoft.Win32.Registry.LocalMachine;

            RegistryKey key;
            // OpenSubKey returns null when the key does not exist, and the GetValue call then
            // throws; installiert is still false at that point, so control goes to first-run
            // setup.
            key = localMachineKey.OpenSubKey(keyValueInternetZone);
            // The casts throw if a value is stored with a non-string type; a missing value gives
            // null, and Path.Combine then throws on it.
            zielpfad = (string)key.GetValue("Installationspfad");
            zielpfadupdates = (string)key.GetValue("Ziel");

            _zielpfad = zielpfad;
            string doesthefileexists = string.Empty;
            string doesthefileexists1 = string.Empty;

            // Path of the registered executable; it may be re-pointed below when a Parameter.txt
            // requests an unpack.
            doesthefileexists = Path.Combine(zielpfad, "GWC.exe");
            installiert = File.Exists(doesthefileexists);
            // Path of GWC.exe beside the running executable. Equality with the registered path is
            // an ordinal string comparison, so different casing or an extra separator counts as a
            // different copy.
            doesthefileexists1 = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "GWC.exe");


            // language holds the Windows folder from the windir variable; later copies place some
            // helper files there.
            language = Environment.GetEnvironmentVariable("windir");

            // Parameter.txt is looked up in the current working directory, not beside the
            // executable.
            if (File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "Parameter.txt")))
            {
                var zielpfadroot = string.Empty;
                var zielpfadbackslash = string.Empty;
                var reg_wert18 = string.Empty;
                var wsusunpack = string.Empty;
                var scriptrunning = string.Empty;

                var file = new StreamReader(Path.Combine(Directory.GetCurrentDirectory(), "Parameter.txt"));
                string line;
                while ((line = file.ReadLine()) != null)
                {
                    // Only the first line is read: field 0 is the root path, field 1 the update
                    // path (a backslash is appended), and field 3 the unpack flag. A line with
                    // fewer than four fields throws here, and the error is shown (last catch).
                    var parts = line.Split(",");
                    zielpfadroot = parts[0];
                    zielpfadbackslash = $"{parts[1]}\\";
                    scriptrunning = parts[2];
                    wsusunpack = parts[3];
                    break;
                }

                // Only an unpack flag of exactly "1" imports settings and re-points the install at
                // the running folder; any other value leaves the registry unchanged.
                if (wsusunpack == "1")
                {
                    // The Debug setting is read before the import, so a Debug line inside
                    // Configuration.txt only affects the next start.
                    string reg_wert10 = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Debug");

                    var deinspathfinder = string.Empty;
                    var installationspfad = string.Empty;
                    var defaultzielpfade = string.Empty;
                    var updateverzeichnis = string.Empty;
                    deinspathfinder = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);

                    try
                    {
                        // Each line of Configuration.txt is "name,value" and becomes a registry
                        // value. A missing file or a line without a comma ends the import
                        // silently, and values already written stay.
                        var zielzuordnung = Path.Combine(Directory.GetCurrentDirectory(), "Configuration.txt");

                        foreach (var i in File.ReadLines(zielzuordnung))
                        {
                            var parts = i.Split(",");

                            // With Debug set to "1", each imported line is written to the
                            // Application event log under the given source.
                            if (reg_wert10 == "1")
                            {
                                EventLog.WriteEntry("Get WSUS Content .NET", $"Import: {i}",
                                    EventLogEntryType.Information);
                            }

                            // Only the first two fields are used, so a value containing a comma is
                            // cut at that comma.
                            Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", parts[0], parts[1]);
                        }
                    }
                    catch (Exception)
                    {
                        // eception ignored
                    }

                    // The values come from the key handle opened before the import.
                    updateverzeichnis = (string)key.GetValue("Installationspfad");
                    defaultzielpfade = (string)key.GetValue("Ziel");

                    // When the registered install folder differs from the root named in
                    // Parameter.txt, the install is re-pointed at the running executable's folder
                    // and its Updates subfolder.
                    if (updateverzeichnis != zielpfadroot)
                    {
                        var installationspfadfinal = string.Empty;
                        var zielpfadfinal = string.Empty;

                        installationspfadfinal = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                        // Example: running from D:\GWC gives "D:\GWC\Updates\" with a trailing
                        // backslash, the form the Ziel value uses everywhere in this file.
                        zielpfadfinal = $"{Path.Combine(installationspfadfinal, "Updates")}\\";

                        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Installationspfad", installationspfadfinal);
                        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Ziel", zielpfadfinal);

                        // Re-pointing doesthefileexists at the running executable makes the later
                        // path comparison equal, so this copy runs in place.
                        doesthefileexists = Path.Combine(installationspfadfinal, "GWC.exe");
                        // _zielpfad is the folder that later receives the font archive copy.
                        _zielpfad = installationspfadfinal;
                        zielpfadupdates = zielpfadfinal;
                    }

                    // The same re-pointing happens when the folders match, so after an unpack the
                    // running folder becomes the registered install in both cases.
                    if (updateverzeichnis == zielpfadroot)
                    {
                        var installationspfadfinal = string.Empty;
                        var zielpfadfinal = string.Empty;

                        installationspfadfinal = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                        zielpfadfinal = $"{Path.Combine(installationspfadfinal, "Updates")}\\";

                        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Installationspfad", installationspfadfinal);
                        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Ziel", zielpfadfinal);

                        doesthefileexists = Path.Combine(installationspfadfinal, "GWC.exe");
                        _zielpfad = installationspfadfinal;
                        zielpfadupdates = zielpfadfinal;
                    }
                }
            }

            // Same path means this process is the registered installation: start tasks run first,
            // then the host, which shows the main window.
            if (doesthefileexists == doesthefileexists1)
            {
                GWC_Functions.GWC_Functions.AufgabenBeimStartVB();
                _host.Start();
            }

            // A different copy is running; the file versions decide whether it updates the
            // installed one or just runs itself.
            if (!(doesthefileexists == doesthefileexists1))
            {
                FileVersionInfo fileVersionInstalled =
                    FileVersionInfo.GetVersionInfo(doesthefileexists);
                FileVersionInfo fileVersionStartup =
                    FileVersionInfo.GetVersionInfo(doesthefileexists1);

                // new Version throws on an empty or malformed FileVersion, which shows the error
                // (last catch).
                var fileVersionInstalled1 = new Version(fileVersionInstalled.FileVersion);
                var fileVersionStartup1 = new Version(fileVersionStartup.FileVersion);

                if (fileVersionStartup1 > fileVersionInstalled1)
                {
                    var language2 = string.Empty;
                    // The toast and log texts come from the translation table, looked up by the
                    // system language and a text number.
                    language2 = Tool.SpracheDiesesSystem();

                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(language2, 1757))
                        .Show();

                    // With IgnoreInaccessible false, an unreadable subfolder throws during
                    // enumeration, outside the per-file try, and ends the update in the outer
                    // catches.
                    var enumerationOptions = new EnumerationOptions
                    {
                        IgnoreInaccessible = false,
                        RecurseSubdirectories = true
                    };

                    // Files go to zielpfad, the Installationspfad read when startup began;
                    // destination holds the same folder.
                    var currentdirctory = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                    var dest = zielpfad;
                    var destination = zielpfad;

                    // Enumeration is recursive and lazy, so files are found while the loop runs.
                    var existing = Directory.EnumerateFiles(currentdirctory, "*", enumerationOptions);
                    foreach (var f in existing)
                    {
                        try
                        {
                            var progressdouble = double.Parse(existing.Count().ToString());

                            dest = f;
                            // Replace swaps the running folder prefix for the install folder.
                            // Example: C:\Temp\GWC\de\Lang.dll with install folder C:\Program
                            // Files\GWC becomes C:\Program Files\GWC\de\Lang.dll.
                            dest = dest.Replace(currentdirctory, destination);

                            // Subfolders are created on demand so nested files can be copied.
                            if (!Directory.Exists(Path.GetDirectoryName(dest)))
                            {
                                Directory.CreateDirectory(Path.GetDirectoryName(dest));
                            }

                            // Every file is first copied to its mirrored place, overwriting any
                            // existing file; the checks that follow copy certain files once more
                            // to extra places.
                            System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                            EventLog.WriteEntry("Get WSUS Content .NET",
                                $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                EventLogEntryType.Information);

                            // Updates.csv also goes into the update folder, and the user is shown
                            // where it went.
                            if (Path.GetFileName(f) == "Updates.csv")
                            {
                                dest = f;
                                // Appending a separator to a folder that already ends in one gives
                                // a doubled separator, which GetFullPath collapses before the
                                // copy.
                                dest = dest.Replace(currentdirctory, zielpfadupdates + Path.DirectorySeparatorChar);
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(language2, 1717))
                                    .AddText(Path.GetFullPath(Path.GetFullPath(dest)))
                                    .Show();
                            }

                            // The uninstaller is also copied into the Windows folder held in
                            // language.
                            if (Path.GetFileName(f) == "Deinstaller.exe")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, language + Path.DirectorySeparatorChar);
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }

                            // The exclusion list is also placed in the update folder.
                            if (Path.GetFileName(f) == "Exclude.txt")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, zielpfadupdates + Path.DirectorySeparatorChar);
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(language2, 1717))
                                    .AddText(Path.GetFullPath(dest))
                                    .Show();
                            }

                            // The KB exclusion list is also placed in the update folder.
                            if (Path.GetFileName(f) == "Exclude_KB.txt")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, zielpfadupdates + Path.DirectorySeparatorChar);
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                                new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(language2, 1717))
                                    .AddText(Path.GetFullPath(dest))
                                    .Show();
                            }

                            // The 100 variants go into the Windows folder under the name without
                            // the number, for example Microsoft.WindowsAPICodePack100.dll becomes
                            // Microsoft.WindowsAPICodePack.dll.
                            if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack100.dll")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, language + Path.DirectorySeparatorChar);
                                dest = dest.Replace("Microsoft.WindowsAPICodePack100.dll",
                                    "Microsoft.WindowsAPICodePack.dll");
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }

                            if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.Shell100.dll")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, language + Path.DirectorySeparatorChar);
                                dest = dest.Replace("Microsoft.WindowsAPICodePack.Shell100.dll",
                                    "Microsoft.WindowsAPICodePack.Shell.dll");
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }

                            // The 110 variants go into the install folder under the unnumbered
                            // name, next to the numbered copy made by the general copy.
                            if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack110.dll")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, destination + Path.DirectorySeparatorChar);
                                dest = dest.Replace("Microsoft.WindowsAPICodePack110.dll",
                                    "Microsoft.WindowsAPICodePack.dll");
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }

                            if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.Shell110.dll")
                            {
                                dest = f;
                                dest = dest.Replace(currentdirctory, destination + Path.DirectorySeparatorChar);
                                dest = dest.Replace("Microsoft.WindowsAPICodePack.Shell110.dll",
                                    "Microsoft.WindowsAPICodePack.Shell.dll");
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language2, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failing file is logged and shown as a toast, and the loop moves on
                            // to the next file, so one locked file does not stop the rest.
                            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                                EventLogEntryType.Information);
                            new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(ex.Message)
                                .Show();
                        }
                    }

                    // The icon font archive is kept beside the running executable.
                    var archivepfad = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) +
                                      Path.DirectorySeparatorChar + "Segoe-Fluent-Icons.zip";

                    var buildernumber = Environment.OSVersion.Version.Build;

                    // Only OS builds below 22000 fetch and register the icon font; higher builds
                    // skip this block.
                    if (buildernumber < 22000)
                    {
                        // An archive that is already present is neither downloaded nor extracted
                        // again here, unlike first-run setup, which extracts an existing archive.
                        if (!File.Exists(archivepfad))
                        {
                            try
                            {
                                using (var client = new WebClient())
                                {
                                    // The download blocks the UI thread until it completes or
                                    // throws.
                                    client.DownloadFile("https://aka.ms/SegoeFluentIcons", archivepfad);
                                }


                                // Extraction overwrites existing files in the executable's folder.
                                ZipFile.ExtractToDirectory(archivepfad,
                                    Path.GetDirectoryName(archivepfad),
                                    true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    Path.GetDirectoryName(archivepfad),
                                    EventLogEntryType.Information);
                                // FontReg.exe beside the executable is run with /copy;
                                // Process.Start returns without waiting for it to finish.
                                var processStartInfo = new ProcessStartInfo
                                {
                                    FileName =
                                        Path.Combine(
                                            Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "FontReg.exe"),
                                    Arguments = "/copy",
                                    UseShellExecute = false,
                                    WindowStyle = ProcessWindowStyle.Hidden
                                };
                                try
                                {
                                    Process.Start(processStartInfo);
                                    EventLog.WriteEntry("Get WSUS Content .NET",
                                        $"{processStartInfo.FileName} {processStartInfo.Arguments}",
                                        EventLogEntryType.Information);
                                    // The archive is copied into the install folder so the
                                    // installed copy has it too.
                                    System.IO.File.Copy(archivepfad,
                                        Path.Combine(_zielpfad, "Segoe-Fluent-Icons.zip"), true);
                                }
                                catch (Exception exception)
                                {
                                    MessageBox uiMessageBox = new MessageBox
                                    {
                                        Title = TranslationNET6.GetText(language2, 97),
                                        Content = exception.Message,
                                        CloseButtonText = TranslationNET6.GetText(language2, 1425)
                                    };

                                    // The dialog is shown but its result is not used, and startup
                                    // carries on.
                                    var result = uiMessageBox.ShowDialogAsync();
                                }
                            }
                            catch (Exception exception)
                            {
                                // A failed download or extraction shows the error in a standard
                                // message box and does not stop the update.
                                System.Windows.MessageBox.Show(exception.Message);
                            }
                        }
                    }

                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(language2, 1722))
                        .Show();
                    // The Sysinternals download address is written again on every update.
                    Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "SysinternalsDownload",
                        "https://download.sysinternals.com/files/SysinternalsSuite.zip");
                    // The installed copy is launched and this instance shuts down; the host is
                    // never started in this path.
                    Process.Start(doesthefileexists);
                    System.Windows.Application.Current.Shutdown();
                }

                // A running copy that is not newer runs itself with the normal start tasks,
                // without updating the installed copy.
                if (fileVersionStartup1 <= fileVersionInstalled1)
                {
                    GWC_Functions.GWC_Functions.AufgabenBeimStartVB();
                    _host.Start();
                }
            }
        }
        catch (Exception) when (!installiert)
        {
            // First-run setup: reached after an exception above when no registered GWC.exe was
            // found, that is a missing registry key or value or a missing GWC.exe.
            var zielpfad = string.Empty;
            var updatepfad = string.Empty;
            var language = string.Empty;
            // portable and datafromfile are string flags, "0" or "1", compared as text below.
            var portable = "0";
            var datafromfile = "0";

            // Example: a German UI culture gives "deu"; any other language falls to English.
            var language4 = Thread.CurrentThread.CurrentUICulture.ThreeLetterISOLanguageName;
            var language0 = string.Empty;

            // A Configuration.txt in the working directory is imported, and then the install and
            // update paths are forced to that directory and its Updates subfolder. A line without
            // a comma throws out of OnStartup, because the later catch does not cover code inside
            // this one.
            if (File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "Configuration.txt")))
            {
                datafromfile = "1";
                var zielzuordnung = Path.Combine(Directory.GetCurrentDirectory(), "Configuration.txt");

                foreach (var i in File.ReadLines(zielzuordnung))
                {
                    var parts = i.Split(",");

                    Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", parts[0], parts[1]);
                }

                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Installationspfad",
                    Directory.GetCurrentDirectory());
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Ziel",
                    $"{Path.Combine(Directory.GetCurrentDirectory(), "Updates")}\\");
                // The paths are read back from the registry, so later steps use the stored form.
                updatepfad = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
                zielpfad = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");
            }

            // Without a configuration file, the defaults are per user: %appdata%\GWC for the
            // install and the GWC subfolder of Downloads, with a trailing backslash, for updates.
            if (datafromfile == "0")
            {
                updatepfad = Path.Combine(Environment.GetEnvironmentVariable("userprofile"), "Downloads", "GWC\\");
                zielpfad = Path.Combine(Environment.GetEnvironmentVariable("appdata"), "GWC");
            }

            // The GUI value pairs a language code with a number; the list of languages is
            // "DEU;ENU" in both cases.
            if (language4 == "deu")
            {
                language = "DEU;1031";
                language0 = "DEU;ENU";
            }

            if (language4 != "deu")
            {
                language = "ENU;1033";
                language0 = "DEU;ENU";
            }

            if (datafromfile == "0")
            {
                // Without Parameter.txt, a notice is logged and shown, and setup continues with
                // the default paths and language.
                if (!File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "Parameter.txt")))
                {
                    var language2 = string.Empty;

                    if (Thread.CurrentThread.CurrentUICulture.ThreeLetterISOLanguageName == "deu")
                    {
                        language2 = "DEU";
                    }
                    else
                    {
                        language2 = "ENU";
                    }

                    EventLog.WriteEntry("Get WSUS Content .NET",
                        TranslationNET6.GetText(language2, 1763),
                        EventLogEntryType.Information);
                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(language2, 627))
                        .AddText(TranslationNET6.GetText(language2, 1763))
                        .Show();
                }

                if (File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "Parameter.txt")))
                {
                    // Here field 2 is the GUI language and field 3 the portable flag, unlike the
                    // installed-copy path, where field 3 is the unpack flag. A line with fewer
                    // than four fields throws out of OnStartup.
                    var file = new StreamReader(Path.Combine(Directory.GetCurrentDirectory(), "Parameter.txt"));
                    string line;
                    while ((line = file.ReadLine()) != null)
                    {
                        var parts = line.Split(",");
                        zielpfad = parts[0];
                        updatepfad = $"{parts[1]}\\";
                        language = parts[2];
                        portable = parts[3];
                        break;
                    }
                }

                // The default settings are written only when no Configuration.txt was found; a
                // file import keeps its own values.
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Debug", "0");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "DebugWsussc2n", "");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "DVD-Label", "");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "GUI", language);
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Installationspfad", zielpfad);
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "KeineCD", "1");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "OfflineScan", "2");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Server", "Default");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Sprachen", language0);
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "SysinternalsDownload",
                    "https://download.sysinternals.com/files/SysinternalsSuite.zip");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Theme", "Default");
                Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Ziel", updatepfad);

                // Portable is written only for "0" or "1"; any other field value leaves it unset.
                if (portable == "0")
                {
                    Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Portable", "0");
                }

                if (portable == "1")
                {
                    Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Portable", "1");
                }

                var language1 = string.Empty;
                // Messages from here on use the system language from the Tool helper rather than
                // the UI culture check above.
                language1 = Tool.SpracheDiesesSystem();

                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(language1, 1756))
                    .Show();
                EventLog.WriteEntry("Get WSUS Content .NET",
                    $"{TranslationNET6.GetText(language1, 1719)}{zielpfad}",
                    EventLogEntryType.Information);
                EventLog.WriteEntry("Get WSUS Content .NET",
                    $"{TranslationNET6.GetText(language1, 1720)}{Path.GetDirectoryName(updatepfad)}",
                    EventLogEntryType.Information);
                EventLog.WriteEntry("Get WSUS Content .NET",
                    $"{TranslationNET6.GetText(language1, 1721)}ENU;1033",
                    EventLogEntryType.Information);

                try
                {
                    // A failure to create the install folder is only logged; the copy loop below
                    // reports each file that then fails.
                    Directory.CreateDirectory(zielpfad);
                }
                catch (Exception ex)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                        EventLogEntryType.Information);
                }

                // IgnoreInaccessible true skips unreadable subfolders instead of throwing, so
                // setup copies whatever it can read.
                var enumerationOptions = new EnumerationOptions
                {
                    IgnoreInaccessible = true,
                    RecurseSubdirectories = true
                };
                var quellpfad = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
                var dest = zielpfad;

                var existing = Directory.EnumerateFiles(quellpfad, "*", enumerationOptions);
                foreach (var f in existing)
                {
                    try
                    {
                        var progressdouble = double.Parse(existing.Count().ToString());

                        dest = f;
                        // Example: quellpfad C:\Setup and file C:\Setup\de\Lang.dll copy under
                        // zielpfad into its de subfolder.
                        dest = dest.Replace(quellpfad, zielpfad + Path.DirectorySeparatorChar);
                        var windir = Environment.GetEnvironmentVariable("windir");

                        if (!Directory.Exists(Path.GetDirectoryName(dest)))
                        {
                            Directory.CreateDirectory(Path.GetDirectoryName(dest));
                        }

                        System.IO.File.Copy(f, dest, true);

                        // The uninstaller is also copied into the Windows folder as
                        // GWC_Deinstaller.exe, but only for a non-portable install.
                        if (Path.GetFileName(f) == "Deinstaller.exe")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);
                            dest = dest.Replace("Deinstaller.exe", "GWC_Deinstaller.exe");
                            var fulldeinstallationsrouteundname = dest;
                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(fulldeinstallationsrouteundname)}",
                                    EventLogEntryType.Information);
                            }
                        }

                        // For a non-portable install, Lang.dll, the code pack DLLs and the Shell
                        // XML also go to the Windows folder; a portable install leaves that folder
                        // untouched.
                        if (Path.GetFileName(f) == "Lang.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);

                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }

                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);

                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }

                        // The 100 variant is stored in the Windows folder under the unnumbered
                        // name.
                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack100.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);
                            dest = dest.Replace("Microsoft.WindowsAPICodePack100.dll",
                                "Microsoft.WindowsAPICodePack.dll");

                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }

                        // The 110 variants always go to the install folder under the unnumbered
                        // name, whether the install is portable or not.
                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack110.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, zielpfad + Path.DirectorySeparatorChar);
                            dest = dest.Replace("Microsoft.WindowsAPICodePack110.dll",
                                "Microsoft.WindowsAPICodePack.dll");
                            System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                            EventLog.WriteEntry("Get WSUS Content .NET",
                                $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                EventLogEntryType.Information);
                        }

                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.Shell110.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, zielpfad + Path.DirectorySeparatorChar);
                            dest = dest.Replace("Microsoft.WindowsAPICodePack.Shell110.dll",
                                "Microsoft.WindowsAPICodePack.Shell.dll");
                            System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                            EventLog.WriteEntry("Get WSUS Content .NET",
                                $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                EventLogEntryType.Information);
                        }

                        // The Shell 100 variant goes into the Windows folder, renamed, only when
                        // the install is not portable.
                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.Shell100.dll")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);
                            dest = dest.Replace("Microsoft.WindowsAPICodePack.Shell100.dll",
                                "Microsoft.WindowsAPICodePack.Shell.dll");

                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }

                        if (Path.GetFileName(f) == "Microsoft.WindowsAPICodePack.Shell.xml")
                        {
                            dest = f;
                            dest = dest.Replace(quellpfad, windir + Path.DirectorySeparatorChar);

                            if (portable == "0")
                            {
                                System.IO.File.Copy(f, Path.GetFullPath(dest), true);
                                EventLog.WriteEntry("Get WSUS Content .NET",
                                    $"{TranslationNET6.GetText(language1, 1717)}: {Path.GetFullPath(dest)}",
                                    EventLogEntryType.Information);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failing file is logged and shown as a toast, and copying continues
                        // with the next file.
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                            EventLogEntryType.Information);
                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(ex.Message)
                            .Show();
                    }
                }
            }

            // These run after the copy for both the file-import and the default branch, with the
            // install folder chosen above.
            GWC_Functions.GWC_Functions.UpdateverzeichnisNeuAnlegen();
            GWC_Functions.GWC_Functions.AufgabenBeimSetup(zielpfad);

            // Write the content.

            try

            {
                // LangUpdate.txt in the install folder receives the GUI registry value as UTF-8,
                // replacing any earlier content.
                using (StreamWriter outputFile =
                       new StreamWriter(
                           Path.Combine(zielpfad, "LangUpdate.txt"),
                           false,
                           Encoding.UTF8))

                {
                    outputFile.WriteLine(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "GUI"));
                }
            }
            catch (Exception ex)
            {
                // On failure, the English default is written instead; if the folder itself is
                // missing, this write throws too and leaves OnStartup.
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message,
                    EventLogEntryType.Information);

                using (StreamWriter outputFile =
                       new StreamWriter(
                           Path.Combine(zielpfad, "LangUpdate.txt"),
                           false,
                           Encoding.UTF8))

                {
                    outputFile.WriteLine("ENU;1033");
                }
            }

            var archivepfad = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) +
                              Path.DirectorySeparatorChar + "Segoe-Fluent-Icons.zip";

            var buildernumber = Environment.OSVersion.Version.Build;

            // Builds below 22000 get the icon font: an existing archive is extracted and
            // registered, otherwise it is downloaded first.
            if (buildernumber < 22000)
            {
                if (File.Exists(archivepfad))
                {
                    // Unlike the download branch below, this extraction is outside any try, so a
                    // damaged archive throws out of OnStartup.
                    ZipFile.ExtractToDirectory(archivepfad, Path.GetDirectoryName(archivepfad), true);
                    EventLog.WriteEntry("Get WSUS Content .NET",
                        Path.GetDirectoryName(archivepfad),
                        EventLogEntryType.Information);
                    var processStartInfo = new ProcessStartInfo
                    {
                        FileName = Path.Combine(
                            Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "FontReg.exe"),
                        Arguments = "/copy",
                        UseShellExecute = false,
                        WindowStyle = ProcessWindowStyle.Hidden
                    };
                    try
                    {
                        Process.Start(processStartInfo);
                        EventLog.WriteEntry("Get WSUS Content .NET",
                            $"{processStartInfo.FileName} {processStartInfo.Arguments}",
                            EventLogEntryType.Information);
                        var zielpfad1 = string.Empty;
                        zielpfad1 = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");

                        // The copy is skipped when the archive already sits in the install folder,
                        // where source and target would be the same file.
                        if (!(archivepfad == Path.Combine(zielpfad1, "Segoe-Fluent-Icons.zip")))
                        {
                            System.IO.File.Copy(archivepfad, Path.Combine(zielpfad1, "Segoe-Fluent-Icons.zip"),
                                true);
                        }
                    }
                    catch (Exception exception)
                    {
                        var language2 = string.Empty;
                        language2 = Tool.SpracheDiesesSystem();
                        EventLog.WriteEntry("Get WSUS Content .NET", exception.Message,
                            EventLogEntryType.Information);
                        // Registration errors are logged and shown as a toast, and setup goes on.
                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(language2, 97))
                            .AddText(exception.Message)
                            .Show();
                    }
                }

                if (!File.Exists(archivepfad))
                {
                    try
                    {
                        using (var client = new WebClient())
                        {
                            // The download blocks the UI thread until it ends.
                            client.DownloadFile("https://aka.ms/SegoeFluentIcons",
                                archivepfad);
                        }

                        ZipFile.ExtractToDirectory(archivepfad,
                            Path.GetDirectoryName(archivepfad), true);
                        EventLog.WriteEntry("Get WSUS Content .NET",
                            Path.GetDirectoryName(archivepfad),
                            EventLogEntryType.Information);
                        var processStartInfo = new ProcessStartInfo
                        {
                            FileName = Path.Combine(
                                Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "FontReg.exe"),
                            Arguments = "/copy",
                            UseShellExecute = false,
                            WindowStyle = ProcessWindowStyle.Hidden
                        };
                        try
                        {
                            Process.Start(processStartInfo);
                            EventLog.WriteEntry("Get WSUS Content .NET",
                                $"{processStartInfo.FileName} {processStartInfo.Arguments}",
                                EventLogEntryType.Information);
                            var zielpfad1 = string.Empty;
                            zielpfad1 = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");

                            // A portable install does not get its own copy of the archive.
                            if (Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Portable") != "1")
                            {
                                System.IO.File.Copy(archivepfad,
                                    Path.Combine(zielpfad1, "Segoe-Fluent-Icons.zip"), true);
                            }

                            // Win10FontInstall.bat in the install folder is replaced by a single
                            // line, "FontReg.exe /copy", with which the font registration can be
                            // run again.
                            if (File.Exists(Path.Combine(zielpfad1, "Win10FontInstall.bat")))
                            {
                                File.Delete(Path.Combine(zielpfad1, "Win10FontInstall.bat"));
                            }

                            var sw = new StreamWriter(Path.Combine(zielpfad1, "Win10FontInstall.bat"), false);
                            sw.WriteLine(Path.GetFileName(processStartInfo.FileName) + " " + processStartInfo.Arguments);
                            sw.Flush();
                            sw.Dispose();
                        }
                        catch (Exception exception)
                        {
                            var language2 = string.Empty;
                            language2 = Tool.SpracheDiesesSystem();

                            MessageBox uiMessageBox = new MessageBox
                            {
                                Title = TranslationNET6.GetText(language2, 97),
                                Content = exception.Message,
                                CloseButtonText = TranslationNET6.GetText(language2, 1425)
                            };

                            // The dialog result is not used; setup continues while it is shown.
                            var result = uiMessageBox.ShowDialogAsync();
                        }
                    }
                    catch (Exception exception)
                    {
                        // A failed download or extraction is shown in a standard message box;
                        // setup continues.
                        System.Windows.MessageBox.Show(exception.Message);
                    }
                }
            }

            // The summary toasts show the install folder, update folder and GUI language, and
            // appear only for the default branch without a configuration file.
            if (datafromfile == "0")
            {
                var language2 = string.Empty;
                language2 = Tool.SpracheDiesesSystem();
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText($"{TranslationNET6.GetText(language2, 1719)}{zielpfad}")
                    .Show();
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText($"{TranslationNET6.GetText(language2, 1720)}{Path.GetDirectoryName(updatepfad)}")
                    .Show();
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText($"{TranslationNET6.GetText(language2, 1721)}{language}")
                    .Show();
                // The final toast is delayed by one second, which also blocks the UI thread for
                // that time.
                Thread.Sleep(1000);
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(language2, 1723))
                    .Show();
            }

            // The host starts only after all setup steps, so the main window appears with the new
            // settings in place.
            _host.Start();
        }
        catch (Exception exception)
        {
            // An installed copy, e.g. with failing start tasks or a malformed Parameter.txt: the
            // error is shown, the settings stay, and the host starts as above.
            System.Windows.MessageBox.Show(exception.Message);
            // The host starts even after an error, so the application still opens.
            _host.Start();
        }
    }

    /// <summary>
    ///     Occurs when the application is closing.
    /// </summary>
    private async void OnExit(object sender, ExitEventArgs e)
    {
        // In portable mode the registry settings are moved into Configuration.txt and the key is
        // deleted, so the next start finds no key and imports that file through first-run setup.
        var _portable = string.Empty;

        _portable = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Portable");

        if (_portable == "1")

        {
            var _zielpfad = string.Empty;
            var _parameter = string.Empty;

            // The install folder is used when GWC.exe is present there, otherwise the running
            // executable's folder.
            if (File.Exists(Path.Combine(
                    Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Installationspfad"), "GWC.exe")))
            {
                _zielpfad = Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Installationspfad");
            }

            if (!File.Exists(Path.Combine(
                    Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Installationspfad"), "GWC.exe")))
            {
                _zielpfad = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
            }

            // The file is created or overwritten each time.
            var sw = new StreamWriter(Path.Combine(_zielpfad, "Configuration.txt"));
            // Each line is "name,value", the format the startup import splits at the first comma,
            // so a value containing a comma would come back cut short.
            sw.WriteLine(
                "Debug," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Debug"));
            sw.WriteLine(
                "DebugWsussc2n," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "DebugWsussc2n"));
            sw.WriteLine(
                "DVD-Label," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "DVD-Label"));
            sw.WriteLine(
                "GUI," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "GUI"));
            sw.WriteLine(
                "Installationspfad," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Installationspfad"));
            sw.WriteLine(
                "KeineCD," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "KeineCD"));
            sw.WriteLine(
                "OfflineScan," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "OfflineScan"));
            // Portable is saved too, so the next start writes it back and this exit branch runs
            // again.
            sw.WriteLine(
                "Portable," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Portable"));
            sw.WriteLine(
                "Server," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Server"));
            sw.WriteLine(
                "Sprachen," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Sprachen"));
            sw.WriteLine(
                "SysinternalsDownload," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "SysinternalsDownload"));
            sw.WriteLine(
                "Theme," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Theme"));
            sw.WriteLine(
                "Ziel," +
                Tool.RegLesen("Software\\Solvaren\\GWC.NET", "Ziel"));
            // Disposing the writer flushes the buffered lines to disk before the key is deleted.
            sw.Dispose();
            sw.Close();

            // The whole key is removed, which needs write access to HKLM; DeleteSubKeyTree throws
            // if the key is already gone.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\\Solvaren\\GWC.NET\\");
        }

        // The host is stopped so hosted services end, and only then disposed.
        await _host.StopAsync();

        _host.Dispose();
    }

    /// <summary>
    ///     Occurs when an exception is thrown by an application but not handled.
    /// </summary>
    private void OnDispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
    {
        // For more info see https://docs.microsoft.com/en-us/dotnet/api/system.windows.application.dispatcherunhandledexception?view=windowsdesktop-6.0
    }
}
