/*
 * Step 2 of building an installation sequence: it shows the entries of a prepared order as cards,
 * lets the user move entries up, and saves the sequence with user-entered metadata. The load
 * button reads one semicolon-separated line from Sequenz.csv in %TEMP%. For each entry it finds
 * the first matching row (by column 6) in Updates.csv under the registry folder "Ziel", and adds a
 * 150-unit-high card with title, file, size, link and a move button to grd_Ausgabe. The move
 * button swaps its entry with the one above, rewrites Sequenz.csv and redraws every card. Save
 * checks the form fields, writes the sequence on a background thread, clears the form and deletes
 * Sequenz.csv. After a save, _mehrfachklicks makes the next load click navigate back to step 1.
 */
using System.IO;
using System.Text;
using Wpf.Ui.Controls;
using GWC_Functions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Media;
using System.Windows.Shell;
using Microsoft.Toolkit.Uwp.Notifications;
using LangNET6;
using System.Collections.Generic;
using Label = System.Windows.Controls.Label;
using TextBlock = System.Windows.Controls.TextBlock;
using SymbolRegular = Wpf.Ui.Common.SymbolRegular;
using GWC.Klassen;
using System;

namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaktionslogik für Installationssequenz_Schritt_2.xaml.
    /// Klasse für die Detailansicht der Installationssequenzen z. B. der Klassenbezeichnung.
    /// </summary>
    public partial class InstallationssequenzSchritt2 : Page, INavigableView<ViewModels.Pages.Installationssequenz_Schritt_2>
    {
        #region "Variablen und Objekte"
        public ViewModels.Pages.Installationssequenz_Schritt_2 ViewModel { get; }

        /// <summary>
        /// Page state checked by the load button. "erster_start" lets it build the card list.
        /// "zurück", set after a successful save, makes it navigate back to step 1 and return to
        /// "erster_start".
        /// </summary>
        String _mehrfachklicks = String.Empty;
        /// <summary>
        /// Names of the ToggleSwitch controls that are switched on, kept up to date by
        /// ToggleSwitch_Toggled when switches are turned on or off.
        /// </summary>
        List<String> _auswahleinträge = [];
        #endregion
        #region "Klassenkonstruktor"
        /// <summary>
        /// Initialisiert DataContext + Control Texte.
        /// </summary>
        public InstallationssequenzSchritt2(ViewModels.Pages.Installationssequenz_Schritt_2 viewModel)
        {
            ViewModel = viewModel;
            // DataContext is the page itself rather than the view model, so XAML bindings reach
            // the view model through the ViewModel property.
            DataContext = this;
            
            // Must run before the text assignments below, because the named controls such as
            // btn_Aktion and cmb_Installationsphase are only created by InitializeComponent.
            InitializeComponent();
            
            String _sprachediesessystem = String.Empty;
            
            // The language code is fetched once and passed, together with a numeric text id, to
            // every GetText call that localises the labels and placeholders.
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            btn_Aktion.Content = TranslationNET6.GetText(_sprachediesessystem, 1693);
            lbl_Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 22);
            txt_Datei.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1698);
            lbl_Installationsphase.Content = TranslationNET6.GetText(_sprachediesessystem, 1211);
            lbl_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 171);
            txt_Beschreibung.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1699);
            lbl_KBNummer.Content = TranslationNET6.GetText(_sprachediesessystem, 1643) + ":";
            txt_KBNummer.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1701);
            lbl_Titel.Content = TranslationNET6.GetText(_sprachediesessystem, 1648) + ":";
            txt_Titel.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1702); 
            lbl_Link.Content = TranslationNET6.GetText(_sprachediesessystem, 1644);
            txt_Link.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1703);

            // Four phase entries are added. The first one (text 533) is also the default
            // selection, and the save handler rejects it, so the user must pick one of the other
            // three.
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprachediesessystem, 533));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprachediesessystem, 1588));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprachediesessystem, 300));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprachediesessystem, 1589));
            
            cmb_Installationsphase.SelectedIndex = 0;

            btn_Speichern.Content = TranslationNET6.GetText(_sprachediesessystem, 321);

            // Save starts disabled. In the shown handlers it becomes enabled only in the load
            // handler's finally block and is disabled again after a save.
            btn_Speichern.IsEnabled = false;

            // Initial state, so the first click on the load button builds the list instead of
            // navigating back.
            _mehrfachklicks = "erster_start";
        }
        #endregion
        #region "Methoden"
        /// <summary>
        /// Lädt die sortierten Inhalte des WSUS
        /// </summary>
        private void btn_Dateien_Laden_Click(object sender, RoutedEventArgs e)
        {
            String _sprachediesessystem = String.Empty;

            _sprachediesessystem = Tool.SpracheDiesesSystem();

            // Only the "erster_start" state draws cards. In the "zurück" state this block is
            // skipped, and the check at the end of the method handles the click instead.
            if (_mehrfachklicks == "erster_start")
            {
                // Without Sequenz.csv in %TEMP% there is no order to show, so only a toast appears
                // and grd_Ausgabe keeps whatever it already contained.
                if (!File.Exists(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv")))
                {
                    var toastContent = new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 627))
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1696));

                    toastContent.Show();
                }

                else
                {
                    // Kept for the finally block, which resets the taskbar progress state of the
                    // main window.
                    var win = System.Windows.Application.Current.MainWindow;
                    grd_Ausgabe.Children.Clear();
                    // Starts at -1 and is increased before use, so the first sequence entry gets
                    // row 0. It grows for every entry, including entries with no match in
                    // Updates.csv, which leaves an empty 150-unit gap at their position.
                    int _index = -1;
                    // All factors are 150, the height of one card. For row 2 the background starts
                    // at 40 + 300 = 340, the title at 360, the file line at 390, the size at 418
                    // and the link at 441.
                    int _faktorTextblock = 150;
                    int _faktorTitel = 150;
                    int _faktorVeröffentlicht = 150;
                    int _faktorGröße = 150;
                    int _faktorWeitereInformationen = 150;
                    int _faktorIcon = 150;
                    // Becomes false once a card has been built for the current entry, so later
                    // rows in Updates.csv with the same column 6 value add no second card. It is
                    // reset after each entry.
                    bool _weiter = true;
                    bool _istausnahme = false;
                    
                    List<String> _liste_sequenz = [];

                    try
                    {
                        using var sr1 = new StreamReader(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"));

                        // Only the first line of Sequenz.csv is used, because the unconditional
                        // break ends the loop after one pass. The whole order must therefore sit
                        // on a single semicolon-separated line.
                        String line1 = sr1.ReadLine();

                        while (line1 != null)
                        {
                            if (line1 != null)
                            {
                                try
                                {
                                    // Every field of that line becomes one entry, in file order,
                                    // and that order determines the vertical order of the cards.
                                    String[] _inhalt1 = line1.Split(';');

                                    _istausnahme = GWC_Functions.GWC_Functions.KBAusgeschlossen(_inhalt1[0]);

                                    foreach (var item in _inhalt1)
                                    {
                                        _liste_sequenz.Add(item);
                                    }
                                }

                                catch (Exception ex)
                                {
                                }
                            }
                            break;
                        }

                        sr1.Close();
                        sr1.Dispose();
                    }

                    catch (Exception ex)
                    {
                    }

                    List<String> _liste = [];

                    // The cards are drawn from the result of DeleteDoublicates, not from the raw
                    // field list.
                    _liste = GWC_Functions.GWC_Functions.DeleteDoublicates(_liste_sequenz);

                    try
                    {
                        foreach (var item in _liste)
                        {
                            _index++;

                            // Updates.csv is reopened for each sequence entry, and "using var"
                            // closes it at the end of each foreach pass. The path is built by
                            // concatenation, so the "Ziel" registry value must end with a path
                            // separator for this to find the file.
                            using var sr = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");

                            // This first line is overwritten by the ReadLine inside the loop
                            // before anything is compared, so the first row of Updates.csv is
                            // never matched.
                            String line = sr.ReadLine();

                            while (line != null)
                            {
                                line = sr.ReadLine();

                                if (line != null)
                                {
                                    try
                                    {
                                        String[] inhalt = line.Split(';');

                                        // Matches the sequence entry against column 6 of the row.
                                        // Both operands of & are evaluated, and a card is built
                                        // only while _weiter is still true for this entry.
                                        if ((item == inhalt[6]) & _weiter)
                                        {
                                            #region "Einmalige Erstellungen"
                                            Wpf.Ui.Controls.Button btn_Sortieren = new Wpf.Ui.Controls.Button();
                                            btn_Sortieren.Appearance = ControlAppearance.Primary;
                                            btn_Sortieren.HorizontalAlignment = System.Windows.HorizontalAlignment.Center;
                                            btn_Sortieren.Icon = new Wpf.Ui.Controls.SymbolIcon() { Symbol = SymbolRegular.PanelLeftExpand24 };
                                            // The name "kb_" plus the column 6 value is how
                                            // btn_Sortieren_Click learns which entry to move. It
                                            // strips the prefix again, so this naming must match
                                            // there.
                                            btn_Sortieren.Name = "kb_" + inhalt[6];
                                            btn_Sortieren.Click += btn_Sortieren_Click;

                                            // The button is wrapped in an InlineUIContainer and
                                            // placed as the content of a Label, which is then
                                            // positioned in grid column 2.
                                            InlineUIContainer inlineUiContainerAuswahlJaNein = new InlineUIContainer(btn_Sortieren)
                                            {
                                                BaselineAlignment = System.Windows.BaselineAlignment.Center
                                            };
                                            
                                            Label Hilfslabel = new Label();
                                            Hilfslabel.Content = inlineUiContainerAuswahlJaNein;
                                            Hilfslabel.HorizontalAlignment = System.Windows.HorizontalAlignment.Center;
                                            // Uses the title offset, so the move button lines up
                                            // vertically with the card's title (60 + 150 × row).
                                            Hilfslabel.Margin = new System.Windows.Thickness(0, 60 + _faktorTitel * _index, 25, 0);
                                            Hilfslabel.FontFamily = new FontFamily("Segoe UI");
                                            Hilfslabel.FontSize = 14;
                                            Hilfslabel.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            // An empty background panel spanning three columns.
                                            // Its height of 135 within a 150-unit row leaves a
                                            // 15-unit gap between cards.
                                            TextBlock TextBlock = new TextBlock();
                                            TextBlock.Text = "";
                                            TextBlock.Name = "txt_" + inhalt[6];
                                            TextBlock.TextWrapping = TextWrapping.Wrap;
                                            TextBlock.VerticalAlignment = VerticalAlignment.Top;
                                            TextBlock.Background = (Brush)System.Windows.Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                                            TextBlock.Height = 135;
                                            TextBlock.Margin = new System.Windows.Thickness(0, 40 + _faktorTextblock * _index, 0, 295);

                                            Label Icon = new Label();
                                            Icon.Content = "\uE777";
                                            Icon.Margin = new System.Windows.Thickness(15, 63 + _faktorIcon * _index, 0, 0);
                                            Icon.FontFamily = new FontFamily("Segoe Fluent Icons");
                                            Icon.FontSize = 14;
                                            Icon.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label Titel = new Label();
                                            // Column 8 is shown unchanged here. The redraw in
                                            // btn_Sortieren_Click puts "KB " in front of the same
                                            // value.
                                            Titel.Content = inhalt[8];
                                            Titel.Margin = new System.Windows.Thickness(50, 60 + _faktorTitel * _index, 0, 0);
                                            Titel.FontFamily = new FontFamily("Segoe UI");
                                            Titel.FontSize = 14;
                                            Titel.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                            Label Datei = new Label();
                                            // Column 0 holds the file name, shown after text 495
                                            // and also used below to find the file for the size.
                                            Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 495) + inhalt[0];
                                            Datei.Margin = new System.Windows.Thickness(50, 90 + _faktorVeröffentlicht * _index, 0, 0);
                                            Datei.FontSize = 14;
                                            Datei.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            Label Größe = new Label();

                                            try
                                            {
                                                // Opens the file named in column 0 inside the "Ziel"
                                                // folder. The size is bytes / 1024 / 1024 rounded to
                                                // one decimal: 1,572,864 bytes gives 1.5 MB.
                                                FileInfo fi = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + inhalt[0]);

                                                Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round((double)fi.Length / 1024 / 1024, 1).ToString() + " MB";
                                            }
                                            catch (Exception ex)
                                            {
                                                // FileInfo.Length throws when the file does not
                                                // exist, so a missing download shows text 1601
                                                // instead of a size, and the card is still built.
                                                Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 1601);
                                            }

                                            Größe.Margin = new System.Windows.Thickness(50, 118 + _faktorGröße * _index, 0, 0);
                                            Größe.FontSize = 14;
                                            Größe.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                            Wpf.Ui.Controls.Hyperlink WeitereInformationen = new Wpf.Ui.Controls.Hyperlink();
                                            WeitereInformationen.FontSize = 14;
                                            WeitereInformationen.Content = TranslationNET6.GetText(_sprachediesessystem, 501);
                                            WeitereInformationen.VerticalAlignment = VerticalAlignment.Top;
                                            WeitereInformationen.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
                                            WeitereInformationen.Foreground = (Brush)System.Windows.Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                                            WeitereInformationen.Margin = new System.Windows.Thickness(39, 141 + _faktorWeitereInformationen * _index, 0, 0);
                                            // Column 9 supplies the link target. A row with fewer
                                            // than ten fields throws here or earlier and is
                                            // reported by the catch below for that row only.
                                            WeitereInformationen.NavigateUri = inhalt[9];

                                            // The background spans all three columns. The text
                                            // labels share column 0 and are separated by their top
                                            // margins, while the button label sits in column 2.
                                            Grid.SetColumnSpan(TextBlock, 3);
                                            Grid.SetColumn(Icon, 0);
                                            Grid.SetColumn(Titel, 0);
                                            Grid.SetColumn(Datei, 0);
                                            Grid.SetColumn(Größe, 0);
                                            Grid.SetColumn(WeitereInformationen, 0);
                                            Grid.SetColumn(Hilfslabel, 2);
                                            
                                            // The background TextBlock is added first because,
                                            // without ZIndex values, later Grid children are drawn
                                            // on top of earlier ones.
                                            grd_Ausgabe.Children.Add(TextBlock);
                                            grd_Ausgabe.Children.Add(Icon);
                                            grd_Ausgabe.Children.Add(Titel);
                                            grd_Ausgabe.Children.Add(Datei);
                                            grd_Ausgabe.Children.Add(Größe);
                                            grd_Ausgabe.Children.Add(WeitereInformationen);
                                            grd_Ausgabe.Children.Add(Hilfslabel);
                                            #endregion

                                            // Blocks further cards for this entry until the
                                            // Updates.csv scan finishes.
                                            _weiter = false;
                                        }
                                    }

                                    catch (Exception ex)
                                    {
                                        // A failing row is written to the event log as Information
                                        // and shown in a toast. Reading then continues with the
                                        // next row, so one bad row can produce several toasts.
                                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                                        var toastContent = new ToastContentBuilder()
                                            .AddArgument("action", "viewConversation")
                                            .AddArgument("conversationId", 9813)
                                            .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                            .AddText(ex.Message);

                                        toastContent.Show();
                                    }
                                }
                            }

                            // Reset after the whole file has been scanned, so the next entry can
                            // produce its own card.
                            _weiter = true;
                        }
                    }

                    catch (Exception ex)
                    {
                        // Reached when, for example, Updates.csv cannot be opened. The remaining
                        // entries are not drawn, but the finally block still runs.
                        EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                        var toastContent = new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                            .AddText(ex.Message);

                        toastContent.Show();
                    }

                    finally
                    {
                        // The finally block runs after success and after errors alike, so Save is
                        // enabled and the completion toast (text 1691) is shown even when cards
                        // are missing.
                        btn_Speichern.IsEnabled = true;

                        grd_Ausgabe.UpdateLayout();
                        // Clears any taskbar progress indicator on the main window.
                        win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

                        var toastContent2 = new ToastContentBuilder()
                            .AddArgument("action", "viewConversation")
                            .AddArgument("conversationId", 9813)
                            .AddText(TranslationNET6.GetText(_sprachediesessystem, 627))
                            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1691) + ".");

                        toastContent2.Show();
                    }
                }
            }

            // A separate check rather than an else. When the state is "erster_start" it is false,
            // and after a save it switches the state back and leaves the page.
            if (_mehrfachklicks == "zurück")
            {
                _mehrfachklicks = "erster_start";
                // The navigation service comes from the application's service container and opens
                // step 1.
                var navigationService = App.GetService<Wpf.Ui.Contracts.INavigationService>();
                navigationService.Navigate(typeof(InstallationssequenzSchritt1));
            }
        }

        /// <summary>
        /// Fügt den umgeschalteten Eintrag zur Auswahlliste hinzu bzw. entfernt ihn daraus.
        /// </summary>
        private void ToggleSwitch_Toggled(object sender, EventArgs e)
        {
            // The sender is cast directly. The null check below only guards against a null sender,
            // because a sender of another type would already throw here.
            Wpf.Ui.Controls.ToggleSwitch toggleSwitch = (Wpf.Ui.Controls.ToggleSwitch)sender;

            String _sprachediesessystem = String.Empty;

            _sprachediesessystem = Tool.SpracheDiesesSystem();

            if (toggleSwitch != null)
            {
                if (toggleSwitch.IsChecked == true)
                {
                    // Adds the switch name on every switch-on, and Remove below deletes only its
                    // first occurrence.
                    _auswahleinträge.Add(toggleSwitch.Name);

                    // Text 400 labels the on state and text 401 the off state.
                    toggleSwitch.Content = TranslationNET6.GetText(_sprachediesessystem, 400);
                }

                else
                {
                    _auswahleinträge.Remove(toggleSwitch.Name);

                    toggleSwitch.Content = TranslationNET6.GetText(_sprachediesessystem, 401);
                }
            }
        }
        /// <summary>
        /// Sortiert die gewählten Datei zwischen dem Button der gedrückt wurde + dem Button in der Zeile darüber.
        /// </summary>
        private async void btn_Sortieren_Click(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;

            _sprachediesessystem = Tool.SpracheDiesesSystem();

            List<String> _aktuellereihenfolge = [];
            List<String> _neuereihenfolge = [];

            String _temp = String.Empty;

            String _suchwert = String.Empty;
            String _alterwert = String.Empty;

            int _index = -1;
            int i = 0;
            int k = 0;

            Wpf.Ui.Controls.Button btn = (Wpf.Ui.Controls.Button)sender;

            if (btn != null)
            {
                // Button names have the form "kb_" plus the entry value, set when the cards are
                // built. Removing the prefix gives the value to look for in Sequenz.csv.
                _suchwert = btn.Name;

                _suchwert = _suchwert.Replace("kb_", "");
            }

            try
            {
                // Like the load handler, only the first line is read, because the reader is closed
                // and the loop breaks after one pass.
                using var sr = new StreamReader(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"));

                String line = sr.ReadLine();

                while (line != null)
                {
                    if (line != null)
                    {
                        try
                        {
                            String[] values = line.Split(';');

                            foreach (var item in values)
                            {
                                _aktuellereihenfolge.Add(item);
                            }
                        }

                        catch (Exception ex)
                        {
                        }
                    }
                    sr.Close();
                    sr.Dispose();

                    break;
                }
            }

            catch (Exception ex)
            {
            }

            // i becomes the position of the first occurrence of the clicked entry. If the entry is
            // not found, i keeps its start value 0.
            foreach (var item in _aktuellereihenfolge)
            {
                _index++;

                if (item == _suchwert)
                {
                    i = _index;
                    break;
                }
            }

            _index = -1;

            // Finds the entry directly above the clicked one, so k is always i − 1 and _alterwert
            // is the value that will move down.
            foreach (var item in _aktuellereihenfolge)
            {
                _index++;

                if (_index == i - 1)
                {
                    _alterwert = item;
                    k = _index;
                    break;
                }
            }

            _index = -1;
            
            // Covers two cases: the clicked entry is already first, and the entry was not found.
            // Either way nothing is rewritten or redrawn.
            if (i == 0)
            {
                return;
            }

            // Swaps positions i − 1 and i and copies everything else. For [A,B,C,D] with C clicked
            // (i = 2, k = 1): index 0 adds A, index 1 adds C, index 2 adds B, index 3 adds D,
            // giving [A,C,B,D].
            foreach (var item in _aktuellereihenfolge)
            {
                _index ++;

                // Because k = i − 1, this copies only the entries before the swapped pair.
                if ((_index < i) & (_index < k))
                {
                    _neuereihenfolge.Add(item);
                }

                if (_index == i - 1)
                {
                    _neuereihenfolge.Add(_suchwert);
                }

                // k + 1 equals i, so the displaced entry takes the clicked entry's former
                // position.
                if (_index == k + 1)
                {
                    _neuereihenfolge.Add(_alterwert);
                }

                // Copies only the entries after the swapped pair.
                if ((_index > i) & (_index > k))
                {
                    _neuereihenfolge.Add(item);
                }
            }

            List<String> _liste_einträge = new List<String>();

            String _einträge = String.Empty;

            // Rebuilds the semicolon-joined line for Sequenz.csv and, in parallel, the list used
            // for redrawing. Any "kb_" prefix is removed from both.
            foreach (var item in _neuereihenfolge)
            {
                // An empty _einträge marks the first item, so no separator is written in front of
                // it.
                if (_einträge == "")
                {
                    _einträge = item.Replace("kb_", "");
                    _liste_einträge.Add(item.Replace("kb_", ""));
                }

                else
                {
                    _einträge = _einträge + ";" + item.Replace("kb_", "");
                    _liste_einträge.Add(item.Replace("kb_", ""));
                }
            }

            // The old file is deleted first, so the append-mode writer below starts a fresh file
            // that contains only the new line.
            if (File.Exists(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv")))
            {
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"));
            }

            // Created outside the try block so that the outer finally block can dispose it on
            // every path.
            StreamWriter sw = new StreamWriter(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"), true, Encoding.UTF8);

            try
            {
                sw.WriteLine(_einträge);

                sw.Close();
                sw.Dispose();

                _einträge = "";

                _aktuellereihenfolge.Clear();
                _neuereihenfolge.Clear();

                var win = System.Windows.Application.Current.MainWindow;
                grd_Ausgabe.Children.Clear();
                // i is reused as the row counter for the redraw, starting at -1 just like _index
                // in the load handler.
                i = -1;
                int _faktorTextblock = 150;
                int _faktorTitel = 150;
                int _faktorVeröffentlicht = 150;
                int _faktorGröße = 150;
                int _faktorWeitereInformationen = 150;
                int _faktorIcon = 150;
                bool _weiter = true;
                bool _istausnahme = false;

                try
                {
                    // Redraws every card from the new order. Unlike the load handler, no duplicate
                    // removal is applied, and each card's offsets use the same 150-unit rows.
                    foreach (var item in _liste_einträge)
                    {
                        i++;

                        using var sr = new StreamReader(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + "Updates.csv");

                        String line = sr.ReadLine();

                        while (line != null)
                        {
                            line = sr.ReadLine();

                            if (line != null)
                            {

                                try
                                {
                                    String[] values = line.Split(';');

                                    if ((item == values[6]) & _weiter)
                                    {
                                        #region "Einmalige Erstellungen"
                                        Wpf.Ui.Controls.Button btn_Sortieren = new Wpf.Ui.Controls.Button();
                                        btn_Sortieren.Appearance = ControlAppearance.Primary;
                                        btn_Sortieren.HorizontalAlignment = System.Windows.HorizontalAlignment.Center;
                                        btn_Sortieren.Icon = new Wpf.Ui.Controls.SymbolIcon() { Symbol = SymbolRegular.PanelLeftExpand24 };
                                        btn_Sortieren.Name = "kb_" + values[6];
                                        btn_Sortieren.Click += btn_Sortieren_Click;

                                        InlineUIContainer inlineUiContainerAuswahlJaNein = new InlineUIContainer(btn_Sortieren)
                                        {
                                            BaselineAlignment = System.Windows.BaselineAlignment.Center
                                        };


                                        Label Hilfslabel = new Label();
                                        Hilfslabel.Content = inlineUiContainerAuswahlJaNein;
                                        // Unlike the load handler, the label holding the button is
                                        // not centred horizontally.
                                        Hilfslabel.Margin = new System.Windows.Thickness(0, 60 + _faktorTitel * i, 25, 0);
                                        Hilfslabel.FontFamily = new FontFamily("Segoe UI");
                                        Hilfslabel.FontSize = 14;
                                        Hilfslabel.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                        TextBlock TextBlock = new TextBlock();
                                        TextBlock.Text = "";
                                        TextBlock.Name = "txt_" + values[6];
                                        TextBlock.TextWrapping = TextWrapping.Wrap;
                                        TextBlock.VerticalAlignment = VerticalAlignment.Top;
                                        TextBlock.Background = (Brush)System.Windows.Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                                        TextBlock.Height = 135;
                                        TextBlock.Margin = new System.Windows.Thickness(0, 40 + _faktorTextblock * i, 0, 295);

                                        Label Icon = new Label();
                                        Icon.Content = "\uE777";
                                        Icon.Margin = new System.Windows.Thickness(15, 63 + _faktorIcon * i, 0, 0);
                                        Icon.FontFamily = new FontFamily("Segoe Fluent Icons");
                                        Icon.FontSize = 14;
                                        Icon.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                        Label Titel = new Label();
                                        // Here the title carries the "KB " prefix, unlike the
                                        // cards drawn by the load handler.
                                        Titel.Content = "KB " + values[8];
                                        Titel.Margin = new System.Windows.Thickness(50, 60 + _faktorTitel * i, 0, 0);
                                        Titel.FontFamily = new FontFamily("Segoe UI");
                                        Titel.FontSize = 14;
                                        Titel.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorPrimaryBrush"];

                                        Label Datei = new Label();
                                        Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 495) + values[0];
                                        Datei.Margin = new System.Windows.Thickness(50, 90 + _faktorVeröffentlicht * i, 0, 0);
                                        Datei.FontSize = 14;
                                        Datei.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                        Label Größe = new Label();

                                        try
                                        {
                                            FileInfo fi1 = new FileInfo(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + values[0]);

                                            Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 353) + ": " + Math.Round((double)fi1.Length / 1024 / 1024, 1).ToString() + " MB";
                                        }
                                        catch (Exception ex)
                                        {
                                            Größe.Content = TranslationNET6.GetText(_sprachediesessystem, 1601);
                                        }

                                        Größe.Margin = new System.Windows.Thickness(50, 118 + _faktorGröße * i, 0, 0);
                                        Größe.FontSize = 14;
                                        Größe.Foreground = (Brush)System.Windows.Application.Current.Resources["TextFillColorTertiaryBrush"];

                                        Wpf.Ui.Controls.Hyperlink WeitereInformationen = new Wpf.Ui.Controls.Hyperlink();
                                        WeitereInformationen.FontSize = 14;
                                        WeitereInformationen.Content = TranslationNET6.GetText(_sprachediesessystem, 501);
                                        WeitereInformationen.VerticalAlignment = VerticalAlignment.Top;
                                        WeitereInformationen.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
                                        WeitereInformationen.Foreground = (Brush)System.Windows.Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                                        WeitereInformationen.Margin = new System.Windows.Thickness(39, 141 + _faktorWeitereInformationen * i, 0, 0);
                                        WeitereInformationen.NavigateUri = values[9];

                                        Grid.SetColumnSpan(TextBlock, 3);
                                        Grid.SetColumn(Icon, 0);
                                        Grid.SetColumn(Titel, 0);
                                        Grid.SetColumn(Datei, 0);
                                        Grid.SetColumn(Größe, 0);
                                        Grid.SetColumn(WeitereInformationen, 0);
                                        Grid.SetColumn(Hilfslabel, 2);

                                        grd_Ausgabe.Children.Add(TextBlock);
                                        grd_Ausgabe.Children.Add(Icon);
                                        grd_Ausgabe.Children.Add(Titel);
                                        grd_Ausgabe.Children.Add(Datei);
                                        grd_Ausgabe.Children.Add(Größe);
                                        grd_Ausgabe.Children.Add(WeitereInformationen);
                                        grd_Ausgabe.Children.Add(Hilfslabel);
                                        #endregion

                                        _weiter = false;
                                    }
                                }

                                catch (Exception ex)
                                {
                                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                                    var toastContent = new ToastContentBuilder()
                                        .AddArgument("action", "viewConversation")
                                        .AddArgument("conversationId", 9813)
                                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                                        .AddText(ex.Message);

                                    toastContent.Show();
                                }
                            }
                        }
                        // Closes Updates.csv after each entry's scan, before the next entry
                        // reopens it.
                        sr.Close();
                        sr.Dispose();

                        _weiter = true;
                    }
                    // Leaving with return still runs the inner finally block (completion toast)
                    // and the outer one (writer disposal).
                    return;
                }

                catch (Exception ex)
                {
                    // An error that stops the redraw, such as an unreadable Updates.csv, is logged
                    // and shown in a toast. The cards drawn up to that point stay visible.
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                    var toastContent = new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                        .AddText(ex.Message);

                    toastContent.Show();

                    return;
                }

                finally
                {
                    // Runs on success and on error, so the completion toast with text 1697 appears
                    // in both cases.
                    _liste_einträge.Clear();

                    grd_Ausgabe.UpdateLayout();

                    win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

                    var toastContent2 = new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 627))
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1697) + ".");

                    toastContent2.Show();
                }
            }

            finally
            {
                // Runs on every path out of the method after the writer was created, including the
                // early returns above.
                if(sw != null)
                {
                    sw.Dispose();
                }
            }
        }
        /// <summary>
        /// Speichert die Sequenz auf dem Dateisystem.
        /// </summary>
        private async void btn_Speichern_Click(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;

            _sprachediesessystem = Tool.SpracheDiesesSystem();

            // The checks run in a fixed order and each one stops at its first failure with a
            // toast: file name, existing file, phase, KB number, digits only, title, description,
            // link.
            if (txt_Datei.Text == "")
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1704));

                toastContent.Show();

                return;
            }

            // The target is "Ziel" plus the entered name with the ".seq" extension. Path.Combine
            // is used here, so the registry value needs no trailing separator for this check.
            if(File.Exists(Path.Combine(Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel"), txt_Datei.Text + ".seq")))
            {
                
                // An existing file is reported three ways: an event log entry, a toast and a
                // dialog.
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1710) + txt_Datei.Text + ".seq" + TranslationNET6.GetText(_sprachediesessystem, 1711), EventLogEntryType.Information);

                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1710) + txt_Datei.Text + ".seq" + TranslationNET6.GetText(_sprachediesessystem, 1711) + " " + TranslationNET6.GetText(_sprachediesessystem, 1712));

                toastContent.Show();

                Wpf.Ui.Controls.MessageBox uiMessageBox = new Wpf.Ui.Controls.MessageBox
                {
                    Title = "Information",
                    Content = TranslationNET6.GetText(_sprachediesessystem, 1710) + txt_Datei.Text + ".seq" + TranslationNET6.GetText(_sprachediesessystem, 1711) + " " + TranslationNET6.GetText(_sprachediesessystem, 1712),
                    PrimaryButtonText = TranslationNET6.GetText(_sprachediesessystem, 1425)
                };

                // Result blocks until the dialog closes. The results "Primary" and "None" end the
                // handler, and any other result continues with the checks below.
                var result3 = uiMessageBox.ShowDialogAsync(true);

                if (result3.Result.ToString() == "Primary")
                {
                    return;
                }

                else if (result3.Result.ToString() == "None")
                {
                    return;
                }
            }

            // Comparing with text 533 rejects the first combo entry, which is also the default
            // selection set in the constructor and after each save.
            if (cmb_Installationsphase.Text == TranslationNET6.GetText(_sprachediesessystem, 533))
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1705));

                toastContent.Show();

                return;
            }

            if (txt_KBNummer.Text == "")
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1706));

                toastContent.Show();

                return;
            }
            
            String _kbnummer = String.Empty;
            
            _kbnummer = txt_KBNummer.Text;

            // Empty input has already been rejected above, so this check only ensures that every
            // character is a digit. "5034441" passes, while "KB5034441" fails and produces text
            // 1713.
            bool nurNumerisch = Regex.IsMatch(_kbnummer, @"^[0-9]*$");

            if (!nurNumerisch)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1713), EventLogEntryType.Information);

                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1713));

                toastContent.Show();

                return;
            }

            if (txt_Titel.Text == "")
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1707));

                toastContent.Show();

                return;
            }

            if (txt_Beschreibung.Text == "")
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1708));

                toastContent.Show();

                return;
            }

            // The link is only checked for being non-empty. Its format is not validated.
            if (txt_Link.Text == "")
            {
                var toastContent = new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                    .AddText(TranslationNET6.GetText(_sprachediesessystem, 1709));

                toastContent.Show();

                return;
            }

            // The control values are copied into locals before Task.Run because WPF controls may
            // only be accessed from the UI thread that created them.
            String _datei = String.Empty;
            String _phase = String.Empty;
            String _beschreibung = String.Empty;
            String _titel = String.Empty;
            String _link = String.Empty;

            // The ".seq" extension is added here, so the user enters only the base name.
            _datei = txt_Datei.Text + ".seq";
            _phase = cmb_Installationsphase.Text;
            _beschreibung = txt_Beschreibung.Text;
            _titel = txt_Titel.Text;
            _link = txt_Link.Text;

            // The write runs on a thread pool thread. The await resumes on the UI thread, so the
            // control resets below can touch the page directly.
            await Task.Run(() =>
            {
                GWC_Functions.GWC_Functions.Sequenz_schreiben(_datei, _phase, _beschreibung, _kbnummer, _titel, _link);
            });

            // Switches the page to "zurück", so the next click on the load button returns to step
            // 1 instead of redrawing.
            _mehrfachklicks = "zurück";
            grd_Ausgabe.Children.Clear();
            txt_Datei.Text = "";
            txt_Beschreibung.Text = "";
            txt_KBNummer.Text = "";
            txt_Titel.Text = "";
            txt_Link.Text = "";
            cmb_Installationsphase.SelectedIndex = 0;

            // Saving again requires a new load, because the load handler is what enables this
            // button.
            btn_Speichern.IsEnabled = false;

            // Sequenz.csv is removed only after the awaited write has returned, so the prepared
            // order no longer exists once the sequence is saved.
            if (File.Exists(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv")))
            {
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("temp"), "Sequenz.csv"));
            }

            // Success is recorded in the event log with text 1700 and announced with the same text
            // in a toast.
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1700), EventLogEntryType.Information);

            var toastContent2 = new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 627))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1700));

            toastContent2.Show();
        }
        #endregion
    }
}
