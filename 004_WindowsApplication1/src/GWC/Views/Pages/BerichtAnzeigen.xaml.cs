/*
 * Shows update entries read from Infos.txt in the user's temp folder as stacked cards in the grid
 * grd_Ausgabe. The constructor sets the first localized status and button texts. The
 * btn_DatenLaden handler clears the grid, waits one second off the UI thread, then reads the file
 * line by line: it splits each row on semicolons and builds one card of labels and a hyperlink per
 * row. A row that fails is reported through the event log and a toast and skipped, while a failure
 * opening or reading the file ends the load. At the end the progress indicators are reset, the
 * status label gets a localized timestamp, and a completion toast is shown.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net.NetworkInformation;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Resources;
using System.Windows.Threading;
using Wpf.Ui.Controls;
using Microsoft.Toolkit.Uwp.Notifications;
using GWC.ViewModels.Pages;
using GWC.Klassen;

namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaktionslogik für Bericht_anzeigen.xaml
    /// </summary>
    public partial class BerichtAnzeigen : INavigableView<Bericht_anzeigen>
    {
        /// <summary>
        /// Injected view model, reachable from XAML bindings because the page itself is the
        /// DataContext.
        /// </summary>
        public Bericht_anzeigen ViewModel { get; }
        public BerichtAnzeigen(Bericht_anzeigen viewModel)
        {
            ViewModel = viewModel;
            // With the page as its own DataContext, XAML bindings resolve against the page, so
            // view-model values are reached through the ViewModel property.
            DataContext = this;
            // Must run before the next lines, because lbl_Status and btn_Aktion are only assigned
            // once the XAML has been loaded.
            InitializeComponent();

            string Sprache = string.Empty;
            Sprache = Tool.SpracheDiesesSystem();
            // Texts are looked up by numeric id for the system language returned by
            // Tool.SpracheDiesesSystem; the handler uses the same language code for every text it
            // shows.
            lbl_Status.Content = LangNET6.TranslationNET6.GetText(Sprache, 1628);
            btn_Aktion.Content = LangNET6.TranslationNET6.GetText(Sprache, 1551);
        }

        private List<String> _auswahleinträge = new List<String>();


        /// <summary>
        /// Runs on the UI thread; the await lets the cleared grid and the progress state show
        /// before the pause, and everything after it continues on the UI thread, where the controls
        /// must be created.
        /// </summary>
        private async void btn_DatenLaden(object sender, RoutedEventArgs e)
        {
            string Sprache = string.Empty;
            Sprache = Tool.SpracheDiesesSystem();

            // Label am längsten Test
            // Label inhalt

            int AbstandOben = 260;  // Header
            // Every row offset is 260 px, the height of one card slot, so entry i starts 260*i
            // below entry 0; the per-label constants (60, 90, 119, 148 ...) place the lines of one
            // card about 29 px apart.
            int AbstandOben1 = 260; // Content Auswahl
            int AbstandOben2 = 260; // Content Auswahl
            int AbstandOben3 = 260; // Content Auswahl
            int AbstandOben4 = 260; // Content Auswahl
            int AbstandOben5 = 260; // Content Auswahl
            int AbstandOben6 = 260; // Content Auswahl
            // A 250 px card background inside a 260 px slot leaves a 10 px gap between cards.
            int AbstandOben7 = 250; // Content inhalt Hyperlink

            // Starts at -1 and is incremented before any control is built, so the first processed
            // row gets slot 0.
            int i = -1;
            bool existiertnicht = true;
            string What = string.Empty;

            // BUTTON AKTION
            pgr_Status.IsIndeterminate = true;
            btn_Aktion.Content = LangNET6.TranslationNET6.GetText(Sprache, 1551);

            var ParentWindow = Application.Current.MainWindow;
            ParentWindow.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;

            grd_Ausgabe.Children.Clear();
            // The sleep runs on a thread-pool thread, so the window stays responsive during the
            // one-second pause.
            await Task.Run(() => { Thread.Sleep(1000); });

            // HIER BEGINNT DIE LESEANGELEGENHEIT 
            List<String> WindowsUpdate = new List<String>();

            try
            {
                // A missing file throws here and lands in the outer catch, so no cards are built.
                StreamReader reader = new StreamReader(Environment.GetEnvironmentVariable("temp") + Path.DirectorySeparatorChar + "Infos.txt");
                // This first line is read but never processed: the loop reads the next line before
                // using one, so only the second and later lines become cards.
                string zeile = reader.ReadLine();

                while (zeile != null)
                {
                    zeile = reader.ReadLine();
                    if (zeile == null)
                    {
                        break;
                    }
                    if (zeile != null)
                    {
                        try
                        {
                            // Fields are used by position: 1 info text, 2 link target, 3 name, 4
                            // description, 5 and 6 file paths, 7 date. Every index up to 7 is read
                            // before any control is added to the grid, so a row with fewer than
                            // eight fields throws IndexOutOfRangeException into the inner catch
                            // and leaves no partial card.
                            string[] WSUSContentResults = zeile.Split(";");        // Eingelesenes Array wieder zurück auf ein Array
                            // Für Label von Beschreibung
                            What = WSUSContentResults[4];

                            i += 1;
                            // Label vorhanden?
                            var labelExists = new System.Windows.Controls.TextBlock();
                            labelExists.Text = "";
                            // WPF only accepts a Name that is a valid identifier, so characters
                            // such as dots, dashes or spaces are replaced with underscores.
                            labelExists.Name = "txt_" + System.Text.RegularExpressions.Regex.Replace(WSUSContentResults[6], "[^A-Za-z0-9_]", "_");
                            labelExists.TextWrapping = TextWrapping.Wrap;
                            labelExists.VerticalAlignment = VerticalAlignment.Top;
                            labelExists.Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                            labelExists.Height = AbstandOben7; //250
                            // For i = 2 the card background starts 260*2+40 = 560 px from the top
                            // of the grid.
                            labelExists.Margin = new Thickness(0, (AbstandOben * (i)) + 40, 0, 295);

                            var label_UpdateIcon = new System.Windows.Controls.Label();
                            label_UpdateIcon.Content = "\uE777";
                            label_UpdateIcon.Margin = new Thickness(15, 63 + AbstandOben6 * (i), 0, 0);
                            label_UpdateIcon.FontFamily = new FontFamily("Segoe Fluent Icons");
                            label_UpdateIcon.FontSize = 14;
                            label_UpdateIcon.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                            var label_UpdateName = new System.Windows.Controls.Label();
                            label_UpdateName.Content = WSUSContentResults[3];
                            label_UpdateName.Margin = new Thickness(50, 60 + AbstandOben1 * (i), 0, 0);
                            label_UpdateName.FontFamily = new FontFamily("Segoe UI");
                            label_UpdateName.FontSize = 14;
                            label_UpdateName.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                            var label_UpdateBeschreibung = new System.Windows.Controls.Label();
                            try
                            {
                                // Substring(0, 150) throws ArgumentOutOfRangeException when the
                                // text is shorter than 150 characters, and the catch then shows it
                                // whole. A 300-character description shows 150 characters plus
                                // "...", an 80-character one shows all 80, and one of exactly 150
                                // still gets "..." appended.
                                label_UpdateBeschreibung.Content = What.Substring(0, 150) + "...";
                            }
                            catch (Exception e5)
                            {
                                label_UpdateBeschreibung.Content = What.Substring(0, What.Length);
                            }
                            label_UpdateBeschreibung.Margin = new Thickness(50, 90 + AbstandOben2 * (i), 0, 0);
                            label_UpdateBeschreibung.FontSize = 14;
                            label_UpdateBeschreibung.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
                            // The tooltip carries the full description, even where the label text
                            // is cut.
                            label_UpdateBeschreibung.ToolTip = WSUSContentResults[4];

                            var label_UpdateInfo = new System.Windows.Controls.Label();
                            label_UpdateInfo.Content = LangNET6.TranslationNET6.GetText(Sprache, 325) + " " + WSUSContentResults[1];
                            label_UpdateInfo.Margin = new Thickness(50, 119 + AbstandOben2 * (i), 0, 0);
                            label_UpdateInfo.FontSize = 14;
                            label_UpdateInfo.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                            var label_UpdateDatum = new System.Windows.Controls.Label();
                            label_UpdateDatum.Content = LangNET6.TranslationNET6.GetText(Sprache, 335) + ": " + WSUSContentResults[7];
                            label_UpdateDatum.Margin = new Thickness(50, 148 + AbstandOben3 * (i), 0, 0);
                            label_UpdateDatum.FontSize = 14;
                            label_UpdateDatum.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                            var label_UpdateArch = new System.Windows.Controls.Label();
                            // Only the file-name part of the path in field 6 is shown; field 5 is
                            // shortened the same way below.
                            label_UpdateArch.Content = LangNET6.TranslationNET6.GetText(Sprache, 116) + " " + System.IO.Path.GetFileName(WSUSContentResults[6]);
                            label_UpdateArch.Margin = new Thickness(50, 177 + AbstandOben2 * (i), 0, 0);
                            label_UpdateArch.FontSize = 14;
                            label_UpdateArch.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                            var label_UpdateCAB = new System.Windows.Controls.Label();
                            label_UpdateCAB.Content = LangNET6.TranslationNET6.GetText(Sprache, 22) + " " + System.IO.Path.GetFileName(WSUSContentResults[5]);
                            label_UpdateCAB.Margin = new Thickness(50, 206 + AbstandOben2 * (i), 0, 0);
                            label_UpdateCAB.FontSize = 14;
                            label_UpdateCAB.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                            var label_UpdateSize = new System.Windows.Controls.Label();
                            // Gibt die Größe in MB
                            try
                            {
                                // Es kann vorkommen, dass eine Datei nicht vorhanden ist, da es für einen Client, welcher noch nicht aktualisiert wurde, noch nicht ersichtlich gibt.
                                // Es wird nochmal die Dateigröße im Lokalen Speicher überprüft.
                                FileInfo fi = new System.IO.FileInfo(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + System.IO.Path.GetFileName(WSUSContentResults[5]));
                                // FileInfo does not check that the file exists; reading Length
                                // throws FileNotFoundException when it is absent, and the catch
                                // shows a fallback text. The registry value is joined to the file
                                // name with no separator, so it must already end with one. Bytes
                                // become MB with one decimal: 1,572,864 / 1024 / 1024 = 1.5 MB.
                                label_UpdateSize.Content = LangNET6.TranslationNET6.GetText(Sprache, 353) + ": " + Math.Round(fi.Length / 1024.0 / 1024.0, 1) + " MB";
                                fi = null;
                            }
                            catch (Exception e3)
                            {
                                // Also reached when the registry value cannot be read, so the card
                                // is still built without a size.
                                label_UpdateSize.Content = LangNET6.TranslationNET6.GetText(Sprache, 1601);
                            }
                            label_UpdateSize.Margin = new Thickness(50, 235 + AbstandOben4 * (i), 0, 0);
                            label_UpdateSize.FontSize = 14;
                            label_UpdateSize.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                            var hl = new Wpf.Ui.Controls.Hyperlink();
                            hl.FontSize = 14;
                            hl.Content = LangNET6.TranslationNET6.GetText(Sprache, 501);
                            hl.VerticalAlignment = VerticalAlignment.Top;
                            hl.HorizontalAlignment = HorizontalAlignment.Left;
                            hl.Foreground = (SolidColorBrush)Application.Current.Resources["AccentTextFillColorPrimaryBrush"];
                            hl.Margin = new Thickness(39, 257 + AbstandOben5 * (i), 0, 0);
                            // The link target is taken from field 2 as it stands.
                            hl.NavigateUri = WSUSContentResults[2];

                            // All controls of a card share column 0 and are placed only by their
                            // top margins; only the background TextBlock spans three columns so it
                            // stretches behind the whole row.
                            Grid.SetColumnSpan(labelExists, 3);
                            Grid.SetColumn(label_UpdateIcon, 0);
                            Grid.SetColumn(label_UpdateName, 0);
                            Grid.SetColumn(label_UpdateDatum, 0);
                            Grid.SetColumn(label_UpdateSize, 0);
                            Grid.SetColumn(label_UpdateInfo, 0);
                            Grid.SetColumn(label_UpdateCAB, 0);
                            Grid.SetColumn(label_UpdateArch, 0);
                            Grid.SetColumn(hl, 0);
                            Grid.SetColumn(label_UpdateBeschreibung, 0);

                            // The background is added first so the labels added after it draw on
                            // top, because WPF renders grid children in collection order when
                            // ZIndex is equal.
                            grd_Ausgabe.Children.Add(labelExists);
                            grd_Ausgabe.Children.Add(label_UpdateIcon);
                            grd_Ausgabe.Children.Add(label_UpdateName);
                            grd_Ausgabe.Children.Add(label_UpdateDatum);
                            grd_Ausgabe.Children.Add(label_UpdateSize);
                            grd_Ausgabe.Children.Add(label_UpdateCAB);
                            grd_Ausgabe.Children.Add(label_UpdateInfo);
                            grd_Ausgabe.Children.Add(label_UpdateArch);
                            grd_Ausgabe.Children.Add(label_UpdateBeschreibung);
                            grd_Ausgabe.Children.Add(hl);
                            // Ab jetzt ist existieren nicht = false
                            existiertnicht = false;
                            // Cleanup
                            WSUSContentResults = null;
                            labelExists = null;
                            label_UpdateIcon = null;
                            label_UpdateInfo = null;
                            label_UpdateBeschreibung = null;
                            label_UpdateName = null;
                            label_UpdateDatum = null;
                            label_UpdateArch = null;
                            label_UpdateCAB = null;
                            label_UpdateSize = null;
                            hl = null;
                        }
                        catch (Exception e1)
                        {
                            // Fortschritt

                            pgr_Status.IsIndeterminate = false;
                            // Progress indicators stop here although later rows may still load;
                            // the end of the method resets them in any case.
                            ParentWindow.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;

                            // The reader stays open, so the loop continues with the next row.
                            EventLog.WriteEntry("Get WSUS Content .NET", e1.Message, System.Diagnostics.EventLogEntryType.Information);
                            // Each failed row gets its own Information-level event log entry and
                            // toast, so a file with many bad rows produces one toast per row.
                            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(LangNET6.TranslationNET6.GetText(Sprache, 97)).AddText(e1.Message).Show();
                        }
                    }
                }
                existiertnicht = true;

                zeile = null;
                reader.Close();
                reader.Dispose();
                reader = null;
            }
            catch (Exception e2)
            {
                // Fortschritt

                pgr_Status.IsIndeterminate = false;
                ParentWindow.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
                // Reached when the file cannot be opened or a read fails; the loop stops and cards
                // already built stay in the grid.
                EventLog.WriteEntry("Get WSUS Content .NET", e2.Message, System.Diagnostics.EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(LangNET6.TranslationNET6.GetText(Sprache, 97)).AddText(e2.Message).Show();
            }
            finally
            {
                // Forces a layout pass on the grid whether or not reading failed.
                grd_Ausgabe.UpdateLayout();
            }

            // HIER ENDET DER LESEVORGANG

            // Fortschritt
            pgr_Status.IsIndeterminate = false;
            // Clears any progress value along with the indeterminate state, so the bar is idle
            // until the next load.
            pgr_Status.Progress = 0;
            ParentWindow.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;

            // Letzte Aktualisierung anzeigen lassen
            if (Sprache == "DEU")
            {
                // The timestamp is formatted with the culture of the language; for a language
                // other than DEU or ENU neither branch runs and the status label keeps its earlier
                // text.
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("de-DE");
                DateTime Datum = DateTime.Now;
                lbl_Status.Content = LangNET6.TranslationNET6.GetText(Sprache, 1599) + " " + Datum.ToString(culture);
                culture = null;
            }
            if (Sprache == "ENU")
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("en-US");
                DateTime Datum = DateTime.Now;
                lbl_Status.Content = LangNET6.TranslationNET6.GetText(Sprache, 1599) + " " + Datum.ToString(culture);
                culture = null;

            }

            // Also runs after the outer catch, so a failed read still logs and shows the
            // completion message after its error toast.
            EventLog.WriteEntry("Get WSUS Content .NET", LangNET6.TranslationNET6.GetText(Sprache, 1616), System.Diagnostics.EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(LangNET6.TranslationNET6.GetText(Sprache, 1593)).AddText(LangNET6.TranslationNET6.GetText(Sprache, 1616)).Show();
            // Cleanup
            // Sprachdatei
            Sprache = null;
            ParentWindow = null;
        }
    }
}
