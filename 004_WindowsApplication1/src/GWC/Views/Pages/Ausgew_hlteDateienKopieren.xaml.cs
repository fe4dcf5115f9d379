/*
 * Builds a page that shows one card per data row of an Updates.csv file, found in the folder named
 * by the registry value Ziel, and copies the files of the rows a user switches on into a fresh
 * temporary folder that is then opened in Explorer. The constructor and the refresh link parse the
 * CSV into cards in grd_Ausgabe. Each card's toggle keeps the shared _auswahleinträge list in step
 * with its checked state, using names of the form kb_<row number>. The copy handler turns those
 * names back into row numbers, rereads the CSV on a background task to find the matching rows, and
 * reports through the Windows event log and toast notifications before the UI state is restored
 * after the await. A separate handler replaces grd_Updateauswahl with one fixed sample card and a
 * button wired to the same copy handler.
 */
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Shell;
using GWC.ViewModels.Pages;
using GWC.Klassen;
using System;
using System.Diagnostics;
using Microsoft.Toolkit.Uwp.Notifications;
using LangNET6;

namespace GWC.Views.Pages

{
    /// <summary>
    /// Interaction logic for AusgewählteDateienKopieren.xaml
    /// </summary>
    public partial class AusgewählteDateienKopieren : Wpf.Ui.Controls.INavigableView<Ausgewählte_Dateien_kopieren>
    {

        /// <summary>
        /// Names of the toggles that are currently on. ToggleSwitch_Toggled and btn_Leeren add to
        /// it, ToggleSwitch_Toggled removes from it, and btn_Leeren and the refresh link clear it.
        /// The copy handler reads it on a worker thread. Only names of the form kb_&lt;n&gt; map to
        /// CSV rows.
        /// </summary>
        private List<string> _auswahleinträge = new List<string>();
        

        public Ausgewählte_Dateien_kopieren ViewModel { get; }

        public AusgewählteDateienKopieren(Ausgewählte_Dateien_kopieren viewModel)
        {
            ViewModel = viewModel;
            // The page itself is the binding source, so XAML bindings reach the view model through
            // the ViewModel property.
            DataContext = this;
            // Must run before any named element such as btn_Auswahl or grd_Ausgabe is touched,
            // because those fields are assigned here.
            InitializeComponent();

            string _sprachediesessystem = string.Empty;
            // This language code is the first argument to every GetText call in the class; the
            // numbers passed with it are text ids.
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 96);
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1633);
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;


            Window win = Application.Current.MainWindow;
            // Needs the main window to have a TaskbarItemInfo; setting None clears any progress
            // shown on the taskbar button.
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

            lnk_Auffrischen.Content = TranslationNET6.GetText(_sprachediesessystem, 905);

            // Only these two language codes move the refresh link; every other language keeps the
            // margin set in XAML.
            if (_sprachediesessystem == "DEU" || _sprachediesessystem == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }


            // i is the zero-based data row index. It starts at -1 because it is incremented before
            // each row is read. n = i + 1 is the one-based row number that goes into the toggle
            // names.
            int i = -1;
            int n = 0;
            // All six spacings are 150, so each card's elements sit exactly 150 units below those
            // of the previous card: top = base offset + 150 * i.
            int abstand1 = 150;
            int abstand2 = 150;
            int abstand3 = 150;
            int abstand4 = 150;
            int abstand5 = 150;
            int abstand6 = 150;

            // The path is built by plain concatenation, so the registry value must end with a
            // directory separator. This first ReadLine consumes the header line, which never
            // becomes a card.
            StreamReader sr = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
            string line = sr.ReadLine();
            while (line != null)
            {
                i++;
                n = i + 1;
                // The next line is read after the counters advance, so the first data row gets i =
                // 0 and n = 1. The loop ends at end of file through the break below.
                line = sr.ReadLine();
                if (line == null) { break; }
                if (line != null)
                {

                    // Fields 0, 6, 7 and 9 are used below, so every data row needs at least ten
                    // semicolon-separated fields, or the indexing throws. Values are not unquoted,
                    // so a semicolon inside a value shifts every later column.
                    string[] werte = line.Split(";");

                    // Starts unchecked with text 401. Its name carries the row number: the third
                    // data row has i = 2, n = 3 and name kb_3. The copy handler strips kb_ and
                    // counts rows the same way.
                    Wpf.Ui.Controls.ToggleSwitch kb = new Wpf.Ui.Controls.ToggleSwitch()
                    {
                        FontSize = 14,
                        Content = TranslationNET6.GetText(_sprachediesessystem, 401),
                        Name = "kb_" + n.ToString(),
                        HorizontalAlignment = HorizontalAlignment.Right,
                        IsChecked = false,
                        FlowDirection = FlowDirection.RightToLeft,
                        Margin = new Thickness(0, 0, 20, 0)
                    };

                    // Click is used rather than a checked event. The ToggleButton base flips
                    // IsChecked before raising Click, so the handler sees the new state.
                    kb.Click += ToggleSwitch_Toggled;

                    // The toggle is wrapped in an InlineUIContainer that serves as the content of
                    // lbl1 below.
                    InlineUIContainer uIContainer = new InlineUIContainer(kb)
                    {
                        BaselineAlignment = BaselineAlignment.Center
                    };

                    // Same top as the title label, but it goes into column 2, so the toggle
                    // appears at the right end of the title line.
                    Label lbl1 = new Label()
                    {
                        Content = uIContainer,
                        Margin = new Thickness(50, 60 + abstand2 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    // Empty TextBlock used as the card background across all three columns, 135
                    // high. Its top is 40 + 150 * i, so for i = 1 it is 190, and consecutive cards
                    // leave a 15-unit gap.
                    TextBlock txt = new TextBlock()
                    {
                        Text = "",
                        Name = "txt_" + werte[6],
                        TextWrapping = TextWrapping.Wrap,
                        VerticalAlignment = VerticalAlignment.Top,
                        Background = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("LayerOnMicaBaseAltFillColorSecondaryBrush")],
                        Height = 135,
                        Margin = new Thickness(0, 40 + abstand1 * i, 0, 295),
                    };

                    // Glyph label from the icon font, placed 3 units below the title's top so it
                    // lines up with the title text.
                    Label lbl_Icon = new Label()
                    {
                        Content = "\uE777",
                        Margin = new Thickness(15, 63 + abstand6 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                        FontSize = 14,
                        Foreground =  (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    // The card title is field 0, the file name that is also measured and copied.
                    // For i = 1 its top is 210.
                    Label lbl3 = new Label()
                    {
                        Content = werte[0],
                        Margin = new Thickness(50, 60 + abstand2 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    // Field 7 is shown after text 335, one line (30 units) below the title.
                    Label lbl4 = new Label()
                    {
                        Content = TranslationNET6.GetText(_sprachediesessystem, 335) + ": " + werte[7],
                        Margin = new Thickness(50, 90 + abstand3 * i, 0, 0),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")],
                    };

                    Label lbl5 = new Label();

                    // FileInfo.Length throws when the file is not in the folder, and the catch
                    // shows text 1601 instead of a size. The size is bytes / 1048576 rounded to
                    // one decimal, so 5,347,737 bytes display as 5.1 MB.
                    try
                    {
                        FileInfo fi = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + werte[0]);
                        lbl5.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round((fi.Length / 1024.0 / 1024.0), 1) + " MB";
                    }
                    catch (Exception)
                    {
                        lbl5.Content = TranslationNET6.GetText(_sprachediesessystem, 1601);
                    }

                    lbl5.Margin = new Thickness(50, 118 + abstand4 * i, 0, 0);
                    lbl5.FontSize = 14;
                    lbl5.Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")];


                    Wpf.Ui.Controls.Hyperlink download = new Wpf.Ui.Controls.Hyperlink()
                    {
                        FontSize = 14,
                        Content = TranslationNET6.GetText(_sprachediesessystem, 501),
                        VerticalAlignment = VerticalAlignment.Top,
                        HorizontalAlignment = HorizontalAlignment.Left,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("AccentTextFillColorPrimaryBrush")],
                        Margin = new Thickness(39, 141 + abstand5 * i, 0, 0)
                    };

                    // The link target comes straight from field 9 of the row.
                    download.NavigateUri = werte[9];

                    // The background spans all three columns, the text items sit in column 0 and
                    // the toggle in column 2.
                    Grid.SetColumnSpan(txt, 3);
                    Grid.SetColumn(lbl_Icon, 0);
                    Grid.SetColumn(lbl3, 0);
                    Grid.SetColumn(lbl4, 0);
                    Grid.SetColumn(lbl5, 0);
                    Grid.SetColumn(download, 0);
                    Grid.SetColumn(lbl1, 2);

                    // Add order sets the drawing order: the background goes in first so every
                    // later element is drawn on top of it.
                    grd_Ausgabe.Children.Add(txt);
                    grd_Ausgabe.Children.Add(lbl_Icon);
                    grd_Ausgabe.Children.Add(lbl3);
                    grd_Ausgabe.Children.Add(lbl4);
                    grd_Ausgabe.Children.Add(lbl5);
                    grd_Ausgabe.Children.Add(download);
                    grd_Ausgabe.Children.Add(lbl1);
                }
            }
            // Forces measure and arrange now, so the new cards are laid out before the constructor
            // returns.
            grd_Ausgabe.UpdateLayout();
        }

        /// <summary>
        /// Shared Click handler for every toggle on the page. It keeps _auswahleinträge equal to
        /// the set of toggles that are on and swaps the toggle text between 400 (on) and 401 (off).
        /// </summary>
        private void ToggleSwitch_Toggled(object sender, EventArgs e)
        {
            // A null sender casts to null and is caught by the check below; any other control type
            // would throw here.
            Wpf.Ui.Controls.ToggleSwitch kb = (Wpf.Ui.Controls.ToggleSwitch)sender;

            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            if (kb != null)
            {
                // IsChecked is a nullable bool, so only true adds the name.
                if (kb.IsChecked == true)
                {
                    _auswahleinträge.Add(kb.Name);
                    
                    kb.Content = TranslationNET6.GetText(_sprachediesessystem, 400);
                }

                // A separate test rather than else: both false and null remove the name. Removing
                // a name that is not in the list does nothing.
                if (kb.IsChecked != true)
                {
                    _auswahleinträge.Remove(kb.Name);

                    kb.Content = TranslationNET6.GetText(_sprachediesessystem, 401);
                }
            }
          
        }

        /// <summary>
        /// Copies the files of every selected row into a new temp folder. The work runs on a worker
        /// task, and the UI is locked into a busy state until it completes.
        /// </summary>
        private async void btn_AuswahlEinträge(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            // Indeterminate because the number of files is not known up front.
            pgr_Status.IsIndeterminate = true;

            // Counts matched rows. The lambda writes it on the worker thread, and it is read only
            // after the await has completed.
            int n = 0;

            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Normal;

            // Blocks a second run of the main button while a copy is in progress.
            btn_Auswahl.IsEnabled = false;

            // The file work runs off the UI thread. The lambda touches no WPF control, and the
            // code after the await resumes on the UI thread, where the controls are updated again.
            await System.Threading.Tasks.Task.Run(() =>
            {
                string n0 = string.Empty;

                // Joins the stripped names with semicolons and splits them back into numbers:
                // ["kb_3", "kb_1"] becomes "3;1" and then ["3", "1"]. An empty list gives [""],
                // which matches no row.
                foreach (string i in _auswahleinträge)
                {
                    if (n0 == "")
                    {
                        n0 = i.Replace("kb_", "");
                    }
                    else
                    {
                        n0 = n0 + ";" + i.Replace("kb_", "");
                    }
                }

                string[] auswahl = n0.Split(";");

                // A new random subfolder under the folder in the TEMP environment variable, so
                // each run writes into its own folder.
                string path = Environment.GetEnvironmentVariable("temp") + Path.DirectorySeparatorChar + Path.GetRandomFileName();

                try
                {
                    // A failure here is swallowed; the copies below then fail one by one and are
                    // reported through their catch block.
                    Directory.CreateDirectory(path);
                }
                catch (Exception) { }

                // For each selected number the CSV is reopened and scanned from the start, so the
                // reads grow with the number of selections times the number of rows.
                foreach (string i in auswahl)
                {
                    int z = 0;
                    StreamReader sr = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
                    string line = sr.ReadLine();
                    while (line != null)
                    {
                        // z counts data lines from 1. The first ReadLine already skipped the
                        // header, so z agrees with the n used in the toggle names.
                        z++;
                        line = sr.ReadLine();
                        if (line == null) { break; }
                        if (line != null)
                        {
                            // A string comparison against the row number; names without a numeric
                            // part, such as the sample toggle's, never match.
                            if (i == z.ToString())
                            {
                                string[] werte = line.Split(";");

                                try
                                {
                                    // Overwrite is true, so rows that share a file name leave a
                                    // single copy in the temp folder.
                                    File.Copy(Path.Combine(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel"), werte[0]), Path.Combine(path, werte[0]), true);
                                }
                                catch (Exception ex)
                                {
                                    // The failure is logged and shown as a toast with text 97 and
                                    // the exception message. The loop then continues with the next
                                    // row.
                                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                                    new ToastContentBuilder()
                                    .AddArgument("action", "viewConversation")
                                    .AddArgument("conversationId", 9813)
                                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                    .AddText(ex.Message)
                                    .Show();
                                }
                                // Sits outside the try, so a row whose copy failed is still
                                // counted.
                                n++;
                            }
                        }
                    }
                }

                // Explorer opens the temp folder even when nothing was copied.
                Process.Start("explorer.exe", path);

                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1602), EventLogEntryType.Information);

                // This completion toast (texts 1603 and 1602) is shown even when some copies
                // failed.
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1603))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1602))
                .Show();

            });
            
            // Back on the UI thread here. The button, progress bar and taskbar state are returned
            // to idle.
            btn_Auswahl.IsEnabled = true;
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;
            // Shows text 1634 followed by the count, so two matched rows give "<text 1634> 2".
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1634) + " " + n.ToString();

            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;
        }

        /// <summary>
        /// Replaces the content of grd_Updateauswahl with one fixed sample card whose toggle is
        /// already on, then adds a heading and a button that runs the copy handler. Any failure
        /// while building the card is logged and shown as a toast, and the heading and button are
        /// still added.
        /// </summary>
        private void btn_Leeren(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            grd_Updateauswahl.Children.Clear();
            // Dropping all selections here also drops those made on the grd_Ausgabe cards.
            _auswahleinträge.Clear();

            try
            {

                // Created checked with text 400. Setting IsChecked in code raises no Click, so the
                // name is added to the list by hand below.
                Wpf.Ui.Controls.ToggleSwitch kb = new Wpf.Ui.Controls.ToggleSwitch()
                {
                    FontSize = 14,
                    Content = TranslationNET6.GetText(_sprachediesessystem, 400),
                    Name = "_kb_NEU_00",
                    HorizontalAlignment = HorizontalAlignment.Right,
                    IsChecked = true,
                    FlowDirection = FlowDirection.RightToLeft,
                    Margin = new Thickness(0, 0, 20, 0)
                };

                kb.Click += ToggleSwitch_Toggled;

                // Stripping kb_ from this name leaves _NEU_00, which matches no CSV row, so
                // running the copy with only this entry copies nothing. Clicking the toggle off
                // removes the entry through ToggleSwitch_Toggled.
                _auswahleinträge.Add(kb.Name);

                InlineUIContainer uIContainer = new InlineUIContainer(kb)
                {
                    BaselineAlignment = BaselineAlignment.Center
                };

                Label lbl1 = new Label()
                {
                    Content = uIContainer,
                    Margin = new Thickness(50, 120, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                };

                TextBlock txt = new TextBlock()
                {
                    Text = "",
                    Name = "txt_NEU_00",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("LayerOnMicaBaseAltFillColorSecondaryBrush")],
                    Height = 135,
                    Margin = new Thickness(0, 100, 0, 295),
                };

                Label lbl_Icon = new Label()
                {
                    Content = "\uE777",
                    Margin = new Thickness(15, 123, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                    FontSize = 14,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                };

                Label lbl3 = new Label()
                {
                    Content = "Test-Titel",
                    Margin = new Thickness(50, 120, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                };

                Label lbl4 = new Label()
                {
                    Content = TranslationNET6.GetText(_sprachediesessystem, 335) + " 26.11.2023",
                    Margin = new Thickness(50, 150, 0, 0),
                    FontSize = 14,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")],
                };

                Label lbl5 = new Label()
                {
                    Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": 10 MB",
                    Margin = new Thickness(50, 178, 0, 0),
                    FontSize = 14,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")]
                };

                Wpf.Ui.Controls.Hyperlink download = new Wpf.Ui.Controls.Hyperlink()
                {
                    FontSize = 14,
                    Content = TranslationNET6.GetText(_sprachediesessystem, 501),
                    VerticalAlignment = VerticalAlignment.Top,
                    HorizontalAlignment = HorizontalAlignment.Left,
                    Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("AccentTextFillColorPrimaryBrush")],
                    Margin = new Thickness(39, 201, 0, 0)
                };

                download.NavigateUri = "https://zdnet.de";

                Grid.SetColumnSpan(txt, 3);
                Grid.SetColumn(lbl_Icon, 0);
                Grid.SetColumn(lbl3, 0);
                Grid.SetColumn(lbl4, 0);
                Grid.SetColumn(lbl5, 0);
                Grid.SetColumn(download, 0);
                Grid.SetColumn(lbl1, 2);

                grd_Updateauswahl.Children.Add(txt);
                grd_Updateauswahl.Children.Add(lbl_Icon);
                grd_Updateauswahl.Children.Add(lbl3);
                grd_Updateauswahl.Children.Add(lbl4);
                grd_Updateauswahl.Children.Add(lbl5);
                grd_Updateauswahl.Children.Add(download);
                grd_Updateauswahl.Children.Add(lbl1);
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
            

            // Lays out the sample card before the heading and button are added.
            grd_Updateauswahl.UpdateLayout();

            // Heading with text 1440, 32 units from the top of the grid.
            Label lbl1x = new Label()
            {
                Content = TranslationNET6.GetText(_sprachediesessystem, 1440),
                Margin = new Thickness(0, 32, 0, 0),
                FontFamily = new System.Windows.Media.FontFamily("Segoe UI Semibold"),
                FontSize = 14,
                Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
            };

            // The negative top margin of -435 pulls the button far upward within its cell.
            Wpf.Ui.Controls.Button btn = new Wpf.Ui.Controls.Button()
            {
                Appearance = Wpf.Ui.Controls.ControlAppearance.Primary,
                Content = TranslationNET6.GetText(_sprachediesessystem, 96),
                Margin = new Thickness(51, -435, 0, 0),
                FontFamily = new System.Windows.Media.FontFamily("Segoe UI")
            };

            // Same handler as the main button. That handler disables and re-enables btn_Auswahl,
            // so this button stays clickable while a copy runs.
            btn.Click += btn_AuswahlEinträge;

            // The second call replaces the first, so the button ends up in column 2.
            Grid.SetColumn(btn, 0);
            Grid.SetColumn(btn, 2);

            grd_Updateauswahl.Children.Add(lbl1x);
            grd_Updateauswahl.Children.Add(btn);

            grd_Updateauswahl.UpdateLayout();
        }

        /// <summary>
        /// Rebuilds the cards from the current CSV using the same layout as the constructor, then
        /// logs and shows text 1640.
        /// </summary>
        private void lnk_Informationen_Auffrischen_Click(object sender, RoutedEventArgs e)
        {
            grd_Ausgabe.Children.Clear();
            // The rebuilt toggles start off but reuse the names kb_1, kb_2 and so on. Without this
            // clear, old entries would copy rows that now show as off.
            _auswahleinträge.Clear();

            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 96);
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1633);
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;


            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

            lnk_Auffrischen.Content = TranslationNET6.GetText(_sprachediesessystem, 905);

            if (_sprachediesessystem == "DEU" || _sprachediesessystem == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }


            // Same counters and spacing as in the constructor: i is the zero-based row index, n
            // the one-based row number, and cards are 150 units apart.
            int i = -1;
            int n = 0;
            int abstand1 = 150;
            int abstand2 = 150;
            int abstand3 = 150;
            int abstand4 = 150;
            int abstand5 = 150;
            int abstand6 = 150;

            // The file is read again, so rows added or changed since the page was built show up.
            StreamReader sr = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
            string line = sr.ReadLine();
            while (line != null)
            {
                i++;
                n = i + 1;
                line = sr.ReadLine();
                if (line == null) { break; }
                if (line != null)
                {

                    // The same ten-field requirement as in the constructor applies to every data
                    // row.
                    string[] werte = line.Split(";");

                    // Same naming as in the constructor, kb_<n>, so the copy handler maps these
                    // toggles to the right rows.
                    Wpf.Ui.Controls.ToggleSwitch kb = new Wpf.Ui.Controls.ToggleSwitch()
                    {
                        FontSize = 14,
                        Content = TranslationNET6.GetText(_sprachediesessystem, 401),
                        Name = "kb_" + n.ToString(),
                        HorizontalAlignment = HorizontalAlignment.Right,
                        IsChecked = false,
                        FlowDirection = FlowDirection.RightToLeft,
                        Margin = new Thickness(0, 0, 20, 0)
                    };

                    kb.Click += ToggleSwitch_Toggled;

                    InlineUIContainer uIContainer = new InlineUIContainer(kb)
                    {
                        BaselineAlignment = BaselineAlignment.Center
                    };

                    Label lbl1 = new Label()
                    {
                        Content = uIContainer,
                        Margin = new Thickness(50, 60 + abstand2 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    TextBlock txt = new TextBlock()
                    {
                        Text = "",
                        Name = "txt_" + werte[6],
                        TextWrapping = TextWrapping.Wrap,
                        VerticalAlignment = VerticalAlignment.Top,
                        Background = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("LayerOnMicaBaseAltFillColorSecondaryBrush")],
                        Height = 135,
                        Margin = new Thickness(0, 40 + abstand1 * i, 0, 295),
                    };

                    Label lbl_Icon = new Label()
                    {
                        Content = "\uE777",
                        Margin = new Thickness(15, 63 + abstand6 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    Label lbl3 = new Label()
                    {
                        Content = werte[0],
                        Margin = new Thickness(50, 60 + abstand2 * i, 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorPrimaryBrush")]
                    };

                    Label lbl4 = new Label()
                    {
                        Content = TranslationNET6.GetText(_sprachediesessystem, 335) + ": " + werte[7],
                        Margin = new Thickness(50, 90 + abstand3 * i, 0, 0),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")],
                    };

                    Label lbl5 = new Label();

                    // A file missing from the folder makes FileInfo.Length throw; text 1601 is
                    // shown instead of a size.
                    try
                    {
                        FileInfo fi = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + werte[0]);
                        lbl5.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round((fi.Length / 1024.0 / 1024.0), 1) + " MB";
                    }
                    catch (Exception)
                    {
                        lbl5.Content = TranslationNET6.GetText(_sprachediesessystem, 1601);
                    }

                    lbl5.Margin = new Thickness(50, 118 + abstand4 * i, 0, 0);
                    lbl5.FontSize = 14;
                    lbl5.Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("TextFillColorTertiaryBrush")];


                    Wpf.Ui.Controls.Hyperlink download = new Wpf.Ui.Controls.Hyperlink()
                    {
                        FontSize = 14,
                        Content = TranslationNET6.GetText(_sprachediesessystem, 501),
                        VerticalAlignment = VerticalAlignment.Top,
                        HorizontalAlignment = HorizontalAlignment.Left,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources[("AccentTextFillColorPrimaryBrush")],
                        Margin = new Thickness(39, 141 + abstand5 * i, 0, 0)
                    };

                    download.NavigateUri = werte[9];

                    Grid.SetColumnSpan(txt, 3);
                    Grid.SetColumn(lbl_Icon, 0);
                    Grid.SetColumn(lbl3, 0);
                    Grid.SetColumn(lbl4, 0);
                    Grid.SetColumn(lbl5, 0);
                    Grid.SetColumn(download, 0);
                    Grid.SetColumn(lbl1, 2);

                    // The background is added first so the other card elements are drawn over it.
                    grd_Ausgabe.Children.Add(txt);
                    grd_Ausgabe.Children.Add(lbl_Icon);
                    grd_Ausgabe.Children.Add(lbl3);
                    grd_Ausgabe.Children.Add(lbl4);
                    grd_Ausgabe.Children.Add(lbl5);
                    grd_Ausgabe.Children.Add(download);
                    grd_Ausgabe.Children.Add(lbl1);
                }
            }
            grd_Ausgabe.UpdateLayout();

            // Runs once after all cards are rebuilt: text 1640 goes to the event log, and a toast
            // shows text 1593 with it.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1640), EventLogEntryType.Information);

            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1640))
            .Show();

        }
    }
}
