/*
 * Builds a two-step page for picking updates, with every visible text looked up by number through
 * TranslationNET6 for the system language. The first click reads Updates.csv from a folder stored
 * in the registry. It drops excluded and repeated entries and lays out one card with a toggle
 * switch per entry. The next click writes the chosen entries to Sequenz.csv in the temp folder and
 * moves on to InstallationssequenzSchritt2. The action button's caption acts as the state that
 * decides which step a click runs, and each step sets the caption for the other. The switches
 * report through ToggleSwitch_Toggled, which keeps the list of chosen names that the writing step
 * uses and then clears.
 */
using GWC.ViewModels.Pages;
using System;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Shell;
using Wpf.Ui;
using Wpf.Ui.Contracts;
using GWC.Klassen;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Wpf.Ui.Controls;
using GWC_Functions;

namespace GWC.Views.Pages
{
    public partial class InstallationssequenzSchritt1 : INavigableView<Installationssequenz_Schritt_1>
    {
        /// <summary>
        /// View model handed in through the constructor and exposed for INavigableView; it is
        /// assigned only once, in the constructor.
        /// </summary>
        public Installationssequenz_Schritt_1 ViewModel
        {
            get;
        }

        /// <summary>
        /// Checked by both click branches; the shown code only ever assigns "erster_start" to it,
        /// in the constructor and after the sequence is written.
        /// </summary>
        private string _mehrfachklicks = string.Empty;
        /// <summary>
        /// Names of the switches currently turned on ("kb_" plus column 6 of their CSV row), in the
        /// order they were switched on; this is the order written to Sequenz.csv.
        /// </summary>
        private List<string> _auswahleinträge = new();

        public InstallationssequenzSchritt1(Installationssequenz_Schritt_1 viewModel)
        {
            ViewModel = viewModel;
            // Bindings in the XAML resolve against the page itself, so they reach the view model
            // through the ViewModel property.
            DataContext = this;

            // Named controls such as btn_Aktion exist only after InitializeComponent, so the
            // captions below must be set after it.
            InitializeComponent();

            string meinsprache = string.Empty;
            meinsprache = Tool.SpracheDiesesSystem();

            // Caption 1551 marks the scan step; btn_ScanStarten_Click compares the caption against
            // this text to pick that branch.
            btn_Aktion.Content = TranslationNET6.GetText(meinsprache, 1551);
            lbl_AnzahlGefundenerUpdates.Content = TranslationNET6.GetText(meinsprache, 1690);

            _mehrfachklicks = "erster_start";
        }

        /// <summary>
        /// Runs one of two steps depending on the button caption: caption 7 writes the selection
        /// and navigates on, and caption 1551 scans and builds the list. The scan's finally block
        /// sets caption 7 and the write step sets caption 1551 again, so clicks alternate between
        /// the two.
        /// </summary>
        private void btn_ScanStarten_Click(object sender, RoutedEventArgs e)
        {
            string meinsprache = string.Empty;
            meinsprache = Tool.SpracheDiesesSystem();

            if (btn_Aktion.Content == TranslationNET6.GetText(meinsprache, 7))
            {
                #region Update installieren
                if (_mehrfachklicks == "erster_start")
                {
                    // Deleting first and then opening in append mode leaves the file holding only
                    // the single line written below.
                    if (File.Exists(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv")))
                    {
                        File.Delete(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"));
                    }

                    using StreamWriter w = new(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"), true, Encoding.UTF8);

                    string schreibinhalt = string.Empty;

                    // Joins the names with semicolons after removing the "kb_" prefix; for
                    // example, switching on kb_5001 and then kb_5002 gives "5001;5002". With no
                    // switch on, an empty line is written.
                    foreach (var item in _auswahleinträge)
                    {
                        if (schreibinhalt == "")
                        {
                            schreibinhalt = item.Replace("kb_", "");
                        }
                        else
                        {
                            schreibinhalt = schreibinhalt + ";" + item.Replace("kb_", "");
                        }
                    }

                    w.WriteLine(schreibinhalt);

                    w.Close();
                    w.Dispose();

                    var navigationService = App.GetService<INavigationService>();
                    // The selection is cleared before navigating, and the page is then put back to
                    // the scan step with the caption, label and an emptied grid as at start.
                    _auswahleinträge.Clear();
                    navigationService.Navigate(typeof(InstallationssequenzSchritt2));

                    _mehrfachklicks = "erster_start";

                    btn_Aktion.Content = TranslationNET6.GetText(meinsprache, 1551);

                    pgr_Aktion.IsIndeterminate = false;
                    pgr_Aktion.Progress = 50;

                    lbl_AnzahlGefundenerUpdates.Content = TranslationNET6.GetText(meinsprache, 1690);

                    grd_Ausgabe.Children.Clear();
                    // This return is needed because the caption was just set to 1551, so the scan
                    // branch below would otherwise run at once in the same click.
                    return;
                }
                #endregion
            }

            if (btn_Aktion.Content == TranslationNET6.GetText(meinsprache, 1551))
            {
                #region Update auswählen
                if (_mehrfachklicks == "erster_start")
                {
                    Window currentWindow = Application.Current.MainWindow;
                    grd_Ausgabe.Children.Clear();

                    // Card index; it starts at -1 so the first unique entry gets index 0 and sits
                    // at the base offsets.
                    int zaehler = -1;

                    // Vertical step between cards: each element's top margin is its base value
                    // plus 150 times the card index.
                    int ySpaceZwische_1 = 150;
                    int ySpaceZwische_2 = 150;
                    int ySpaceZwische_3 = 150;
                    int ySpaceZwische_4 = 150;
                    int ySpaceZwische_5 = 150;
                    int ySpaceZwische_6 = 150;

                    // Stays true until a card is built in the current pass over the file, so only
                    // the first matching row of each entry makes a card; it is reset after each
                    // pass.
                    bool erstesupdate_gefunden = true;

                    bool istKBausgeschlossen = false;

                    List<string> meineKBliste = new();

                    #region Update suchen

                    #region Verfügbar

                    // Any failure while opening or reading the file is swallowed, leaving the list
                    // with whatever was collected so far, possibly nothing; the page then shows no
                    // cards, but the finally block below still switches to the install step.
                    try
                    {
                        string zeile_verfügbar;
                        // The registry value Ziel is used as given and the file name is appended
                        // to it without a separator.
                        StreamReader dateileser_verfügbar = new(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + @"Updates.csv");

                        // The first line is read and dropped, so it is treated as a header; the
                        // loop reads the next line before using it.
                        zeile_verfügbar = dateileser_verfügbar.ReadLine();
                        while (zeile_verfügbar != null)
                        {
                            zeile_verfügbar = dateileser_verfügbar.ReadLine();
                            if (zeile_verfügbar == null)
                            { break; }

                            if (zeile_verfügbar != null)
                            {
                                try
                                {
                                    // Column 0 is checked against the exclusion rule and column 6
                                    // is collected; a row with fewer than seven fields throws and
                                    // is skipped by the empty catch.
                                    string[] zeile_verfügbar_teile = zeile_verfügbar.Split(";");

                                    istKBausgeschlossen = GWC_Functions.GWC_Functions.KBAusgeschlossen(zeile_verfügbar_teile[0]);

                                    if (!istKBausgeschlossen)
                                    {
                                        meineKBliste.Add(zeile_verfügbar_teile[6]);
                                    }
                                }
                                catch (Exception)
                                { }
                            }
                        }

                        dateileser_verfügbar.Close();
                        dateileser_verfügbar.Dispose();
                    }
                    catch (Exception)
                    { }

                    List<string> meineKBliste_eindeutig = new();

                    // Repeated column-6 values collapse to one entry, so each value gets a single
                    // card.
                    meineKBliste_eindeutig = GWC_Functions.GWC_Functions.DeleteDoublicates(meineKBliste);

                    #endregion

                    try
                    {
                        foreach (var KBliste in meineKBliste_eindeutig)
                        {
                            zaehler += 1;
                            string zeile;
                            // The file is read again in full for every unique entry, so the work
                            // grows with the number of entries times the number of rows.
                            StreamReader dateileser = new(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + @"Updates.csv");

                            zeile = dateileser.ReadLine();
                            while (zeile != null)
                            {
                                zeile = dateileser.ReadLine();
                                if (zeile == null)
                                { break; }

                                if (zeile != null)
                                {
                                    try
                                    {
                                        string[] zeile_teile = zeile.Split(";");

                                        // Matching is on column 6 alone: the card shows the first
                                        // row with that value, and column 0 of that row is not
                                        // checked against the exclusion rule again.
                                        if (KBliste == zeile_teile[6] & erstesupdate_gefunden)
                                        {
                                            ToggleSwitch toggleSwitch = new();
                                            toggleSwitch.FontSize = 14;
                                            toggleSwitch.Content = TranslationNET6.GetText(meinsprache, 401);
                                            // The switch name carries the column-6 value;
                                            // ToggleSwitch_Toggled stores this name, and the write
                                            // step strips the "kb_" prefix again.
                                            toggleSwitch.Name = "kb_" + zeile_teile[6];
                                            toggleSwitch.Click += new RoutedEventHandler(ToggleSwitch_Toggled);
                                            toggleSwitch.HorizontalAlignment = System.Windows.HorizontalAlignment.Right;
                                            toggleSwitch.IsChecked = false;
                                            toggleSwitch.FlowDirection = System.Windows.FlowDirection.RightToLeft;
                                            toggleSwitch.Margin = new Thickness(0, 0, 20, 0);

                                            InlineUIContainer placeholder = new(toggleSwitch);
                                            placeholder.BaselineAlignment = BaselineAlignment.Center;

                                            Label toggleSwitch_Info = new();
                                            toggleSwitch_Info.Content = placeholder;
                                            // Uses the same top offset as the column-8 label but
                                            // sits in grid column 2, so the switch and that label
                                            // share one line at opposite sides.
                                            toggleSwitch_Info.Margin = new Thickness(50, 120 + ySpaceZwische_2 * zaehler, 0, 0);
                                            toggleSwitch_Info.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                                            toggleSwitch_Info.FontSize = 14;
                                            toggleSwitch_Info.Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            System.Windows.Controls.TextBlock textBlockInformationen = new();

                                            textBlockInformationen.Text = "";
                                            textBlockInformationen.Name = "txt_" + zeile_teile[6];
                                            textBlockInformationen.TextWrapping = TextWrapping.Wrap;
                                            textBlockInformationen.VerticalAlignment = VerticalAlignment.Top;
                                            textBlockInformationen.Background = (SolidColorBrush)System.Windows.Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                                            textBlockInformationen.Height = 135;
                                            // Background block spanning all three columns. With
                                            // card index 1, its top margin is 100 + 150 = 250, and
                                            // the icon, column-8 label, text label, size label and
                                            // link of that card follow at 273, 270, 300, 328 and
                                            // 351.
                                            textBlockInformationen.Margin = new Thickness(0, 100 + ySpaceZwische_1 * zaehler, 0, 295);

                                            Label textBlockImage = new();

                                            textBlockImage.Content = "\uE777";
                                            textBlockImage.Margin = new Thickness(15, 123 + ySpaceZwische_6 * zaehler, 0, 0);
                                            textBlockImage.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                                            textBlockImage.FontSize = 14;
                                            textBlockImage.Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label labelOSKompatibilität = new();

                                            labelOSKompatibilität.Content = zeile_teile[8];
                                            labelOSKompatibilität.Margin = new Thickness(50, 120 + ySpaceZwische_2 * zaehler, 0, 0);
                                            labelOSKompatibilität.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                                            labelOSKompatibilität.FontSize = 14;
                                            labelOSKompatibilität.Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label labelText = new();

                                            labelText.Content = TranslationNET6.GetText(meinsprache, 495) + zeile_teile[0];
                                            labelText.Margin = new Thickness(50, 150 + ySpaceZwische_3 * zaehler, 0, 0);
                                            labelText.FontSize = 14;
                                            labelText.Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            Label labelDateiGroesse = new();

                                            try
                                            {
                                                // Size of the update file named in column 0, in the
                                                // same folder, shown in MB to one decimal: 5,400,000
                                                // bytes / 1024 / 1024 ≈ 5.15, rounded to 5.1. If the
                                                // file can't be read, text 1601 is shown instead.
                                                FileInfo dateigröße = new(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + zeile_teile[0]);
                                                labelDateiGroesse.Content = TranslationNET6.GetText(meinsprache, 353) + ": " + Math.Round((dateigröße.Length / 1024d / 1024d), 1).ToString() + " MB";
                                            }
                                            catch (Exception)
                                            {
                                                labelDateiGroesse.Content = TranslationNET6.GetText(meinsprache, 1601);
                                            }
                                            labelDateiGroesse.Margin = new Thickness(50, +178 + ySpaceZwische_4 * zaehler, 0, 0);
                                            labelDateiGroesse.FontSize = 14;
                                            labelDateiGroesse.Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            // Link to the address taken from column 9 of the row.
                                            Wpf.Ui.Controls.Hyperlink hl = new()
                                            {
                                                Content = TranslationNET6.GetText(meinsprache, 501),
                                                FontSize = 14,
                                                VerticalAlignment = System.Windows.VerticalAlignment.Top,
                                                HorizontalAlignment = System.Windows.HorizontalAlignment.Left,
                                                Foreground = (SolidColorBrush)System.Windows.Application.Current.Resources["AccentTextFillColorPrimaryBrush"],
                                                Margin = new Thickness(39, 201 + ySpaceZwische_5 * zaehler, 0, 0),
                                                NavigateUri = zeile_teile[9]
                                            };

                                            // set the column position of each element in the ui
                                            Grid.SetColumnSpan(textBlockInformationen, 3);
                                            Grid.SetColumn(textBlockImage, 0);
                                            Grid.SetColumn(labelOSKompatibilität, 0);
                                            Grid.SetColumn(labelText, 0);
                                            Grid.SetColumn(labelDateiGroesse, 0);
                                            Grid.SetColumn(hl, 0);
                                            Grid.SetColumn(toggleSwitch_Info, 2);

                                            grd_Ausgabe.Children.Add(textBlockInformationen);
                                            grd_Ausgabe.Children.Add(textBlockImage);
                                            grd_Ausgabe.Children.Add(labelOSKompatibilität);
                                            grd_Ausgabe.Children.Add(labelText);
                                            grd_Ausgabe.Children.Add(labelDateiGroesse);
                                            grd_Ausgabe.Children.Add(hl);
                                            grd_Ausgabe.Children.Add(toggleSwitch_Info);

                                            erstesupdate_gefunden = false;
                                        }
                                    }
                                    catch (Exception GetWSUSContentException)
                                    {
                                        // A failure while building one card is written to the
                                        // Windows event log as Information and shown as a toast;
                                        // the loop then goes on with the next row.
                                        EventLog.WriteEntry("Get WSUS Content .NET", GetWSUSContentException.Message, EventLogEntryType.Information);

                                        new ToastContentBuilder()
                                            .AddArgument("action", "viewConversation")
                                            .AddArgument("conversationId", 9813)
                                            .AddText(TranslationNET6.GetText(meinsprache, 97))
                                            .AddText(GetWSUSContentException.Message)
                                            .Show();
                                    }
                                }
                            }
                            // Reset so the pass for the next unique entry can build its card.
                            erstesupdate_gefunden = true;

                            dateileser.Close();
                            dateileser.Dispose();
                        }

                    }
                    catch (Exception GetWSUSContentException)
                    {
                        // Reached if the file can't be opened on a later pass; the remaining
                        // entries are then left without cards.
                        EventLog.WriteEntry("Get WSUS Content .NET", GetWSUSContentException.Message, EventLogEntryType.Information);

                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(meinsprache, 97))
                            .AddText(GetWSUSContentException.Message)
                            .Show();
                    }
                    finally
                    {
                        // Runs whether or not the scan worked or found anything: it switches the
                        // caption to text 7 so the next click writes the selection, and it clears
                        // the progress on the page and in the taskbar.
                        btn_Aktion.Content = TranslationNET6.GetText(meinsprache, 7);

                        lbl_AnzahlGefundenerUpdates.Content = TranslationNET6.GetText(meinsprache, 1691);

                        grd_Ausgabe.UpdateLayout();

                        pgr_Aktion.Progress = 0;

                        currentWindow.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

                        new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(meinsprache, 627))
                            .AddText(TranslationNET6.GetText(meinsprache, 1691) + @".")
                            .Show();
                    }

                    #endregion
                }
                #endregion
            }
        }

        /// <summary>
        /// Click handler wired to every generated switch. It keeps _auswahleinträge in step with
        /// the switch state and shows the current count after text 1692; for example, two switches
        /// on give that text followed by 2.
        /// </summary>
        private void ToggleSwitch_Toggled(object sender, EventArgs e)
        {
            ToggleSwitch toggle = (ToggleSwitch)sender;

            string meinsprache = string.Empty;
            meinsprache = Tool.SpracheDiesesSystem();

            if (toggle != null)
            {
                if (toggle.IsChecked == true)
                {
                    // The name, not the KB value alone, is stored, so the write step has to strip
                    // the "kb_" prefix.
                    _auswahleinträge.Add(toggle.Name);

                    toggle.Content = TranslationNET6.GetText(meinsprache, 400);
                    lbl_AnzahlGefundenerUpdates.Content = TranslationNET6.GetText(meinsprache, 1692) + _auswahleinträge.Count.ToString();
                }
                else
                {
                    // Remove drops the first equal name, so switching a switch off undoes its
                    // earlier add.
                    _auswahleinträge.Remove(toggle.Name);

                    toggle.Content = TranslationNET6.GetText(meinsprache, 401);
                    lbl_AnzahlGefundenerUpdates.Content = TranslationNET6.GetText(meinsprache, 1692) + _auswahleinträge.Count.ToString();
                }
            }
        }
    }
}
