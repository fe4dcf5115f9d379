/*
 * Finishes work on a Windows image mounted with DISM. One handler commits the changes, two others
 * run a discard or a problem routine, and after each one the mount folder is deleted, the button
 * is re-enabled, and the result goes to the event log and a toast. All three follow the same
 * order: read the system language, start indeterminate progress on the page and taskbar, build the
 * dism.exe and mount folder paths, disable the clicked button, run the DISM routine and folder
 * delete on a worker thread, then restore the button and stop the progress. Another handler scans
 * drive letters for an install image and shows the drive root it finds, one gathers image info in
 * the background, and one navigates to another page.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.IO;
using System.Diagnostics;
using Wpf.Ui.Appearance;
using GWC.ViewModels.Pages;
using LangNET6;
using GWC_Functions;
using Microsoft.WindowsAPICodePack.Shell;
using Microsoft.Toolkit.Uwp.Notifications;
using System.Collections;
using GWC.Klassen;
using Microsoft.Win32;

namespace GWC.Views.Pages
{
    public partial class UpdatesIntegrieren : Wpf.Ui.Controls.INavigableView<Updates_integrieren>
    {

        /// <summary>
        /// Commit path: hands the dism.exe path and the mount folder to bgw_Commit on a worker
        /// thread, then cleans up the folder and tells the user through the event log and a toast.
        /// </summary>
        private async void btn_speichern_und_schließen_Click(object sender, RoutedEventArgs e)
        {
            // The language code is read first because every log and toast text below is looked up
            // by it in TranslationNET6, including the error texts in the catch blocks.
            String _sprachediesessystem = String.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            String _indeximage = "1";

            // Make sure we get latest object from application
            var win = Application.Current.MainWindow;


            // Fortschrittsanzeige der Taskleiste auf 'indeterminate' (dauerhaft)
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            pgr_Image_speichern.IsIndeterminate = true;

            // String to hold the path of the DISM utility
            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), @"system32\dism.exe");

            // _Image_handle
            String _pfadimage = (String)lbl_Image.Content;  // .Text;

            // FindName returns null when no element has that name, so GetType() throws, and the
            // catch turns that into an event log entry and a toast instead of ending the handler.
            // The type check compares exact types, so a subclass of Slider would not match.
            try
            {
                // Value of Slider "slr_Index"
                // (Feature Wert SelectedIndex für Slider)
                if (this.FindName("slr_Index").GetType() == typeof(System.Windows.Controls.Slider))
                {
                    // The cast truncates toward zero: a slider value of 3.7 becomes 3, which
                    // Convert.ToString turns into "3".
                    double i = ((Slider)this.FindName("slr_Index")).Value;
                    i = (int)i;
                    _indeximage = Convert.ToString(i);
                }
            }
            catch (Exception ex)
            {
                // Writing with a source name needs that event log source to exist or be creatable
                // on this machine.
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                // The toast's first line is the translated text 97 and the second is the raw
                // exception message.
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            String _mountdir;
            // The registry value is joined to "Mount" with no separator, so it needs a trailing
            // backslash: "C:\GWC\" gives "C:\GWC\Mount", while "C:\GWC" gives "C:\GWCMount".
            // GetFullPath resolves a relative value against the current directory.
            _mountdir = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            // Fully qualifed path to the mount directory
            _mountdir = Path.GetFullPath(_mountdir + "Mount");


            try
            {
                // The button is disabled while DISM runs, so a second click cannot start another
                // operation on the same mount folder before this one is done.
                if (this.FindName("btn_speichern_und_schließen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_speichern_und_schließen")).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }

            // DISM and the recursive delete run off the UI thread so the window stays responsive.
            // The await resumes on the UI thread, which the control and taskbar updates after it
            // need.
            await Task.Run(() =>
            {
                // The DISM routine runs before the folder delete, so the delete only touches what
                // is left in the mount folder after DISM returns.
                GWC_Functions.BGW_Funktionen.bgw_Commit(_dism, _mountdir);

                // Any delete failure, such as a file still locked, is caught and ignored, so the
                // button and progress are still restored afterwards.
                try
                {
                    // Delete the mount directory...
                    if (Directory.Exists(_mountdir))
                    {
                        // With the recursive flag, files and subfolders are removed too. Without
                        // it the call throws on a non-empty folder.
                        Directory.Delete(_mountdir, true);
                    }
                }
                catch (Exception)
                {

                }
            });

            // Runs after the await finishes, so the button comes back only once the DISM call and
            // the delete have both ended, whatever their result.
            try
            {
                if (this.FindName("btn_speichern_und_schließen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_speichern_und_schließen")).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            // Fortschrittsanzeige beenden
            pgr_Image_speichern.IsIndeterminate = false;
            // The ring stops spinning and is set to its full value of 100, since no real progress
            // is reported during the run.
            pgr_Image_speichern.Progress = 100;

            // Fortschrittsanzeige der Taskleiste beenden
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;  //Off

            // The same translated text 1560 is the event log message and the toast's second line.
            // Text 1556 is the toast heading, shared with the other two handlers.
            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1560), EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 1556)).AddText(TranslationNET6.GetText(_sprachediesessystem, 1560)).Show();

        }

        /// <summary>
        /// Discard path: the same steps as the commit handler, but with its own button and progress
        /// control, bgw_Discard in place of bgw_Commit, and closing text 1561.
        /// </summary>
        private async void btn_schließen_und_verwerfen_Click(object sender, RoutedEventArgs e)
        {
            String _sprachediesessystem = String.Empty;
            // The language is needed before any try block because the catch blocks' toasts and the
            // closing messages look up their texts with it.
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            String _indeximage = "1";

            pgr_Änderungen_verwerfen.IsIndeterminate = true;

            // Make sure we get latest object from application
            var win = Application.Current.MainWindow;


            // Fortschrittsanzeige der Taskleiste auf 'indeterminate' (dauerhaft)
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;


            // String to hold the path of the DISM utility
            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), @"system32\dism.exe");

            // _Image_handle
            String _pfadimage = (String)lbl_Image.Content;

            try
            {
                // Value of Slider "slr_Index"
                // (Feature Wert SelectedIndex für Slider)
                if (this.FindName("slr_Index").GetType() == typeof(System.Windows.Controls.Slider))
                {
                    double i = ((Slider)this.FindName("slr_Index")).Value;
                    i = (int)i;
                    _indeximage = Convert.ToString(i);
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            String _mountdir;
            _mountdir = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            // Fully qualifed path to the mount directory
            _mountdir = Path.GetFullPath(_mountdir + "Mount");




            try
            {
                // Only this handler's own button is disabled. The commit and problem buttons stay
                // usable while the discard runs.
                if (this.FindName("btn_schließen_und_verwerfen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_schließen_und_verwerfen")).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            // Änderungen Verwerfen & Image unmounten

            await Task.Run(() =>
            {
                // bgw_Discard gets the same dism.exe path and mount folder as the commit routine.
                // The folder delete below runs once it returns.
                GWC_Functions.BGW_Funktionen.bgw_Discard(_dism, _mountdir);

                // ... löscht es dann aber immer noch
                try
                {
                    // Delete the mount directory...
                    if (Directory.Exists(_mountdir))
                    {
                        // The recursive delete removes whatever stays in the mount folder after
                        // the discard. It is skipped when the folder no longer exists.
                        Directory.Delete(_mountdir, true);
                    }
                }
                catch (Exception)
                {
                }
            });

            try
            {
                // Re-enabled only after the awaited worker task has finished, back on the UI
                // thread.
                if (this.FindName("btn_schließen_und_verwerfen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_schließen_und_verwerfen")).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            // Fortschrittsanzeige beenden
            pgr_Änderungen_verwerfen.IsIndeterminate = false;
            pgr_Änderungen_verwerfen.Progress = 100;

            // Fortschrittsanzeige der Taskleiste beenden
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;  //Off

            // Uses text 1561, the same closing text as the problem handler, so both report with
            // the same wording.
            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1561), EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 1556)).AddText(TranslationNET6.GetText(_sprachediesessystem, 1561)).Show();


        }

        /// <summary>
        /// Problem path: the same sequence as the discard handler, with its own button and progress
        /// control and bgw_Probleme as the routine on the worker thread.
        /// </summary>
        private async void btn_probleme_und_verwerfen_Click(object sender, RoutedEventArgs e)
        {
            String _sprachediesessystem = String.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            String _indeximage = "1";

            // This handler has its own progress control, so the discard handler's indicator is
            // left alone.
            pgr_Änderungen_verwerfen_Problem.IsIndeterminate = true;

            // Make sure we get latest object from application
            var win = Application.Current.MainWindow;


            // Fortschrittsanzeige der Taskleiste auf 'indeterminate' (dauerhaft)
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;


            // String to hold the path of the DISM utility
            string _dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), @"system32\dism.exe");

            // _Image_handle
            String _pfadimage = (String)lbl_Image.Content;

            try
            {
                // Value of Slider "slr_Index"
                // (Feature Wert SelectedIndex für Slider)
                if (this.FindName("slr_Index").GetType() == typeof(System.Windows.Controls.Slider))
                {
                    double i = ((Slider)this.FindName("slr_Index")).Value;
                    i = (int)i;
                    _indeximage = Convert.ToString(i);
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);

                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            String _mountdir;
            _mountdir = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            // Fully qualifed path to the mount directory
            _mountdir = Path.GetFullPath(_mountdir + "Mount");




            try
            {
                // Only btn_probleme_und_verwerfen is disabled here. A missing element or a
                // different type is caught and reported like the other lookups.
                if (this.FindName("btn_probleme_und_verwerfen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_probleme_und_verwerfen")).IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            // Änderungen Verwerfen & Image unmounten

            await Task.Run(() =>
            {
                // bgw_Probleme gets the same two arguments as the other routines. Its outcome does
                // not change the flow: the delete, button restore and closing messages run the
                // same way.
                GWC_Functions.BGW_Funktionen.bgw_Probleme(_dism, _mountdir);

                // ... löscht es dann aber immer noch
                try
                {
                    // Delete the mount directory...
                    if (Directory.Exists(_mountdir))
                    {
                        // Recursive removal of the mount folder, with any failure swallowed by the
                        // empty catch just below.
                        Directory.Delete(_mountdir, true);
                    }
                }
                catch (Exception)
                {
                }
            });

            try
            {
                // Runs after the awaited task, so the button comes back only once the routine and
                // the delete have finished.
                if (this.FindName("btn_probleme_und_verwerfen").GetType() == typeof(Wpf.Ui.Controls.Button))
                {
                    ((Wpf.Ui.Controls.Button)this.FindName("btn_probleme_und_verwerfen")).IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 97)).AddText(ex.Message).Show();
            }


            // Fortschrittsanzeige beenden
            pgr_Änderungen_verwerfen_Problem.IsIndeterminate = false;
            pgr_Änderungen_verwerfen_Problem.Progress = 100;

            // Fortschrittsanzeige der Taskleiste beenden
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;  //Off

            // The closing text is 1561, the same as in the discard handler, with 1556 as the toast
            // heading.
            System.Diagnostics.EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1561), EventLogEntryType.Information);
            new ToastContentBuilder().AddArgument("action", "viewConversation").AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(_sprachediesessystem, 1556)).AddText(TranslationNET6.GetText(_sprachediesessystem, 1561)).Show();


        }


        #region SelectionChanged


        /// <summary>
        /// The combo box's selection is not read. Any change starts a scan of fixed candidate paths
        /// and shows the drive root of the match in lbl_Pfad.
        /// </summary>
        private void cmb_Quelle_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            String _sprachediesessystem = String.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            // Stays empty when no candidate exists. In that case lbl_Pfad keeps its previous
            // content.
            String _installpfad = String.Empty;


            // Candidates run D: to Z: for .wim, then for .esd, then for .swm, and this order
            // decides which match wins in the loop below.
            ArrayList _InstallsourceFiles = new ArrayList
            {
                @"D:\sources\Install.wim",
                @"E:\sources\Install.wim",
                @"F:\sources\Install.wim",
                @"G:\sources\Install.wim",
                @"H:\sources\Install.wim",
                @"I:\sources\Install.wim",
                @"J:\sources\Install.wim",
                @"K:\sources\Install.wim",
                @"L:\sources\Install.wim",
                @"M:\sources\Install.wim",
                @"N:\sources\Install.wim",
                @"O:\sources\Install.wim",
                @"P:\sources\Install.wim",
                @"Q:\sources\Install.wim",
                @"R:\sources\Install.wim",
                @"S:\sources\Install.wim",
                @"T:\sources\Install.wim",
                @"U:\sources\Install.wim",
                @"V:\sources\Install.wim",
                @"W:\sources\Install.wim",
                @"X:\sources\Install.wim",
                @"Y:\sources\Install.wim",
                @"Z:\sources\Install.wim",

                @"D:\sources\Install.esd",
                @"E:\sources\Install.esd",
                @"F:\sources\Install.esd",
                @"G:\sources\Install.esd",
                @"H:\sources\Install.esd",
                @"I:\sources\Install.esd",
                @"J:\sources\Install.esd",
                @"K:\sources\Install.esd",
                @"L:\sources\Install.esd",
                @"M:\sources\Install.esd",
                @"N:\sources\Install.esd",
                @"O:\sources\Install.esd",
                @"P:\sources\Install.esd",
                @"Q:\sources\Install.esd",
                @"R:\sources\Install.esd",
                @"S:\sources\Install.esd",
                @"T:\sources\Install.esd",
                @"U:\sources\Install.esd",
                @"V:\sources\Install.esd",
                @"W:\sources\Install.esd",
                @"X:\sources\Install.esd",
                @"Y:\sources\Install.esd",
                @"Z:\sources\Install.esd",

                @"D:\sources\Install.swm",
                @"E:\sources\Install.swm",
                @"F:\sources\Install.swm",
                @"G:\sources\Install.swm",
                @"H:\sources\Install.swm",
                @"I:\sources\Install.swm",
                @"J:\sources\Install.swm",
                @"K:\sources\Install.swm",
                @"L:\sources\Install.swm",
                @"M:\sources\Install.swm",
                @"N:\sources\Install.swm",
                @"O:\sources\Install.swm",
                @"P:\sources\Install.swm",
                @"Q:\sources\Install.swm",
                @"R:\sources\Install.swm",
                @"S:\sources\Install.swm",
                @"T:\sources\Install.swm",
                @"U:\sources\Install.swm",
                @"V:\sources\Install.swm",
                @"W:\sources\Install.swm",
                @"X:\sources\Install.swm",
                @"Y:\sources\Install.swm",
                @"Z:\sources\Install.swm"
            };

            // The loop has no break, so each later match overwrites an earlier one. If
            // D:\sources\Install.wim and E:\sources\Install.esd both exist, the .esd entry comes
            // later in the list and the label ends up as "E:\".
            foreach (String _file in _InstallsourceFiles)
            {
                if (System.IO.File.Exists(_file))
                {
                    _installpfad = _file;
                    // GetPathRoot keeps only the drive part: "F:\sources\Install.swm" gives "F:\".
                    lbl_Pfad.Content = Path.GetPathRoot(_installpfad);
                }
            }
        } // SelectionChanged
        #endregion #SelectionChanged


        #region Click


        /// <summary>
        /// Runs WimInfo on a worker thread so the window stays responsive, and stores its result as
        /// a string in _retval.
        /// </summary>
        private async void btn_IndexErmitteln_Click(object sender, RoutedEventArgs e)
        {
            String _retval;
            String _sprachediesessystem = String.Empty;
            _sprachediesessystem = Tool.SpracheDiesesSystem();

            await Task.Run(() =>
            {
                // Path to Image (WIM or ESD)
                _retval = (string)GWC_Functions.GWC_Functions.WimInfo();
            });
        }


        private void btn_Ext_Festplatte_Click(object sender, RoutedEventArgs e)
        {
            // The navigation service comes from the application's service container rather than a
            // field, so it resolves the service registered when the app started.
            var navigationService = App.GetService<Wpf.Ui.Contracts.INavigationService>();
            // Navigation is by page type, so the service decides which StickErstellen instance is
            // shown.
            navigationService.Navigate(typeof(StickErstellen));
        }
        #endregion
    }
}
