/*
 * Shows the application's own entries from the Windows Application event log as a stacked list of
 * cards. The constructor puts translated text on the status label and the button. Clicking the
 * button runs btn_DatenLaden, which puts the page and the taskbar into a busy state and rebuilds
 * grd_Ausgabe from the filtered entries. It then restores the idle state and raises a Windows
 * toast notification. Each load clears the previous list before it adds new controls.
 */
using CopyDirectory;
using GWC.ViewModels.Pages;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using static GWC.Klassen.Tool;

namespace GWC.Views.Pages
{
    public partial class ErgebnisprotokollAnzeigen : Wpf.Ui.Controls.INavigableView<Ergebnisprotokoll_anzeigen>
    {
        private List<String> _auswahleinträge = [];
      
        #region Funktionen
        
        public ErgebnisprotokollAnzeigen(Ergebnisprotokoll_anzeigen viewModel)
        {
            ViewModel = viewModel;
            // Binding against the page itself means XAML bindings reach the view model through the
            // ViewModel property rather than directly.
            DataContext = this;

            // Must run before the label and button are touched, because the named controls only
            // exist once the XAML has been loaded.
            InitializeComponent();

            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();

            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem,1630);
            btn_Aktion.Content = TranslationNET6.GetText(_sprachediesessystem,1551);
        }
        #endregion


        public Ergebnisprotokoll_anzeigen ViewModel
        {
            get;
        }

        #region Events
        /// <summary>
        /// Runs on the UI thread. The button stays disabled for the whole run, so a second click
        /// cannot start an overlapping load that would add duplicate cards.
        /// </summary>
        private async void btn_DatenLaden(object sender, RoutedEventArgs e)
        {
            string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();

            // Row index for matching entries; starting at -1 lets the increment inside the loop
            // give the first card index 0.
            int i = -1;
            // All three parts of a card move down by the same 63-pixel stride per row, so each
            // 53-pixel card leaves a 10-pixel gap before the next one.
            int _faktorTextblock = 63;
            int _faktorTitel = 63;
            int _faktorIcon = 63;
            int _höhetextbox = 53;

            pgr_Status.IsIndeterminate = true;
            Window win = Application.Current.MainWindow;
            // Requires the main window to have a TaskbarItemInfo assigned, since it is
            // dereferenced here and again at the end.
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            btn_Aktion.IsEnabled = false;
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem,1657);

            // Ausgabeliste löschen
            grd_Ausgabe.Children.Clear();

            // The one-second pause runs on the thread pool so the window keeps repainting the busy
            // indicators. The code after the await resumes on the UI thread, which the control
            // creation below needs.
            await Task.Run(() =>
            {
                Thread.Sleep(1000);
            });

            List<string> _kbnummer = [];

            string _quelle = "";
            string _message = "";

            //Logbuch öffnen
            EventLog log = new("Application");
            // Reads every entry of the Application log, keeps those with InstanceId 0, sorts them
            // newest first and keeps only the fields used below; the source filter comes later, in
            // the loop.
            var entries = log.Entries.Cast<EventLogEntry>().
            Where(x => x.InstanceId == 0).
            OrderByDescending(x => x.TimeGenerated)
            .Select(x => new { x.MachineName, x.Site, x.Source, x.Message, x.TimeGenerated }).ToList();

            foreach(var item in entries)
            {


                _quelle = item.Source;
                // Exact, case-sensitive match on the event source name; entries from other sources
                // produce no card and do not advance i.
                if (_quelle == "Get WSUS Content .NET")
                {

                    i++;
                    TextBlock TextBlock = new TextBlock();
                    TextBlock.Text = "";
                    TextBlock.TextWrapping = TextWrapping.Wrap;
                    TextBlock.VerticalAlignment = VerticalAlignment.Top;
                    TextBlock.Background = (System.Windows.Media.SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"];
                    TextBlock.Height = _höhetextbox;
                    // Cards are placed by margin inside one grid cell. For row i the card top is
                    // 50 + 63*i, so rows 0 and 1 start at 50 and 113. The icon (73, 136) and the
                    // text (70, 133) sit just inside each card.
                    TextBlock.Margin = new System.Windows.Thickness(0, 50 + (_faktorTextblock * i), 0, 295);

                    var Icon = new Label
                    {
                        Content = "\uE777",
                        Margin = new Thickness(15, 73 + (_faktorIcon * i), 0, 0),
                        FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons"),
                        FontSize = 14,
                        Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                    };

                    //Datum und Text
                    Label LogEintrag = new();
                    LogEintrag.Margin = new Thickness(50, 70 + (_faktorTitel * i), 0, 0);
                    LogEintrag.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                    LogEintrag.FontSize = 14;
                    LogEintrag.Foreground = (System.Windows.Media.SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                   
                    DateTime _datumzeit = item.TimeGenerated;
                    _message = item.Message;

                    // Only DEU and ENU fill the label; any other language code gives a card with
                    // icon and background but no date or message. The culture sets the date
                    // format, day-first for de-DE and month-first for en-US.
                    if (_sprachediesessystem == "DEU")
                    {
                        CultureInfo cultureDE = new("de-DE");
                        _datumzeit = item.TimeGenerated;
                        LogEintrag.Content = _datumzeit.ToString(cultureDE) + "   " + _message;
                    }
                    if (_sprachediesessystem == "ENU")
                    {
                        CultureInfo cultureEN = new("en-US");
                        _datumzeit = item.TimeGenerated;
                        LogEintrag.Content = _datumzeit.ToString(cultureEN) + "   " + _message;
                    }

                    // All three elements share column 0 and overlap, so only their margins keep
                    // them apart.
                    Grid.SetColumnSpan(TextBlock, 3);
                    Grid.SetColumn(Icon, 0);
                    Grid.SetColumn(LogEintrag, 0);               

                    // Erstellte Elemente der UI hinzufügen

                    grd_Ausgabe.Children.Add(TextBlock);
                    // The card background was added first, so with equal z-order the icon and text
                    // added after it are drawn on top of it.
                    grd_Ausgabe.Children.Add(Icon);
                    grd_Ausgabe.Children.Add(LogEintrag);
                }
            }

            // Forces a layout pass so the new cards are measured and arranged before the idle
            // state is shown.
            grd_Ausgabe.UpdateLayout();

            pgr_Status.IsIndeterminate = false;
            pgr_Status.Progress = 0;
            btn_Aktion.IsEnabled = true;
            lbl_Status.Content = TranslationNET6.GetText(_sprachediesessystem,1658);
            // Resets the taskbar progress set at the start; the toast that follows shows two
            // translated lines of text.
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;

            //Windowsnachricht ausgeben
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(_sprachediesessystem,1593))
            .AddText(TranslationNET6.GetText(_sprachediesessystem,1658))
            .Show();


        }



        #endregion
    }
}
