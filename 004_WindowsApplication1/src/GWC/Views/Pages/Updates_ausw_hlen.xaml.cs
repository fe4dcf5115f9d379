/*
 * Shows a page that lets the user pick update entries listed in an Updates.csv file, in a folder
 * read from the registry, and copy the chosen ones. The list comes from reading the CSV twice. A
 * first pass gathers the key in column 6 of each row that KBAusgeschlossen does not exclude. A
 * second pass, run once per key returned by DeleteDoublicates, draws one card of labels, a link
 * and a toggle switch, each card 150 units below the last. Toggle switches record their names in
 * _auswahleinträge, and the copy step turns that list into a semicolon string for DateienKopieren;
 * the main button's translated caption decides whether a click builds the list or copies.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using LangNET6;
using GWC_Functions;
using System.IO;
using Wpf.Ui.Controls;
using System.Windows.Media;
using System.Diagnostics;
using Microsoft.Toolkit.Uwp.Notifications;

namespace GWC.Views.Pages
{
    public partial class UpdatesAuswählen : INavigableView<Updates_auswählen>
    {
        /// <summary>
        /// Page view model handed in by the constructor; the page sets itself, not this object, as
        /// DataContext, so XAML binding paths have to go through the ViewModel property.
        /// </summary>
        public Updates_auswählen ViewModel { get; }
        /// <summary>
        /// Guard value tested by both branches of btn_AuswahlEinträge; the constructor sets it to
        /// "erster_start", and each step runs only while it holds that text.
        /// </summary>
        string _mehrfachklicks = string.Empty;
        /// <summary>
        /// Names of the toggle switches currently switched on, such as "kb_100".
        /// ToggleSwitch_Toggled adds and removes them, every list rebuild clears them, and the copy
        /// step reads them.
        /// </summary>
        List<string> _auswahleinträge = new List<string>();
        public UpdatesAuswählen(Updates_auswählen viewModel)
        {
            ViewModel = viewModel;
            // The page itself is the binding source, so XAML paths start at its own properties,
            // such as ViewModel.
            DataContext = this;
            InitializeComponent();

            string _sprachediesessystem = string.Empty;
            // The language code from Tool.SpracheDiesesSystem selects every translated text on the
            // page; "DEU" and "ENU" are the only codes this page tests for.
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            bool _istausnahme = false;
            // Starting with caption 1551 sends the first click on btn_Auswahl into the
            // list-building branch of btn_AuswahlEinträge.
            btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 1551);
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1760);
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;


            // The refresh link stays hidden until a list has been built once; the build branch
            // makes it visible.
            lnk_Auffrischen.Visibility = Visibility.Hidden;
            lnk_Auffrischen.Content = TranslationNET6.GetText(_sprachediesessystem, 905);

            _mehrfachklicks = "erster_start";

            // Both language codes set the same margin; for any other code the link keeps the
            // margin from the XAML.
            if (_sprachediesessystem == "DEU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            if (_sprachediesessystem == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }

        }


        private void ToggleSwitch_Toggled(object sender, EventArgs e)
        {
            // A direct cast: a sender of another type throws here, while a null sender becomes
            // null and is caught by the check below.
            ToggleSwitch tglswitch = (ToggleSwitch)sender;
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            if (tglswitch is not null)
            {
                if (tglswitch.IsChecked == true)
                {
                    // The stored value is the control's Name, built as "kb_" plus the CSV key when
                    // the card was created; the copy step strips the prefix again.
                    _auswahleinträge.Add(tglswitch.Name);

                    tglswitch.Content = TranslationNET6.GetText(_sprachediesessystem, 400);

                }
                else
                {

                    // List.Remove drops only the first matching name and does nothing if the name
                    // is absent, so switching off a switch that was never recorded leaves the list
                    // unchanged.
                    _auswahleinträge.Remove(tglswitch.Name);

                    tglswitch.Content = TranslationNET6.GetText(_sprachediesessystem, 401);
                }
            }
        }


        /// <summary>
        /// Click handler with two steps chosen by the button caption. While the caption equals text
        /// 1551 it builds the selectable list from Updates.csv and changes the caption to text 552.
        /// While it equals text 552 it copies the selected entries. The copy check comes first, so
        /// the click that changes the caption to 552 does not also start copying in the same call.
        /// </summary>
        private async void btn_AuswahlEinträge(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            // Target folder from the registry. It is the copy source here and the folder prefix
            // for Updates.csv and the update files below; because the names are joined by plain
            // concatenation, the stored value must end with a path separator.
            string _quelle = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            string _einträge = string.Empty;
            int _retval = 0;
            bool _istausnahme = false;
            // The button stays disabled while a step runs and is enabled again at the end of each
            // branch, so a second click cannot start a parallel copy or build.
            btn_Auswahl.IsEnabled = false;

            if (btn_Auswahl.Content == TranslationNET6.GetText(_sprachediesessystem, 552))
            {
                if (_mehrfachklicks == "erster_start")
                {
                    // Joins the selected switch names into one string with ";" between them,
                    // removing "kb_" from each; for example "kb_100" and "kb_200" give "100;200".
                    // With nothing selected the string stays empty.
                    foreach (string s  in _auswahleinträge)
                    {
                        if (_einträge == "")
                        {
                            _einträge = s.Replace("kb_", "");
                        }
                        else
                        {
                            _einträge = _einträge + ";" + s.Replace("kb_", "");
                        }
                        
                    }

                    // While the copy runs, the progress bar and the taskbar button both show an
                    // indeterminate state, since no progress value comes back from
                    // DateienKopieren.
                    pgr_Status.IsIndeterminate = true;

                    Window win = Application.Current.MainWindow;

                    win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;


                    // DateienKopieren runs on a thread-pool thread so the window stays responsive.
                    // Its result comes back through the captured _retval, and after the await the
                    // method continues on the UI thread, where the controls below can be changed.
                    await Task.Run(() =>
                    {

                        _retval = GWC_Functions.GWC_Functions.DateienKopieren(_quelle, _einträge);
                    });

                    pgr_Status.IsIndeterminate = false;
                    pgr_Status.Progress = 0;

                    win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;


                    // The status line and the event log entry show text 1634 followed by the
                    // number DateienKopieren returned.
                    lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1634) + " " + _retval.ToString();
                    // Writes an information entry to the Windows event log under the source name
                    // given as the first argument.
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1634) + " " + _retval.ToString(), EventLogEntryType.Information);

                    btn_Auswahl.IsEnabled = true;

                    // A Windows toast reports the end of the copy; the action and conversationId
                    // arguments are handed back to the app if the user activates the toast.
                    new ToastContentBuilder()
                               .AddArgument("action", "viewConversation")
                               .AddArgument("conversationId", 9813)
                               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1603))
                               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1602))
                               .Show();
                }
            }


            // Build step. It clears the previous cards and the selection first, so every toggle in
            // the new list starts switched off.
            if (btn_Auswahl.Content == TranslationNET6.GetText(_sprachediesessystem, 1551))
            {

                if (_mehrfachklicks == "erster_start")
                {
                    grd_Ausgabe.Children.Clear();
                    _auswahleinträge.Clear();
                    // The caption changes before the list is built, and the finally block below
                    // sets it again, so it ends at 552 even if building fails.
                    btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 552);
                    lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1633);
                    pgr_Status.IsIndeterminate = false;
                    pgr_Status.Progress = 0;


                    lnk_Auffrischen.Content = TranslationNET6.GetText(_sprachediesessystem, 905);

                    if (_sprachediesessystem == "DEU")
                    {
                        lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
                    }
                    if (_sprachediesessystem == "ENU")
                    {
                        lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
                    }


                    // Card index. It starts at -1 and is raised before each card, so the first
                    // card gets index 0 and sits at the base offsets.
                    int i = -1;
                    // Each factor is the vertical distance between cards for one kind of element.
                    // All are 150, so the parts of one card keep their spacing from card to card,
                    // and the card's 135-high background block leaves a 15-unit gap before the
                    // next card.
                    int _faktorTextblock = 150;
                    int _faktorTitel = 150;
                    int _faktorVeröffentlicht = 150;
                    int _faktorGröße = 150;
                    int _faktorWeitereInformationen = 150;
                    int _faktorIcon = 150;
                    bool _weiter = true;
                    // Keys from column 6 of every row that is not excluded; filled by the first
                    // pass and may hold the same key several times.
                    List<string> _kbnummer = new List<string>();
                    try
                    {
                        // First pass over the CSV. The line read before the loop is discarded, so
                        // the first row is treated as a header.
                        StreamReader sr1 = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
                        string? line1 = sr1.ReadLine();
                        while (line1 != null)
                        {
                            line1 = sr1.ReadLine();
                            if (line1 == null) { break; }
                            if (line1 != null)
                            {

                                try
                                {
                                    string[] values = line1.Split(';');
                                    // Column 0 holds a file name, and KBAusgeschlossen decides
                                    // from it whether the row is left out. A row with fewer than
                                    // seven fields throws here or on the next lines and is skipped
                                    // silently by the empty catch.
                                    _istausnahme = GWC_Functions.GWC_Functions.KBAusgeschlossen(values[0]);

                                    if (_istausnahme == false)
                                    {
                                        _kbnummer.Add(values[6]);
                                    }


                                }
                                catch (Exception ex) { }

                            }
                        }
                        // The reader is closed only on the normal path. If opening the file fails,
                        // the outer empty catch leaves _kbnummer empty and no cards are drawn, yet
                        // the method still reports completion below.
                        sr1.Close();
                        sr1.Dispose();


                    }
                    catch (Exception ex1)
                    {
                    }

                    List<string> _liste_einträge = new List<string>();
                    // The result of DeleteDoublicates drives the second pass; each key in it
                    // produces at most one card, because _weiter stops matching after the first
                    // row with that key.
                    _liste_einträge = GWC_Functions.GWC_Functions.DeleteDoublicates(_kbnummer);

                    try
                    {
                        foreach (string k in _liste_einträge)
                        {
                            // Advances the card index; for the third key i becomes 2, which moves
                            // every element of that card down by 2 × 150 = 300.
                            i = ++i;
                            using StreamReader sr2 = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
                            // Second pass. For each key the file is opened and read again from the
                            // start, with the header line skipped again, and the using declaration
                            // disposes the reader at the end of the iteration.
                            string? line2 = sr2.ReadLine();
                            while (line2 != null)
                            {
                                line2 = sr2.ReadLine();
                                if (line2 == null) { break; }
                                if (line2 != null)
                                {

                                    try
                                    {
                                        string[] values = line2.Split(';');

                                        // Only the first row whose column 6 equals the key builds
                                        // a card; later rows with the same key are ignored until
                                        // _weiter is reset after the scan.
                                        if (k == values[6] && _weiter == true)
                                        {
                                            var AuswahlJaNein = new Wpf.Ui.Controls.ToggleSwitch();
                                            AuswahlJaNein.FontSize = 14;
                                            AuswahlJaNein.Content = TranslationNET6.GetText(_sprachediesessystem, 401);
                                            // The switch name carries the key with a "kb_" prefix;
                                            // ToggleSwitch_Toggled stores this name and the copy
                                            // step removes the prefix. Starting unchecked with
                                            // caption 401 matches the caption ToggleSwitch_Toggled
                                            // sets when a switch is turned off.
                                            AuswahlJaNein.Name = "kb_" + values[6];
                                            // The selection follows the Click event, so setting
                                            // IsChecked in code here does not add the name to
                                            // _auswahleinträge.
                                            AuswahlJaNein.Click += ToggleSwitch_Toggled;
                                            AuswahlJaNein.HorizontalAlignment = HorizontalAlignment.Right;
                                            AuswahlJaNein.IsChecked = false;
                                            AuswahlJaNein.FlowDirection = FlowDirection.RightToLeft;
                                            AuswahlJaNein.Margin = new Thickness(0, 0, 20, 0);
                                            // The switch is wrapped in an InlineUIContainer and
                                            // hosted in a label, which puts it in column 2 at the
                                            // height of the title.
                                            InlineUIContainer inlineUiContainerAuswahlJaNein = new InlineUIContainer(AuswahlJaNein);
                                            inlineUiContainerAuswahlJaNein.BaselineAlignment = BaselineAlignment.TextTop;

                                            Label Hilfslabel = new Label();
                                            Hilfslabel.Content = inlineUiContainerAuswahlJaNein;
                                            // Same top as the title, so the switch lines up with
                                            // the card's first text line; for i = 1 both sit at 60
                                            // + 150 = 210.
                                            Hilfslabel.Margin = new Thickness(50, 60 + (_faktorTitel * i), 0, 0);
                                            Hilfslabel.FontFamily = new FontFamily("Segoe UI");
                                            Hilfslabel.FontSize = 14;
                                            Hilfslabel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                                            System.Windows.Controls.TextBlock TextBlock = new System.Windows.Controls.TextBlock();
                                            TextBlock.Text = "";
                                            TextBlock.Name = "txt_" + values[6];
                                            TextBlock.TextWrapping = TextWrapping.Wrap;
                                            TextBlock.VerticalAlignment = VerticalAlignment.Top;
                                            TextBlock.Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                                            TextBlock.Height = 135;
                                            // Background block spanning all three columns. Its
                                            // top, 40 + 150 × i, is 20 above the title, and the
                                            // other elements sit inside its 135 units: icon at 63,
                                            // date at 90, size at 118 and link at 141 from the
                                            // same base.
                                            TextBlock.Margin = new Thickness(0, 40 + (_faktorTextblock * i), 0, 295);

                                            Label Icon = new Label();
                                            // Glyph drawn with the Segoe Fluent Icons font set two
                                            // lines below.
                                            Icon.Content = "\uE777";
                                            Icon.Margin = new Thickness(15, 63 + (_faktorIcon * i), 0, 0);
                                            Icon.FontFamily = new FontFamily("Segoe Fluent Icons");
                                            Icon.FontSize = 14;
                                            Icon.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label Titel = new Label();
                                            // Column 8 is shown as the title, column 7 as the date
                                            // after text 335, and column 9 becomes the hyperlink
                                            // target.
                                            Titel.Content = values[8];
                                            Titel.Margin = new Thickness(50, 60 + (_faktorTitel * i), 0, 0);
                                            Titel.FontFamily = new FontFamily("Segoe UI");
                                            Titel.FontSize = 14;
                                            Titel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label Veröffentlicht = new Label();
                                            Veröffentlicht.Content = TranslationNET6.GetText(_sprachediesessystem, 335) + ": " + values[7];
                                            Veröffentlicht.Margin = new Thickness(50, 90 + (_faktorVeröffentlicht * i), 0, 0);
                                            Veröffentlicht.FontSize = 14;
                                            Veröffentlicht.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];


                                            Label Größe = new Label();

                                            try
                                            {
                                                // Size of the update file named in column 0, looked
                                                // up in the registry folder. The byte count is
                                                // divided by 1024 twice and rounded to one decimal
                                                // in the current culture, so 5,767,168 bytes show as
                                                // 5.5 MB; any failure, such as a missing file, shows
                                                // text 1601 instead.
                                                FileInfo fi1 = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + values[0]);
                                                Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round(fi1.Length / 1024.0 / 1024.0, 1).ToString() + " MB";
                                            }
                                            catch (Exception ex) { Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 1601); }


                                            Größe.Margin = new Thickness(50, 118 + (_faktorGröße * i), 0, 0);
                                            Größe.FontSize = 14;
                                            Größe.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            Wpf.Ui.Controls.Hyperlink WeitereInformationen = new Wpf.Ui.Controls.Hyperlink();
                                            WeitereInformationen.FontSize = 14;
                                            WeitereInformationen.Content = TranslationNET6.GetText(_sprachediesessystem, 501);
                                            WeitereInformationen.VerticalAlignment = VerticalAlignment.Top;
                                            WeitereInformationen.HorizontalAlignment = HorizontalAlignment.Left;
                                            WeitereInformationen.Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                                            WeitereInformationen.Margin = new Thickness(39, 141 + (_faktorWeitereInformationen * i), 0, 0);
                                            WeitereInformationen.NavigateUri = values[9];

                                            // All elements go into the single grid grd_Ausgabe.
                                            // Rows come from top margins, not grid rows, which is
                                            // why every margin includes the card offset.
                                            Grid.SetColumnSpan(TextBlock, 3);
                                            Grid.SetColumn(Icon, 0);
                                            Grid.SetColumn(Titel, 0);
                                            Grid.SetColumn(Veröffentlicht, 0);
                                            Grid.SetColumn(Größe, 0);
                                            Grid.SetColumn(WeitereInformationen, 0);
                                            Grid.SetColumn(Hilfslabel, 2);

                                            grd_Ausgabe.Children.Add(TextBlock);
                                            grd_Ausgabe.Children.Add(Icon);
                                            grd_Ausgabe.Children.Add(Titel);
                                            grd_Ausgabe.Children.Add(Veröffentlicht);
                                            grd_Ausgabe.Children.Add(Größe);
                                            grd_Ausgabe.Children.Add(WeitereInformationen);
                                            grd_Ausgabe.Children.Add(Hilfslabel);

                                            // Stops further matches for this key within the
                                            // current scan.
                                            _weiter = false;

                                        }


                                    }
                                    catch (Exception ex2)
                                    {
                                        // A row that fails while its card is being built is logged
                                        // and announced in a toast, and the scan goes on with the
                                        // next row.
                                        EventLog.WriteEntry("Get WSUS Content .NET", ex2.Message, EventLogEntryType.Information);

                                        new ToastContentBuilder()
                                        .AddArgument("action", "viewConversation")
                                        .AddArgument("conversationId", 9813)
                                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                        .AddText(ex2.Message)
                                        .Show();

                                    }
                                }
                            }
                            // Reset so the next key can build its card.
                            _weiter = true;


                        }



                    }
                    catch (Exception ex)
                    {
                        // A failure outside a single row, such as the file not opening, ends the
                        // loop; cards already added stay on the page.
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                        new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(ex.Message)
                        .Show();

                    }
                    finally
                    {
                        // Runs on success and on failure, so the next click goes to the copy step;
                        // UpdateLayout makes the grid measure and arrange the new children right
                        // away.
                        btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 552);
                        this.grd_Ausgabe.UpdateLayout();
                    }


                    btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 552);
                    btn_Auswahl.IsEnabled = true;
                    // The refresh link appears only after a build, and the completion entry and
                    // toast follow even when no card was drawn.
                    lnk_Auffrischen.Visibility = Visibility.Visible;
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1759), EventLogEntryType.Information);

                    new ToastContentBuilder()
                               .AddArgument("action", "viewConversation")
                               .AddArgument("conversationId", 9813)
                               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
                               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1759))
                               .Show();
                }


            }

        }
        /// <summary>
        /// Fills grd_Updateauswahl with one fixed sample card and a button that calls
        /// btn_AuswahlEinträge. The sample switch starts switched on, and its name "_kb_NEU_00"
        /// goes straight into _auswahleinträge, so a copy started afterwards receives "_NEU_00"
        /// once "kb_" is removed.
        /// </summary>
        private void btn_Leeren(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            // Clearing the grid and the selection first means repeated calls do not stack cards or
            // names.
            grd_Updateauswahl.Children.Clear();
            _auswahleinträge.Clear();

            int _faktorTextblock = 150;
            int _faktorTitel = 150;
            int _faktorVeröffentlicht = 150;
            int _faktorGröße = 150;
            int _faktorWeitereInformationen = 150;
            int _faktorIcon = 150;


            try
            {
                var AuswahlJaNein = new Wpf.Ui.Controls.ToggleSwitch();
                AuswahlJaNein.FontSize = 14;
                AuswahlJaNein.Content = TranslationNET6.GetText(_sprachediesessystem, 400);
                AuswahlJaNein.Name = "_kb_NEU_00";
                AuswahlJaNein.Click += ToggleSwitch_Toggled; ;
                AuswahlJaNein.HorizontalAlignment = HorizontalAlignment.Right;
                // Starts checked with caption 400, the caption ToggleSwitch_Toggled uses for the
                // on state, in line with the name added below.
                AuswahlJaNein.IsChecked = true;
                AuswahlJaNein.FlowDirection = FlowDirection.RightToLeft;
                AuswahlJaNein.Margin = new Thickness(0, 0, 20, 0);
                _auswahleinträge.Add(AuswahlJaNein.Name);




                InlineUIContainer inlineUiContainerAuswahlJaNein = new InlineUIContainer(AuswahlJaNein);
                inlineUiContainerAuswahlJaNein.BaselineAlignment = BaselineAlignment.TextTop;

                Label Hilfslabel = new Label();
                Hilfslabel.Content = inlineUiContainerAuswahlJaNein;
                // The fixed margins equal the list layout for index 0 moved down by 60: block 100,
                // title and switch 120, icon 123, date 150, size 178, link 201.
                Hilfslabel.Margin = new Thickness(50, 120, 0, 0);
                Hilfslabel.FontFamily = new FontFamily("Segoe UI");
                Hilfslabel.FontSize = 14;
                Hilfslabel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                

                System.Windows.Controls.TextBlock TextBlock = new System.Windows.Controls.TextBlock();
                TextBlock.Text = "";
                TextBlock.Name = "txt_NEU_00";
                TextBlock.TextWrapping = TextWrapping.Wrap;
                TextBlock.VerticalAlignment = VerticalAlignment.Top;
                TextBlock.Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                TextBlock.Height = 135;
                TextBlock.Margin = new Thickness(0, 100, 0, 295);

                Label Icon = new Label();
                Icon.Content = "\uE777";
                Icon.Margin = new Thickness(15, 123, 0, 0);
                Icon.FontFamily = new FontFamily("Segoe Fluent Icons");
                Icon.FontSize = 14;
                Icon.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label Titel = new Label();
                Titel.Content = "Test-Titel";
                Titel.Margin = new Thickness(50, 120, 0, 0);
                Titel.FontFamily = new FontFamily("Segoe UI");
                Titel.FontSize = 14;
                Titel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label Veröffentlicht = new Label();
                Veröffentlicht.Content = TranslationNET6.GetText(_sprachediesessystem, 335) + " 26.11.2023";
                Veröffentlicht.Margin = new Thickness(50, 150, 0, 0);
                Veröffentlicht.FontSize = 14;
                Veröffentlicht.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];


                Label Größe = new Label();
                Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": 10 MB";
                Größe.Margin = new Thickness(50, 178, 0, 0);
                Größe.FontSize = 14;
                Größe.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];


                Wpf.Ui.Controls.Hyperlink WeitereInformationen = new Wpf.Ui.Controls.Hyperlink();
                WeitereInformationen.FontSize = 14;
                WeitereInformationen.Content = TranslationNET6.GetText(_sprachediesessystem, 501);
                WeitereInformationen.VerticalAlignment = VerticalAlignment.Top;
                WeitereInformationen.HorizontalAlignment = HorizontalAlignment.Left;
                WeitereInformationen.Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                WeitereInformationen.Margin = new Thickness(39, 201, 0, 0);
                WeitereInformationen.NavigateUri = "https://zdnet.de";

                Grid.SetColumnSpan(TextBlock, 3);
                Grid.SetColumn(Icon, 0);
                Grid.SetColumn(Titel, 0);
                Grid.SetColumn(Veröffentlicht, 0);
                Grid.SetColumn(Größe, 0);
                Grid.SetColumn(WeitereInformationen, 0);
                Grid.SetColumn(Hilfslabel, 2);

                grd_Updateauswahl.Children.Add(TextBlock);
                grd_Updateauswahl.Children.Add(Icon);
                grd_Updateauswahl.Children.Add(Titel);
                grd_Updateauswahl.Children.Add(Veröffentlicht);
                grd_Updateauswahl.Children.Add(Größe);
                grd_Updateauswahl.Children.Add(WeitereInformationen);
                grd_Updateauswahl.Children.Add(Hilfslabel);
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

            // The grid is laid out once after the card and again after the heading and button are
            // added.
            this.grd_Updateauswahl.UpdateLayout();

            Label Label1 = new Label();
            Label1.Content = TranslationNET6.GetText(_sprachediesessystem, 1440);
            Label1.Margin = new Thickness(0, 32, 0, 0);
            Label1.FontFamily = new FontFamily("Segoe UI Semibold");
            Label1.FontSize = 14;
            Label1.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

            Wpf.Ui.Controls.Button btn_Auswahl_Label1 = new Wpf.Ui.Controls.Button();
            btn_Auswahl_Label1.Appearance = Wpf.Ui.Controls.ControlAppearance.Primary;
            btn_Auswahl_Label1.Content = TranslationNET6.GetText(_sprachediesessystem, 96);
            // The negative top margin lifts the button well above its normal place in the grid
            // cell.
            btn_Auswahl_Label1.Margin = new Thickness(51, -435, 0, 0);
            btn_Auswahl_Label1.FontFamily = new FontFamily("Segoe UI");
            // Because the button calls btn_AuswahlEinträge, its click runs whichever step
            // btn_Auswahl's caption currently selects.
            btn_Auswahl_Label1.Click += btn_AuswahlEinträge;



            Grid.SetColumn(Label1, 0);
            // The later SetColumn call wins, so the button ends up in column 2.
            Grid.SetColumn(btn_Auswahl_Label1, 0);
            Grid.SetColumn(btn_Auswahl_Label1, 2);

            grd_Updateauswahl.Children.Add(Label1);
            grd_Updateauswahl.Children.Add(btn_Auswahl_Label1);

            this.grd_Updateauswahl.UpdateLayout();


        }

        /// <summary>
        /// Updates werden azf dieser Seite aufgefrischt
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lnk_Informationen_Auffrischen_Click(object sender, RoutedEventArgs e)
        {
            // Rebuilds the list the way the build step of btn_AuswahlEinträge does, but without
            // checking the caption or _mehrfachklicks and without touching the button's enabled
            // state or the refresh link's visibility. Clearing the grid and the selection first
            // means every switch in the new list starts off.
            grd_Ausgabe.Children.Clear();
            _auswahleinträge.Clear();

            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();
            bool _istausnahme = false;

            // Caption 96 is shown while the list is built; the finally block replaces it with 552,
            // so the next click on btn_Auswahl copies.
            btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 96);
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem, 1633);
            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;


            lnk_Auffrischen.Content = TranslationNET6.GetText(_sprachediesessystem, 905);

            if (_sprachediesessystem == "DEU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }
            if (_sprachediesessystem == "ENU")
            {
                lnk_Auffrischen.Margin = new Thickness(4, 72, 0, 0);
            }


            // Same index and spacing scheme as the build step: card n sits 150 × n below the
            // first.
            int i = -1;
            int _faktorTextblock = 150;
            int _faktorTitel = 150;
            int _faktorVeröffentlicht = 150;
            int _faktorGröße = 150;
            int _faktorWeitereInformationen = 150;
            int _faktorIcon = 150;
            bool _weiter = true;
            List<string> _kbnummer = new List<string>();
            try
            {
                // First pass: the header line is skipped and non-excluded keys from column 6 are
                // collected; bad rows and a file that cannot be opened are passed over without any
                // message.
                StreamReader sr1 = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
                string? line1 = sr1.ReadLine();
                while (line1 != null)
                {
                    line1 = sr1.ReadLine();
                    if (line1 == null) { break; }
                    if (line1 != null)
                    {

                        try
                        {
                            string[] values = line1.Split(';');
                            _istausnahme = GWC_Functions.GWC_Functions.KBAusgeschlossen(values[0]);

                            if (_istausnahme == false)
                            {
                                _kbnummer.Add(values[6]);
                            }


                        }
                        catch (Exception ex) { }

                    }
                }
                sr1.Close();
                sr1.Dispose();


            }
            catch (Exception ex1)
            {
            }

            List<string> _liste_einträge = new List<string>();
            // One card per key from DeleteDoublicates; the file is reopened and scanned once for
            // each key.
            _liste_einträge = GWC_Functions.GWC_Functions.DeleteDoublicates(_kbnummer);

            try
            {
                foreach (string k in _liste_einträge)
                {
                    i = ++i;
                    using StreamReader sr2 = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");
                    // The line read before the loop skips the header again on every scan.
                    string? line2 = sr2.ReadLine();
                    while (line2 != null)
                    {
                        line2 = sr2.ReadLine();
                        if (line2 == null) { break; }
                        if (line2 != null)
                        {

                            try
                            {
                                string[] values = line2.Split(';');

                                // _weiter lets only the first matching row build the card for this
                                // key.
                                if (k == values[6] && _weiter == true)
                                {
                                    var AuswahlJaNein = new Wpf.Ui.Controls.ToggleSwitch();
                                    AuswahlJaNein.FontSize = 14;
                                    AuswahlJaNein.Content = TranslationNET6.GetText(_sprachediesessystem, 401);
                                    AuswahlJaNein.Name = "kb_" + values[6];
                                    AuswahlJaNein.Click += ToggleSwitch_Toggled;
                                    AuswahlJaNein.HorizontalAlignment = HorizontalAlignment.Right;
                                    AuswahlJaNein.IsChecked = false;
                                    AuswahlJaNein.FlowDirection = FlowDirection.RightToLeft;
                                    AuswahlJaNein.Margin = new Thickness(0, 0, 20, 0);
                                    InlineUIContainer inlineUiContainerAuswahlJaNein = new InlineUIContainer(AuswahlJaNein);
                                    inlineUiContainerAuswahlJaNein.BaselineAlignment = BaselineAlignment.TextTop;

                                    Label Hilfslabel = new Label();
                                    Hilfslabel.Content = inlineUiContainerAuswahlJaNein;
                                    Hilfslabel.Margin = new Thickness(50, 60 + (_faktorTitel * i), 0, 0);
                                    Hilfslabel.FontFamily = new FontFamily("Segoe UI");
                                    Hilfslabel.FontSize = 14;
                                    Hilfslabel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                                    System.Windows.Controls.TextBlock TextBlock = new System.Windows.Controls.TextBlock();
                                    TextBlock.Text = "";
                                    TextBlock.Name = "txt_" + values[6];
                                    TextBlock.TextWrapping = TextWrapping.Wrap;
                                    TextBlock.VerticalAlignment = VerticalAlignment.Top;
                                    TextBlock.Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                                    TextBlock.Height = 135;
                                    TextBlock.Margin = new Thickness(0, 40 + (_faktorTextblock * i), 0, 295);

                                    Label Icon = new Label();
                                    Icon.Content = "\uE777";
                                    Icon.Margin = new Thickness(15, 63 + (_faktorIcon * i), 0, 0);
                                    Icon.FontFamily = new FontFamily("Segoe Fluent Icons");
                                    Icon.FontSize = 14;
                                    Icon.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                                    Label Titel = new Label();
                                    Titel.Content = values[8];
                                    Titel.Margin = new Thickness(50, 60 + (_faktorTitel * i), 0, 0);
                                    Titel.FontFamily = new FontFamily("Segoe UI");
                                    Titel.FontSize = 14;
                                    Titel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                                    Label Veröffentlicht = new Label();
                                    Veröffentlicht.Content = TranslationNET6.GetText(_sprachediesessystem, 335) + ": " + values[7];
                                    Veröffentlicht.Margin = new Thickness(50, 90 + (_faktorVeröffentlicht * i), 0, 0);
                                    Veröffentlicht.FontSize = 14;
                                    Veröffentlicht.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];


                                    Label Größe = new Label();

                                    try
                                    {
                                        // Size in MB of the file named in column 0, rounded to one
                                        // decimal; text 1601 is shown if the file cannot be read.
                                        FileInfo fi1 = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + values[0]);
                                        Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round(fi1.Length / 1024.0 / 1024.0, 1).ToString() + " MB";
                                    }
                                    catch (Exception ex) { Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 1601); }


                                    Größe.Margin = new Thickness(50, 118 + (_faktorGröße * i), 0, 0);
                                    Größe.FontSize = 14;
                                    Größe.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                                    Wpf.Ui.Controls.Hyperlink WeitereInformationen = new Wpf.Ui.Controls.Hyperlink();
                                    WeitereInformationen.FontSize = 14;
                                    WeitereInformationen.Content = TranslationNET6.GetText(_sprachediesessystem, 501);
                                    WeitereInformationen.VerticalAlignment = VerticalAlignment.Top;
                                    WeitereInformationen.HorizontalAlignment = HorizontalAlignment.Left;
                                    WeitereInformationen.Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                                    WeitereInformationen.Margin = new Thickness(39, 141 + (_faktorWeitereInformationen * i), 0, 0);
                                    WeitereInformationen.NavigateUri = values[9];

                                    Grid.SetColumnSpan(TextBlock, 3);
                                    Grid.SetColumn(Icon, 0);
                                    Grid.SetColumn(Titel, 0);
                                    Grid.SetColumn(Veröffentlicht, 0);
                                    Grid.SetColumn(Größe, 0);
                                    Grid.SetColumn(WeitereInformationen, 0);
                                    Grid.SetColumn(Hilfslabel, 2);

                                    grd_Ausgabe.Children.Add(TextBlock);
                                    grd_Ausgabe.Children.Add(Icon);
                                    grd_Ausgabe.Children.Add(Titel);
                                    grd_Ausgabe.Children.Add(Veröffentlicht);
                                    grd_Ausgabe.Children.Add(Größe);
                                    grd_Ausgabe.Children.Add(WeitereInformationen);
                                    grd_Ausgabe.Children.Add(Hilfslabel);

                                    _weiter = false;

                                }


                            }
                            catch (Exception ex2)
                            {
                                // A failing row is reported and skipped, and the scan continues.
                                EventLog.WriteEntry("Get WSUS Content .NET", ex2.Message, EventLogEntryType.Information);

                                new ToastContentBuilder()
                                .AddArgument("action", "viewConversation")
                                .AddArgument("conversationId", 9813)
                                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                .AddText(ex2.Message)
                                .Show();

                            }
                        }
                    }
                    // Reset before the next key.
                    _weiter = true;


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
            finally
            {
                // Leaves the button on caption 552 whether or not the rebuild succeeded.
                btn_Auswahl.Content = TranslationNET6.GetText(_sprachediesessystem, 552);
                this.grd_Ausgabe.UpdateLayout();
            }


            // Completion is logged with text 1640, not with the 1759 that the build step in
            // btn_AuswahlEinträge uses.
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
