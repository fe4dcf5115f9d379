/*
 * Lists update entries read from Infos.txt in the temp folder, lets the user switch each one on or
 * off, and passes the chosen ones to GWC_Functions.DateienKopieren together with a source folder
 * read from the registry. The shared state is the list _auswahleinträge: toggles created by
 * btn_AuswahlEinträge, lnk_Informationen_Auffrischen_Click and btn_Leeren add their names to it,
 * ToggleSwitch_Toggled adds or removes names, and the copy step joins them. The main button works
 * in two phases chosen by its current caption. The caption set in the constructor builds the list
 * and swaps the caption, and the swapped caption starts the copy. Failures are written to the
 * Windows event log and shown as toast notifications.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using GWC.ViewModels.Pages;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Wpf.Ui.Controls;
using Button = Wpf.Ui.Controls.Button;
using Grid = System.Windows.Controls.Grid;
using Hyperlink = Wpf.Ui.Controls.Hyperlink;
using Label = System.Windows.Controls.Label;
using Page = System.Windows.Controls.Page;
using TextBlock = System.Windows.Controls.TextBlock;
using ToggleSwitch = Wpf.Ui.Controls.ToggleSwitch;

namespace GWC.Views.Pages
{
    public partial class UpdatesAuswählenFehlend : Page, INavigableView<Updates_auswählen_fehlend>
    {
        /// <summary>
        /// View model handed in through the constructor. It is get-only, so it stays fixed for the
        /// page's lifetime and satisfies INavigableView.
        /// </summary>
        public Updates_auswählen_fehlend ViewModel
        {
            get;
        }

        /// <summary>
        /// DataContext is the page itself, not the view model, so XAML bindings have to go through
        /// the ViewModel property.
        /// </summary>
        public UpdatesAuswählenFehlend(Updates_auswählen_fehlend viewModel)
        {
            ViewModel = viewModel;
            DataContext = this;

            // Named controls such as btn_Auswahl, lbl_Status and lnk_Auffrischen exist only after
            // InitializeComponent, so all caption and status setup has to come after this call.
            InitializeComponent();

            string Sprache = string.Empty;
            // Language code of the system. Every text on the page is looked up with it through
            // TranslationNET6.GetText and a numeric text id, and the same code decides the link
            // margin below.
            Sprache = GWC.Klassen.Tool.SpracheDiesesSystem();

            // The main button starts with text 1551, and that caption sends the first click into
            // the list-building branch of btn_AuswahlEinträge.
            btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 1551);
            lbl_Status.Content = TranslationNET6.GetText(Sprache, 1760);
            // The refresh link stays hidden until btn_AuswahlEinträge has built the list once.
            lnk_Auffrischen.Visibility = Visibility.Hidden;
            lnk_Auffrischen.Content = TranslationNET6.GetText(Sprache, 905);
            // DEU and ENU get the same fixed margin. Other language codes keep the margin from the
            // XAML.
            if (Sprache == "DEU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            if (Sprache == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            // Arms the guard that both branches of btn_AuswahlEinträge check. No other line in
            // this class assigns a different value.
            _mehrfachklicks = "erster_start";
        }

        /// <summary>
        /// Compared against erster_start before either branch of btn_AuswahlEinträge runs. The
        /// initializer's empty string would fail that check, and the constructor replaces it.
        /// </summary>
        private string _mehrfachklicks = string.Empty;

        /// <summary>
        /// Names of switched-on toggles, such as kb_123. Each list-building method clears it and
        /// refills it with one name per created toggle, and btn_AuswahlEinträge turns it into the
        /// semicolon list for copying.
        /// </summary>
        private List<string> _auswahleinträge = new List<string>();

        /// <summary>
        /// Wired to each toggle's Click, so it runs after the click has flipped IsChecked.
        /// Switching on adds the toggle name and sets text 400; switching off removes the first
        /// matching name and sets text 401. New toggles start checked with their name already in
        /// the list, so the first click removes the name and the next click adds it back.
        /// </summary>
        private void ToggleSwitch_Toggled(object sender, EventArgs e)
        {
            // The direct cast throws for a sender that is not a ToggleSwitch, so only a null
            // sender is stopped by the null check below.
            ToggleSwitch toggle = (ToggleSwitch)sender;
            string Sprache = string.Empty;
            Sprache = GWC.Klassen.Tool.SpracheDiesesSystem();

            if (toggle is not null)
            {
                if (toggle.IsChecked == true)
                {
                    _auswahleinträge.Add(toggle.Name);
                    toggle.Content = TranslationNET6.GetText(Sprache, 400);
                }
                else
                {
                    _auswahleinträge.Remove(toggle.Name);
                    toggle.Content = TranslationNET6.GetText(Sprache, 401);
                }
            }
        }

        /// <summary>
        /// This is an async void event handler, so an exception from the awaited copy is not caught
        /// here. The button is disabled at the start and enabled again inside whichever branch
        /// runs.
        /// </summary>
        private async void btn_AuswahlEinträge(object sender, RoutedEventArgs e)
        {
            int _retval;
            string _quelle;
            string _einträge;
            string Sprache = string.Empty;

            // Source folder for the copy, read from the Ziel value under the application's
            // registry key. The same value prefixes the file names whose sizes are shown in the
            // list.
            _quelle = GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            _einträge = string.Empty;
            _retval = 0;
            Sprache = GWC.Klassen.Tool.SpracheDiesesSystem();

            // Disabling first keeps a second click from starting another run while the copy task
            // below is still in progress.
            btn_Auswahl.IsEnabled = false;
            // Copy phase. A click only gets here after the list phase has replaced the caption
            // with text 552.
            if (btn_Auswahl.Content == TranslationNET6.GetText(Sprache, 552))
            {
                if (_mehrfachklicks == "erster_start")
                {
                    //Abbruch der Aktion
                    if (_auswahleinträge.Count == 0)
                    {
                        // Nothing is selected, so no copy runs. The progress bar and taskbar
                        // indicator are reset, the button is enabled again, and the user gets a
                        // toast instead.
                        pgr_Status.IsIndeterminate = false;
                        pgr_Status.IsIndeterminate = false;
                        pgr_Status.Progress = 0;
                        // The taskbar progress is reached through the application's main window.
                        // Its TaskbarItemInfo is used without a check here, so it has to be set.
                        Window mainWindow2 = System.Windows.Application.Current.MainWindow;
                        mainWindow2.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                        lbl_Status.Content = TranslationNET6.GetText(Sprache, 552);
                        btn_Auswahl.IsEnabled = true;
                        lbl_Status.Content = TranslationNET6.GetText(Sprache, 1626);
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(Sprache, 627))
                        .AddText(TranslationNET6.GetText(Sprache, 1626))
                        .Show();
                        mainWindow2 = null;
                    }
                    //Kein Abbruch der Aktion
                    if (_auswahleinträge.Count > 0)
                    {
                        // Joins the selected names into one string and strips every kb_
                        // occurrence. For example, kb_123 and kb_456 become 123;456, and a single
                        // selection gives just 123 with no separator.
                        foreach (string Eintrag in _auswahleinträge)
                        {
                            if (_einträge == "")
                            {
                                _einträge = Eintrag.Replace("kb_", "");
                            }
                            else
                            {
                                _einträge = _einträge + ";" + Eintrag.Replace("kb_", "");
                            }
                        }

                        // No progress is reported during the copy, so the bar and the taskbar show
                        // an indeterminate state until it returns.
                        pgr_Status.IsIndeterminate = true;
                        Window mainWindow1 = System.Windows.Application.Current.MainWindow;
                        mainWindow1.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
                        // DateienKopieren runs on a thread-pool thread so the window stays
                        // responsive. After the await, the handler continues on the UI thread,
                        // where the controls below may be changed. The result is cast to int and
                        // kept in _retval.
                        await Task.Run(() => _retval = (int)GWC_Functions.GWC_Functions.DateienKopieren(_quelle, _einträge));
                        pgr_Status.IsIndeterminate = false;
                        pgr_Status.Progress = 0;
                        mainWindow1.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                        btn_Auswahl.IsEnabled = true;
                        // The status shows text 1634 followed by the copy result; a _retval of 7
                        // shows that text, a space and 7.
                        lbl_Status.Content = TranslationNET6.GetText(Sprache, 1634) + " " + _retval;
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(Sprache, 1603))
                        .AddText(TranslationNET6.GetText(Sprache, 1602))
                        .Show();
                        mainWindow1 = null;
                    }
                }
            }

            // Vorbereitung zur Auswahl der Updates oder alles durchsuchen
            if (btn_Auswahl.Content == TranslationNET6.GetText(Sprache, 1551))
            {
                // List phase. It is reached while the caption is still text 1551, rebuilds
                // grd_Ausgabe from Infos.txt and ends with the caption set to text 552.
                if (_mehrfachklicks == "erster_start")
                {
                    // Old entries and selections are dropped first, so a rebuild never leaves
                    // toggles from an earlier run in the grid or their names in the list.
                    grd_Ausgabe.Children.Clear();
                    _auswahleinträge.Clear();
                    bool _fehlt = false;
                    // The caption changes before the file is read. The copy branch was already
                    // tested above, so it does not start on this same click.
                    btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 552);
                    lbl_Status.Content = TranslationNET6.GetText(Sprache, 1633);
                    lnk_Auffrischen.Content = TranslationNET6.GetText(Sprache, 905);
                    if (Sprache == "DEU")
                    {
                        lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
                    }
                    if (Sprache == "ENU")
                    {
                        lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
                    }
                    // Starts at -1 so that the first shown entry, after liste++, has index 0 and
                    // sits at the base offsets. Each further entry moves 150 pixels lower.
                    int liste = -1;    //Anzahl der aufgelisteten Updates
                    // All steps are 150 while the background block is 135 high, which leaves 15
                    // pixels between entries.
                    const int abstand1 = 150;       //y-Abstand des Hintergrunds je Eintrag
                    const int hoehe = 150;          //Höhe des Updateeintrages in Pixel
                    const int abstand2 = 150;       //y-Abstand des Datums je Eintrag
                    const int abstand3 = 150;       //y-Abstand der Größe je Eintrag
                    const int abstand4 = 150;       //y-Abstand des Links je Eintrag
                    const int abstand5 = 150;       //y-Abstand des Symbols je Eintrag
                    try
                    {
                        string _dateiinhalt;
                        // Infos.txt is opened in the folder named by the temp environment
                        // variable. If the file is missing, the constructor throws, the outer
                        // catch reports it, and the list stays empty.
                        StreamReader dateiinhalt = new StreamReader(Environment.GetEnvironmentVariable("temp") + Path.DirectorySeparatorChar + "Infos.txt");
                        // This first line is read and dropped. The loop reads again before using a
                        // line, so only the lines after it become entries.
                        _dateiinhalt = dateiinhalt.ReadLine();
                        while (_dateiinhalt != null)
                        {
                            _dateiinhalt = dateiinhalt.ReadLine();
                            if (_dateiinhalt == null) break;
                            if (_dateiinhalt != null)
                            {
                                try
                                {
                                    // A line with fewer than eight fields throws
                                    // IndexOutOfRangeException here; the inner catch reports it
                                    // and the loop goes on with the next line.
                                    string[] _segmente = _dateiinhalt.Split(';');
                                    // Field 0 goes to KBAusgeschlossen, and only a false result
                                    // lets the line be checked further.
                                    _fehlt = GWC_Functions.GWC_Functions.KBAusgeschlossen(_segmente[0]);
                                    if (_fehlt == false)
                                    {
                                        // A line is listed only when field 6 holds text 401 in the
                                        // current system language.
                                        if (_segmente[6] == TranslationNET6.GetText(Sprache, 401))
                                        {
                                            // Counted only for listed lines, so filtered-out lines
                                            // leave no gaps in the layout.
                                            liste++;
                                            Wpf.Ui.Controls.ToggleSwitch _KB_Snnn = new Wpf.Ui.Controls.ToggleSwitch();
                                            _KB_Snnn.FontSize = 14;
                                            _KB_Snnn.Content = TranslationNET6.GetText(Sprache, 400);
                                            // The toggle name is kb_ plus field 1. The copy phase
                                            // later strips the kb_ and joins this name.
                                            _KB_Snnn.Name = "kb_" + _segmente[1];
                                            // Hooking Click rather than a checked event means only
                                            // user clicks reach ToggleSwitch_Toggled. Setting
                                            // IsChecked in code below raises no Click.
                                            _KB_Snnn.Click += ToggleSwitch_Toggled;
                                            _KB_Snnn.HorizontalAlignment = System.Windows.HorizontalAlignment.Right;
                                            // The toggle starts checked and its name is added
                                            // right after, so every listed entry is selected until
                                            // the user switches it off.
                                            _KB_Snnn.IsChecked = true;
                                            _KB_Snnn.FlowDirection = System.Windows.FlowDirection.RightToLeft;
                                            _KB_Snnn.Margin = new Thickness(0, 0, 20, 0);
                                            _auswahleinträge.Add(_KB_Snnn.Name);
                                            // The toggle is wrapped in an InlineUIContainer and
                                            // shown as a Label's content in column 2, at the same
                                            // height as the title.
                                            InlineUIContainer _container = new InlineUIContainer(_KB_Snnn)
                                            {
                                                BaselineAlignment = BaselineAlignment.Center
                                            };
                                            Label _absendertext = new Label
                                            {
                                                Content = _container,
                                                Margin = new Thickness(50, 60 + hoehe * liste, 0, 0),
                                                FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                                                FontSize = 14,
                                                Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                            };

                                            // Background band for the entry. It is 135 high, spans
                                            // all three columns, and sits at y = 40 + 150 * liste,
                                            // 20 pixels above the title.
                                            TextBlock _text = new TextBlock
                                            {
                                                Text = string.Empty,
                                                Name = "txt_" + _segmente[6],
                                                TextWrapping = TextWrapping.Wrap,
                                                VerticalAlignment = VerticalAlignment.Top,
                                                Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                                                Height = 135,
                                                Margin = new Thickness(0, 40 + abstand1 * liste, 0, 295)
                                            };

                                            // Icon label in the Segoe Fluent Icons font, 3 pixels
                                            // below the title line.
                                            Label _symbol = new Label
                                            {
                                                Content = "\uE777",
                                                Margin = new Thickness(15, 63 + abstand5 * liste, 0, 0),
                                                FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                                                FontSize = 14,
                                                Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                            };

                                            // Title from field 3. The second entry (liste 1) puts
                                            // it at y = 60 + 150 = 210.
                                            Label _titel = new Label
                                            {
                                                Content = _segmente[3],
                                                Margin = new Thickness(50, 60 + hoehe * liste, 0, 0),
                                                FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                                                FontSize = 14,
                                                Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                            };

                                            // Date line with text 335 and field 7, 30 pixels below
                                            // the title.
                                            Label _datum = new Label
                                            {
                                                Content = TranslationNET6.GetText(Sprache, 335) + " " + _segmente[7],
                                                Margin = new Thickness(50, 90 + abstand2 * liste, 0, 0),
                                                FontSize = 14,
                                                Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"]
                                            };

                                            // The file name of field 5 is appended to the registry
                                            // Ziel value without a separator, so that value has to
                                            // end with one for the lookup to find the file. Length
                                            // in bytes is divided by 1024 twice and rounded to one
                                            // decimal: 1,572,864 bytes shows as 1.5 MB. A missing
                                            // file makes Length throw, and text 1601 is shown
                                            // instead.
                                            Label _speicher = new Label();
                                            try
                                            {
                                                FileInfo Dateiinformationen = new FileInfo(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.GetFileName(_segmente[5]));
                                                _speicher.Content = TranslationNET6.GetText(Sprache, 353) + ": " + Math.Round(Dateiinformationen.Length / 1024d / 1024d, 1) + " MB";
                                                Dateiinformationen = null;
                                            }
                                            catch (Exception)
                                            {
                                                _speicher.Content = TranslationNET6.GetText(Sprache, 1601);
                                            }
                                            // The size line sits 58 pixels below the title and 28
                                            // below the date.
                                            _speicher.Margin = new Thickness(50, 118 + abstand3 * liste, 0, 0);
                                            _speicher.FontSize = 14;
                                            _speicher.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            // Link with text 501 that points to field 2. It sits
                                            // 81 pixels below the title, at x 39, slightly left of
                                            // the other text.
                                            Hyperlink _link = new Hyperlink
                                            {
                                                FontSize = 14,
                                                Content = TranslationNET6.GetText(Sprache, 501),
                                                VerticalAlignment = VerticalAlignment.Top,
                                                HorizontalAlignment = System.Windows.HorizontalAlignment.Left,
                                                Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"],
                                                Margin = new Thickness(39, 141 + abstand4 * liste, 0, 0),
                                                NavigateUri = _segmente[2]
                                            };

                                            // The background is added to the grid first, so the
                                            // labels added after it draw on top of it.
                                            Grid.SetColumnSpan(_text, 3);
                                            Grid.SetColumn(_symbol, 0);
                                            Grid.SetColumn(_titel, 0);
                                            Grid.SetColumn(_datum, 0);
                                            Grid.SetColumn(_speicher, 0);
                                            Grid.SetColumn(_link, 0);
                                            Grid.SetColumn(_absendertext, 2);
                                            grd_Ausgabe.Children.Add(_text);
                                            grd_Ausgabe.Children.Add(_symbol);
                                            grd_Ausgabe.Children.Add(_titel);
                                            grd_Ausgabe.Children.Add(_datum);
                                            grd_Ausgabe.Children.Add(_speicher);
                                            grd_Ausgabe.Children.Add(_link);
                                            grd_Ausgabe.Children.Add(_absendertext);
                                        }
                                    }
                                }
                                catch (Exception er)
                                {
                                    // Each failing line gets its own event log entry at
                                    // Information level and its own toast, so a file with many bad
                                    // lines produces many toasts.
                                    System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", er.Message, System.Diagnostics.EventLogEntryType.Information);
                                    new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(Sprache, 97))
                                    .AddText(er.Message)
                                    .Show();
                                }
                            }
                        }
                        _dateiinhalt = null;
                        dateiinhalt.Close();
                        dateiinhalt.Dispose();
                        dateiinhalt = null;
                    }
                    catch (Exception er)
                    {
                        // Reached when Infos.txt cannot be opened. The grid stays empty, but the
                        // steps after finally still run.
                        System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", er.Message, System.Diagnostics.EventLogEntryType.Information);
                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(Sprache, 97))
                        .AddText(er.Message)
                        .Show();
                    }
                    finally
                    {
                        // The caption becomes text 552 whether or not reading succeeded. The next
                        // click therefore goes to the copy phase, which takes the nothing-selected
                        // path when the list is empty.
                        btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 552);
                        grd_Ausgabe.UpdateLayout();
                    }
                    // Enables the button again after it was disabled at the start. The refresh
                    // link is shown so the list can be rebuilt without this button.
                    btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 552);
                    btn_Auswahl.IsEnabled = true;
                    lbl_Status.Content = TranslationNET6.GetText(Sprache, 1633);
                    lnk_Auffrischen.Visibility = Visibility.Visible;
                }
            }
        }

        /// <summary>
        /// Replaces the content of grd_Updateauswahl with one fixed sample entry. It then adds a
        /// heading label and a second button whose click runs btn_AuswahlEinträge. It clears the
        /// shared _auswahleinträge, so selections made in grd_Ausgabe are lost even though their
        /// toggles stay visible there.
        /// </summary>
        private void btn_Leeren(object sender, RoutedEventArgs e)
        {
            string Sprache = string.Empty;
            Sprache = GWC.Klassen.Tool.SpracheDiesesSystem();
            grd_Updateauswahl.Children.Clear();
            _auswahleinträge.Clear();
            Label lbl_Listenname;
            Button btn_Aktion;

            try
            {
                Wpf.Ui.Controls.ToggleSwitch _KB_Snnn = new Wpf.Ui.Controls.ToggleSwitch();
                _KB_Snnn.FontSize = 14;
                _KB_Snnn.Content = TranslationNET6.GetText(Sprache, 400);
                // The name starts with _kb_, so stripping kb_ in the copy phase leaves _NEU_00 in
                // the joined list.
                _KB_Snnn.Name = "_kb_NEU_00";
                _KB_Snnn.Click += ToggleSwitch_Toggled;
                _KB_Snnn.HorizontalAlignment = System.Windows.HorizontalAlignment.Right;
                _KB_Snnn.IsChecked = true;
                _KB_Snnn.FlowDirection = System.Windows.FlowDirection.RightToLeft;
                _KB_Snnn.Margin = new Thickness(0, 0, 20, 0);
                // Added to the shared list, so a later copy phase includes this sample entry
                // unless its toggle is switched off.
                _auswahleinträge.Add(_KB_Snnn.Name);
                InlineUIContainer _container = new InlineUIContainer(_KB_Snnn)
                {
                    BaselineAlignment = BaselineAlignment.Center
                };
                // The offsets are those of list index 0 plus 60: toggle and title at 120,
                // background 100, icon 123, date 150, size 178 and link 201.
                Label _absendertext = new Label
                {
                    Content = _container,
                    Margin = new Thickness(50, 120, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                };

                TextBlock _text = new TextBlock
                {
                    Text = string.Empty,
                    Name = "txt_NEU_00",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 135,
                    Margin = new Thickness(0, 100, 0, 295)
                };

                Label _symbol = new Label
                {
                    Content = "\uE777",
                    Margin = new Thickness(15, 123, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                };

                Label _titel = new Label
                {
                    Content = "Test-Titel",
                    Margin = new Thickness(50, 120, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                };

                Label _datum = new Label
                {
                    Content = TranslationNET6.GetText(Sprache, 335) + " 26.11.2023",
                    Margin = new Thickness(50, 150, 0, 0),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"]
                };

                Label _speicher = new Label
                {
                    Content = TranslationNET6.GetText(Sprache, 353) + ": 10 MB",
                    Margin = new Thickness(50, 178, 0, 0),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"]
                };

                Hyperlink _link = new Hyperlink
                {
                    FontSize = 14,
                    Content = TranslationNET6.GetText(Sprache, 501),
                    VerticalAlignment = VerticalAlignment.Top,
                    HorizontalAlignment = System.Windows.HorizontalAlignment.Left,
                    Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"],
                    Margin = new Thickness(39, 201, 0, 0),
                    NavigateUri = "https://zdnet.de"
                };

                Grid.SetColumnSpan(_text, 3);
                Grid.SetColumn(_symbol, 0);
                Grid.SetColumn(_titel, 0);
                Grid.SetColumn(_datum, 0);
                Grid.SetColumn(_speicher, 0);
                Grid.SetColumn(_link, 0);
                Grid.SetColumn(_absendertext, 2);
                grd_Updateauswahl.Children.Add(_text);
                grd_Updateauswahl.Children.Add(_symbol);
                grd_Updateauswahl.Children.Add(_titel);
                grd_Updateauswahl.Children.Add(_datum);
                grd_Updateauswahl.Children.Add(_speicher);
                grd_Updateauswahl.Children.Add(_link);
                grd_Updateauswahl.Children.Add(_absendertext);
            }
            catch (Exception er)
            {
                // Errors while building the sample are logged and shown as a toast. The heading
                // and button below are added anyway.
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", er.Message, System.Diagnostics.EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(Sprache, 97))
                .AddText(er.Message)
                .Show();
            }

            grd_Updateauswahl.UpdateLayout();

            lbl_Listenname = new Label
            {
                Content = TranslationNET6.GetText(Sprache, 1440),
                Margin = new Thickness(0, 32, 0, 0),
                FontFamily = new System.Windows.Media.FontFamily("Segoe UI Semibold"),
                FontSize = 14,
                Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
            };

            // The top margin of -435 moves the button upward from its layout slot.
            btn_Aktion = new Button
            {
                Appearance = Wpf.Ui.Controls.ControlAppearance.Primary,
                Content = TranslationNET6.GetText(Sprache, 96),
                Margin = new Thickness(51, -435, 0, 0),
                FontFamily = new System.Windows.Media.FontFamily("Segoe UI")
            };
            // btn_AuswahlEinträge decides what to do from btn_Auswahl's caption, not from this
            // button, so this button starts whichever phase btn_Auswahl would.
            btn_Aktion.Click += btn_AuswahlEinträge;
            // Only the last SetColumn counts, so the button ends up in column 2.
            Grid.SetColumn(btn_Aktion, 0);
            Grid.SetColumn(btn_Aktion, 2);
            grd_Updateauswahl.Children.Add(lbl_Listenname);
            grd_Updateauswahl.Children.Add(btn_Aktion);
            grd_Updateauswahl.UpdateLayout();
        }

        /// <summary>
        /// Rebuilds grd_Ausgabe the same way as the list phase. It has no erster_start guard, does
        /// not disable btn_Auswahl and does not change the link's visibility. It ends with an event
        /// log entry and a toast for text 1640.
        /// </summary>
        private void lnk_Informationen_Auffrischen_Click(object sender, RoutedEventArgs e)
        {
            grd_Ausgabe.Children.Clear();
            _auswahleinträge.Clear();
            string Sprache = string.Empty;
            Sprache = GWC.Klassen.Tool.SpracheDiesesSystem();
            bool _fehlt = false;

            // Caption 552 makes the next click on the main button start the copy phase.
            btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 552);
            lbl_Status.Content = TranslationNET6.GetText(Sprache, 1633);
            lnk_Auffrischen.Content = TranslationNET6.GetText(Sprache, 905);
            if (Sprache == "DEU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            if (Sprache == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            // Same layout as the list phase: the first entry has index 0 and each further one sits
            // 150 pixels lower.
            int liste = -1;    //Anzahl der aufgelisteten Updates
            const int abstand1 = 150;       //y-Abstand des Hintergrunds je Eintrag
            const int hoehe = 150;          //Höhe des Updateeintrages in Pixel
            const int abstand2 = 150;       //y-Abstand des Datums je Eintrag
            const int abstand3 = 150;       //y-Abstand der Größe je Eintrag
            const int abstand4 = 150;       //y-Abstand des Links je Eintrag
            const int abstand5 = 150;       //y-Abstand des Symbols je Eintrag
            try
            {
                string _dateiinhalt;
                StreamReader dateiinhalt = new StreamReader(Environment.GetEnvironmentVariable("temp") + Path.DirectorySeparatorChar + "Infos.txt");
                // The first line is dropped here too; only the lines after it are turned into
                // entries.
                _dateiinhalt = dateiinhalt.ReadLine();
                while (_dateiinhalt != null)
                {
                    _dateiinhalt = dateiinhalt.ReadLine();
                    if (_dateiinhalt == null) break;
                    if (_dateiinhalt != null)
                    {
                        try
                        {
                            string[] _segmente = _dateiinhalt.Split(';');
                            // Same filter as the list phase: field 0 must not be excluded by
                            // KBAusgeschlossen, and field 6 must equal text 401.
                            _fehlt = GWC_Functions.GWC_Functions.KBAusgeschlossen(_segmente[0]);
                            if (_fehlt == false)
                            {
                                if (_segmente[6] == TranslationNET6.GetText(Sprache, 401))
                                {
                                    liste++;
                                    Wpf.Ui.Controls.ToggleSwitch _KB_Snnn = new Wpf.Ui.Controls.ToggleSwitch();
                                    _KB_Snnn.FontSize = 14;
                                    _KB_Snnn.Content = TranslationNET6.GetText(Sprache, 400);
                                    _KB_Snnn.Name = "kb_" + _segmente[1];
                                    _KB_Snnn.Click += ToggleSwitch_Toggled;
                                    _KB_Snnn.HorizontalAlignment = System.Windows.HorizontalAlignment.Right;
                                    _KB_Snnn.IsChecked = true;
                                    _KB_Snnn.FlowDirection = System.Windows.FlowDirection.RightToLeft;
                                    _KB_Snnn.Margin = new Thickness(0, 0, 20, 0);
                                    // Every listed entry starts selected again, because the list
                                    // was cleared at the top of this handler.
                                    _auswahleinträge.Add(_KB_Snnn.Name);                                    
                                    InlineUIContainer _container = new InlineUIContainer(_KB_Snnn)
                                    {
                                        BaselineAlignment = BaselineAlignment.Center
                                    };
                                    Label _absendertext = new Label
                                    {
                                        Content = _container,
                                        Margin = new Thickness(50, 60 + hoehe * liste, 0, 0),
                                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                                        FontSize = 14,
                                        Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                    };

                                    TextBlock _text = new TextBlock
                                    {
                                        Text = string.Empty,
                                        Name = "txt_" + _segmente[6],
                                        TextWrapping = TextWrapping.Wrap,
                                        VerticalAlignment = VerticalAlignment.Top,
                                        Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                                        Height = 135,
                                        Margin = new Thickness(0, 40 + abstand1 * liste, 0, 295)
                                    };

                                    Label _symbol = new Label
                                    {
                                        Content = "\uE777",
                                        Margin = new Thickness(15, 63 + abstand5 * liste, 0, 0),
                                        FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                                        FontSize = 14,
                                        Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                    };

                                    Label _titel = new Label
                                    {
                                        Content = _segmente[3],
                                        Margin = new Thickness(50, 60 + hoehe * liste, 0, 0),
                                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                                        FontSize = 14,
                                        Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                                    };

                                    Label _datum = new Label
                                    {
                                        Content = TranslationNET6.GetText(Sprache, 335) + " " + _segmente[7],
                                        Margin = new Thickness(50, 90 + abstand2 * liste, 0, 0),
                                        FontSize = 14,
                                        Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"]
                                    };

                                    Label _speicher = new Label();
                                    try
                                    {
                                        // Size lookup in the registry Ziel folder plus field 5's
                                        // file name. Text 1601 is shown when the file is missing.
                                        FileInfo Dateiinformationen = new FileInfo(GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.GetFileName(_segmente[5]));
                                        _speicher.Content = TranslationNET6.GetText(Sprache, 353) + ": " + Math.Round(Dateiinformationen.Length / 1024d / 1024d, 1) + " MB";
                                        Dateiinformationen = null;
                                    }
                                    catch (Exception)
                                    {
                                        _speicher.Content = TranslationNET6.GetText(Sprache, 1601);
                                    }
                                    _speicher.Margin = new Thickness(50, 118 + abstand3 * liste, 0, 0);
                                    _speicher.FontSize = 14;
                                    _speicher.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                                    Hyperlink _link = new Hyperlink
                                    {
                                        FontSize = 14,
                                        Content = TranslationNET6.GetText(Sprache, 501),
                                        VerticalAlignment = VerticalAlignment.Top,
                                        HorizontalAlignment = System.Windows.HorizontalAlignment.Left,
                                        Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"],
                                        Margin = new Thickness(39, 141 + abstand4 * liste, 0, 0),
                                        NavigateUri = _segmente[2]
                                    };

                                    Grid.SetColumnSpan(_text, 3);
                                    Grid.SetColumn(_symbol, 0);
                                    Grid.SetColumn(_titel, 0);
                                    Grid.SetColumn(_datum, 0);
                                    Grid.SetColumn(_speicher, 0);
                                    Grid.SetColumn(_link, 0);
                                    Grid.SetColumn(_absendertext, 2);
                                    grd_Ausgabe.Children.Add(_text);
                                    grd_Ausgabe.Children.Add(_symbol);
                                    grd_Ausgabe.Children.Add(_titel);
                                    grd_Ausgabe.Children.Add(_datum);
                                    grd_Ausgabe.Children.Add(_speicher);
                                    grd_Ausgabe.Children.Add(_link);
                                    grd_Ausgabe.Children.Add(_absendertext);
                                }
                            }
                        }
                        catch (Exception er)
                        {
                            // Each bad line is logged and shown as its own toast, and the loop
                            // continues with the next line.
                            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", er.Message, System.Diagnostics.EventLogEntryType.Information);
                            new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(Sprache, 97))
                            .AddText(er.Message)
                            .Show();
                        }
                    }
                }
                _dateiinhalt = null;
                dateiinhalt.Close();
                dateiinhalt.Dispose();
                dateiinhalt = null;
            }
            catch (Exception er)
            {
                // Reached when Infos.txt cannot be opened. The grid stays empty and the completion
                // message below still follows.
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", er.Message, System.Diagnostics.EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(Sprache, 97))
                .AddText(er.Message)
                .Show();
            }
            finally
            {
                // Runs on every path, so the caption is 552 after any refresh.
                btn_Auswahl.Content = TranslationNET6.GetText(Sprache, 552);
                grd_Ausgabe.UpdateLayout();
            }
            // The completion message is logged and shown after finally on every path, even after
            // the outer catch has already reported a failure.
            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(Sprache, 1640), System.Diagnostics.EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(Sprache, 1593))
            .AddText(TranslationNET6.GetText(Sprache, 1640))
            .Show();
        }
    }
}
