/*
 * Handles two button clicks on a page for integrating updates into a Windows installation image.
 * The first opens the install.wim found in the DVD folder under the target directory read from the
 * registry. It does this with dism.exe, an image index taken from a slider and a mount directory,
 * on a background task while the progress bar and taskbar show indeterminate progress. The second
 * copies the chosen source folder into that DVD folder, then points the image label at the copied
 * install.wim or install.esd. It refuses when the combo box selection, a split image or an image
 * already in the target makes the copy unwanted. Both report outcomes with localized texts in the
 * event log and as Windows toast notifications.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages;

/// <summary>
/// Interaktionslogik für UpdatesIntegrieren.xaml
/// </summary>
public partial class UpdatesIntegrieren : INavigableView<Updates_integrieren>
{
    /// <summary>
    /// Image öffnen
    /// </summary>
    private async void btn_Image_öffnen_Click(object sender, RoutedEventArgs e)
    {
        // The language code selects the localized texts that all messages below fetch by numeric
        // index.
        var runsdir = Tool.SpracheDiesesSystem();
        // An existing install.esd only produces an informational message; the method still goes on
        // to the install.wim check, so nothing is opened unless install.wim exists as well.
        var pfaddvdinstall = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + @"DVD\sources\install.esd";
        if (File.Exists(pfaddvdinstall))
        {
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1654), EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 1556))
            .AddText(TranslationNET6.GetText(runsdir, 1654))
            .Show();
        }
        var pfaddvdwim = Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + @"DVD\sources\install.wim";

        if (File.Exists(pfaddvdwim))
        {
            WindowsImageSharp winimage = new();
            pgr_Image_öffnen.IsIndeterminate = true;

            var win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;

            // Index "1" stays in effect when the slider cannot be found or reading it throws.
            winimage._indeximage = "1";
            winimage._dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32", "dism.exe");
            // The image path is whatever the label currently shows, not the install.wim path just
            // checked above.
            winimage._pfadimage = (string)lbl_Image.Content;
            try
            {
                if (FindName("slr_Index") is System.Windows.Controls.Slider Index)
                {
                    // The slider value is truncated toward zero and formatted back, e.g. 2.7
                    // becomes 2.0, which Convert.ToString writes as "2".
                    var _indeximage = Index.Value;
                    _indeximage = (int)_indeximage;
                    winimage._indeximage = Convert.ToString(_indeximage);
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(runsdir, 97))
                .AddText(ex.Message)
                .Show();
            }
            // The mount directory is the registry target with "Mount" appended directly, then
            // normalized to a full path.
            winimage._mountdir = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + "Mount");
            try
            {
                // The button is disabled for the duration of the background work, so a second
                // click cannot start another open while one is running.
                if (FindName("btn_Image_öffnen") is Wpf.Ui.Controls.Button btnIW)
                {
                    btnIW.IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(runsdir, 97))
                .AddText(ex.Message)
                .Show();
            }
            // Opemimage runs on a thread-pool thread so the window stays responsive; the code
            // after the await resumes on the UI thread, which the control updates below require.
            await Task.Run(winimage.Opemimage);
            try
            {
                if (FindName("btn_Image_öffnen") is Wpf.Ui.Controls.Button btnIW)
                {
                    btnIW.IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(runsdir, 97))
                .AddText(ex.Message)
                .Show();
            }
            // Switches from indeterminate to a full bar to signal completion.
            pgr_Image_öffnen.IsIndeterminate = false;
            pgr_Image_öffnen.Progress = 100;

            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1558), EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 1556))
            .AddText(TranslationNET6.GetText(runsdir, 1558))
            .Show();
        }
    }

    /// <summary>
    /// Quelle ändern
    /// </summary>
    private async void btn_quelle_ändern_Click(object sender, RoutedEventArgs e)
    {
        var runsdir = Tool.SpracheDiesesSystem();
        try
        {
            if (FindName("cmb_Quelle") is System.Windows.Controls.ComboBox qu)
            {
                // When the combo box shows the text at index 533, no copy is made; exceptions
                // during this lookup are swallowed and the method carries on.
                if (qu.Text == TranslationNET6.GetText(runsdir, 533))
                {
                    ToastContentBuilder tcb;
                tcb = new ToastContentBuilder()
                   .AddArgument("action", "viewConversation")
                   .AddArgument("conversationId", 9813);
                tcb.AddText(TranslationNET6.GetText(runsdir, 627));
                tcb.AddText(TranslationNET6.GetText(runsdir, 1667));
                tcb.Show();
                return;
                }
            }
        }
        catch (Exception)
        {
        }

        // The label's path is concatenated without a separator, so it must end with one for this
        // check to find the file. An install.swm in the source stops the copy with a message.
        string dvdinstallswm = (string)lbl_Pfad.Content + @"sources\install.swm";
        if (File.Exists(dvdinstallswm))
        {
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 627))
            .AddText(TranslationNET6.GetText(runsdir, 1651))
            .Show();
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1651), EventLogEntryType.Information);
            return;
        }

        string dvdinstallwin;
        // If the target DVD folder already holds install.wim, or install.esd below, the copy is
        // skipped with a message.
        dvdinstallwin = Path.Combine(Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel")), @"DVD\sources\install.wim");

        if (File.Exists(dvdinstallwin))
        {
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 627))
            .AddText(TranslationNET6.GetText(runsdir, 1653))
            .Show();
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1653), EventLogEntryType.Information);
            return;
        }
        dvdinstallwin = Path.Combine(Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel")), @"DVD\sources\install.esd");

        if (File.Exists(dvdinstallwin))
        {
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 97))
            .AddText(TranslationNET6.GetText(runsdir, 1653))
            .Show();
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1653), EventLogEntryType.Information);
            return;
        }

        var win = Application.Current.MainWindow;
        // Taskbar progress is switched to Normal before the label check, so it is already set when
        // that check returns early.
        win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Normal;
        // If the label still shows the text at index 1553, there is no source to copy and the
        // method stops.
        if ((string)lbl_Pfad.Content == TranslationNET6.GetText(runsdir, 1553))
        {
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 97))
            .AddText(TranslationNET6.GetText(runsdir, 1554))
            .Show();
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1554), EventLogEntryType.Information);
            return;
        }
        try
        {
            // Both Progress<T> objects are created on the UI thread, so their callbacks run there
            // even though the copy reports from a worker. The percentage is halved into the
            // taskbar's 0 to 1 range: 50 percent becomes 0.25, and 100 percent becomes 0.5.
            Progress<double> progress_prozent = new(prozent => { win.TaskbarItemInfo.ProgressValue = prozent / 100 / 2; });
            Progress<string> progress_datei = new(datei => { lbl_Quelle.Content = datei; });

            string _quelle = (string)lbl_Pfad.Content;
            string _ziel = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + @"DVD");

            // The DVD folder under the target is created before copying if it does not exist yet.
            if (!Directory.Exists(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + @"DVD"))
                Directory.CreateDirectory(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + @"DVD");

            // Full_CopyTo runs on a worker thread with CP.Overwrite and reports the percentage and
            // the current file name through the two progress objects.
            await Task.Run(() => Tool.Full_CopyTo(_quelle, _ziel, CP.Overwrite, progress_prozent, progress_datei));

            // install.wim is checked before install.esd, so if both were copied the label ends on
            // install.esd; the conversion button is disabled only when install.wim exists.
            if (File.Exists(_ziel + Path.DirectorySeparatorChar + @"sources" + Path.DirectorySeparatorChar + @"install.wim"))
            {
                lbl_Image.Content = _ziel + Path.DirectorySeparatorChar + @"sources" + Path.DirectorySeparatorChar + @"install.wim";
                try
                {
                    if (FindName("btn_esd_zu_wim_konvertieren") is Wpf.Ui.Controls.Button but)
                    {
                        but.IsEnabled = false;
                    }
                }
                catch (Exception)
                {
                }
            }
            if (File.Exists(_ziel + Path.DirectorySeparatorChar + @"sources" + Path.DirectorySeparatorChar + @"install.esd"))
            {
                lbl_Image.Content = _ziel + Path.DirectorySeparatorChar + @"sources" + Path.DirectorySeparatorChar + @"install.esd";
            }
            try
            {
                if (FindName("cmb_Quelle") is System.Windows.Controls.ComboBox qu)
                {
                    // After a successful copy the combo box is moved to its third entry; a failure
                    // here is ignored.
                    qu.SelectedIndex = 2;
                }
            }
            catch (Exception)
            {
            }

            // Resets the taskbar progress value after the copy has finished.
            win.TaskbarItemInfo.ProgressValue = 0;
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(runsdir, 1555), EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 1556))
            .AddText(TranslationNET6.GetText(runsdir, 1555))
            .Show();
        }
        catch (Exception ex)
        {
            // Any exception from creating the folder, copying or updating the labels is logged and
            // shown with its message.
            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(runsdir, 97))
            .AddText(ex.Message)
            .Show();
        }
    }
}
