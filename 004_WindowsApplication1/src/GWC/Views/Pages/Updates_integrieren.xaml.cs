/*
 * Runs an ESD-to-WIM export on a worker thread through a nested helper object. The helper gets
 * install.wim and install.esd paths under the registry-configured target folder's DVD\sources
 * directory, the dism.exe location and an image index. The page fills the helper's fields, reads
 * the index from a slider, disables the convert button and awaits the export. It then restores the
 * progress indicators and the button, and reports completion through the event log and a toast. A
 * missing install.esd ends the call before any state changes.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Shell;
using GWC.ViewModels.Pages;
using GWC.Klassen;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;

namespace GWC.Views.Pages;

/// <summary>
/// Interaction logic for Updates_integrieren.xaml
/// </summary>
public partial class UpdatesIntegrieren : Page, Wpf.Ui.Controls.INavigableView<Updates_integrieren>
{


    /// <summary>
    /// The method is async void, so callers cannot await it or catch its exceptions; only the
    /// export itself leaves the UI thread.
    /// </summary>
    public async void AsyncCall()
    {
        #region einmalige Deklarationen

        var sprache = string.Empty;
        sprache = Tool.SpracheDiesesSystem();

        #endregion

        #region Start

        // The registry value "Ziel" is the base folder, and GetFullPath normalises the combined
        // path. If install.esd is absent, a toast with text 1565 is shown and the method returns.
        var filePath = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd");
        if (!File.Exists(filePath))
        {
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(sprache, 97))
                .AddText(TranslationNET6.GetText(sprache, 1565))
                .Show();
            return;
        }

        // These helper fields are set here and used by the export started further down.
        var _em = new UpdatesIntegrieren.ExternesModul();
        var _win = Application.Current.MainWindow;
        // This line expects the main window to already have a TaskbarItemInfo; it is not inside a
        // try.
        _win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.Indeterminate;

        pgr_Image_wim_zu_esd.IsIndeterminate = true;
        // The index defaults to "1" and keeps that value if the slider lookup below fails.
        _em._indeximage = "1";
        _em._dism = Path.Combine(Environment.GetEnvironmentVariable("windir"), "system32\\dism.exe");
        _em._pfadwim = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.wim");
        _em._pfadesd = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel") + Path.DirectorySeparatorChar + "DVD" + Path.DirectorySeparatorChar + "sources" + Path.DirectorySeparatorChar + "install.esd");
        _em._pfadupdateverzeichnis = Path.GetFullPath(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"));

        try
        {
            // FindName returns null when no element has that name, so GetType throws, the catch
            // reports it and the default index remains. A slider value of 2.6 is truncated to 2
            // and stored as "2".
            var index = FindName("slr_Index");
            if (index.GetType() == typeof(Slider))
            {
                var value = ((Slider)index).Value;
                value = (int)value;
                _em._indeximage = Convert.ToString(value);
            }

            index = null;
        }
        catch (Exception ex)
        {
            var _errorMessageIndex = ex;
            EventLog.WriteEntry("Get WSUS Content .NET", _errorMessageIndex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(sprache, 97))
                .AddText(_errorMessageIndex.Message)
                .Show();
        }

        try
        {
            // The convert button is disabled during the export; a failed lookup is reported but
            // does not stop the conversion.
            var btng = FindName("btn_esd_zu_wim_konvertieren");
            if (btng.GetType() == typeof(Wpf.Ui.Controls.Button))
            {
                ((Wpf.Ui.Controls.Button)btng).IsEnabled = false;
            }
            btng = null;
        }
        catch (Exception ex)
        {
            var _errorMessageIndex = ex;
            EventLog.WriteEntry("Get WSUS Content .NET", _errorMessageIndex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(sprache, 97))
                .AddText(_errorMessageIndex.Message)
                .Show();
        }

        // Task.Run moves the export off the UI thread. The continuation resumes on the WPF
        // dispatcher context, so the control updates that follow run on the UI thread.
        await Task.Run(_em.ExportImage_ESD_zu_WIM);
        lbl_Image.Content = Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), @"DVD\sources\install.wim");

        // Progress is set to 100 once the awaited task completes; nothing here checks what the
        // export produced.
        pgr_Image_wim_zu_esd.IsIndeterminate = false;
        pgr_Image_wim_zu_esd.Progress = 100;
        _win.TaskbarItemInfo.ProgressState = TaskbarItemProgressState.None;

        // Failures while re-enabling the button are swallowed without a toast, unlike the
        // disabling step.
        try
        {
            var btng = FindName("btn_esd_zu_wim_konvertieren");
            if (btng.GetType() == typeof(Wpf.Ui.Controls.Button))
            {
                ((Wpf.Ui.Controls.Button)btng).IsEnabled = true;
            }
            btng = null;
        }
        catch (Exception)
        {
            // ignored
        }
        // Text 1566 is logged and shown with title 1556 after each export that returns without
        // throwing.
        EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(sprache, 1566), EventLogEntryType.Information);
        new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(sprache, 1556))
            .AddText(TranslationNET6.GetText(sprache, 1566))
            .Show();
        _em = null;
        _win = null;

        #endregion

    }
}
