/*
 * Prepares a drive in two steps and fills it with files from a source folder. On construction the
 * page translates its labels and lists every fixed or removable drive in two combo boxes. The
 * partition button confirms with the user, then passes the chosen drive letter, data-partition
 * size and data drive letter to an external routine and rebuilds both drive lists. The copy button
 * finds the two partitions by volume label, copies boot folders and loader files to one and every
 * file under the source's DVD folder to the other while driving a progress bar and the taskbar,
 * then runs a closing routine with the product key. Errors are written to the event log and shown
 * as toast notifications.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using GWC.Klassen;
using GWC.ViewModels.Pages;
using GWC_Functions;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Wpf.Ui.Controls;
using IO = CopyDirectory.IO;
using MessageBox = Wpf.Ui.Controls.MessageBox;
using Path = System.IO.Path;

namespace GWC.Views.Pages;

/// <summary>
///     Interaktionslogik für Stick_erstellen.xaml
/// </summary>
public partial class StickErstellen : INavigableView<Stick_erstellen>
{
    private ToggleSwitch? _toggleSwitch;

    /// <summary>
    /// The view model is stored and the page itself becomes the DataContext, so XAML bindings
    /// resolve against page properties such as ViewModel.
    /// </summary>
    public StickErstellen(Stick_erstellen viewModel)
    {
        ViewModel = viewModel;
        DataContext = this;

        // InitializeComponent creates the named controls, so it has to run before any label, combo
        // box or progress bar below is touched.
        InitializeComponent();

        var _sprachediesessystem = string.Empty;
        // The system language code selects the text for each label; the numbers are keys passed to
        // the translation lookup.
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        lbl_Titel.Content = TranslationNET6.GetText(_sprachediesessystem, 1619);
        lbl_HDD.Content = TranslationNET6.GetText(_sprachediesessystem, 1333);
        lbl_HDD_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1330);
        lbl_Datenpartition.Content = TranslationNET6.GetText(_sprachediesessystem, 1336);
        lbl_LW_Datenpartition.Content = TranslationNET6.GetText(_sprachediesessystem, 1620);
        lbl_Productkey.Content = TranslationNET6.GetText(_sprachediesessystem, 1339);
        lbl_Dateien_Kopieren.Content = TranslationNET6.GetText(_sprachediesessystem, 1622);
        btn_HHD_partitionieren.Content = TranslationNET6.GetText(_sprachediesessystem, 1551);
        btn_HHD_Daten_kopieren.Content = TranslationNET6.GetText(_sprachediesessystem, 1551);
        lnk_Explorer_erstellen.Content = TranslationNET6.GetText(_sprachediesessystem, 220);
        lnk_Explorer_kopieren.Content = TranslationNET6.GetText(_sprachediesessystem, 220);

        var drives = DriveInfo.GetDrives();

        try
        {
            // Each fixed or removable drive goes into both combo boxes, so the two lists hold the
            // same items in the same order. The size box is overwritten for every ready drive and
            // ends up holding the last ready drive's size in MiB, e.g. 32,000,000,000 bytes / 1024
            // / 1024 = 30517 after integer division.
            foreach (var drive in drives)
                if (drive.DriveType == DriveType.Fixed || drive.DriveType == DriveType.Removable)
                {
                    cmb_HDD_Vorbereiten.Items.Add(drive);
                    cmb_HDD_Daten_kopieren.Items.Add(drive);
                    if (drive.IsReady) txt_Größe_Datenpartition.Text = (drive.TotalSize / 1024 / 1024).ToString();
                }
        }
        catch (Exception ex)
        {
            // A failure while listing drives is logged and shown as a toast; drives added before
            // the failure stay in the lists.
            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(ex.Message)
                .Show();
        }

        cmb_HDD_Vorbereiten.SelectedIndex = 0;
        cmb_HDD_Daten_kopieren.SelectedIndex = 0;

        // The progress bar starts empty and determinate, so it can show a percentage once copying
        // begins.
        pgr_DateienKopieren.IsIndeterminate = false;
        pgr_DateienKopieren.Progress = 0;
    }

    public Stick_erstellen ViewModel { get; }

    /// <summary>
    /// An empty data drive letter is rejected with a log entry and a toast before anything is
    /// disabled. Otherwise both buttons are disabled while the work runs and are enabled again once
    /// the disk check fails, the dialog is not confirmed or the preparation finishes.
    /// </summary>
    private async void btn_HDD_partitionieren_Click(object sender, RoutedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        if (txt_LW_Datenpartition.Text == "")
        {
            EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1659), EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1659))
                .Show();
            return;
        }

        btn_HHD_partitionieren.IsEnabled = false;
        btn_HHD_Daten_kopieren.IsEnabled = false;

        // The combo box text is the selected DriveInfo's root name, such as "E:\", so the first
        // character taken below is the bare drive letter.
        var extHDD = new DriveInfo(cmb_HDD_Vorbereiten.Text);
        var _extHDDgröße = extHDD.TotalSize;
        var _bezeichnung = extHDD.VolumeLabel;
        var _exthddboot = cmb_HDD_Vorbereiten.Text;
        var _exthddgrößedatenpartition = txt_Größe_Datenpartition.Text;
        var _exthddlwdatenpartition = txt_LW_Datenpartition.Text;
        // PrüfungHDD turns the drive letter into a disk number; only a number of 1 or more leads
        // to the confirmation, and any smaller result skips straight to re-enabling the buttons.
        var _disknummer = GWC_Functions.GWC_Functions.PrüfungHDD(_exthddboot.Substring(0, 1));
        if (_disknummer >= 1)
        {
            // The confirmation text joins translated fragments with the drive root, its label in
            // upper case and the disk number.
            var _message = TranslationNET6.GetText(_sprachediesessystem, 695) + _exthddboot + " " + _bezeichnung.ToUpper() +
                           TranslationNET6.GetText(_sprachediesessystem, 696) + _disknummer + "." + Environment.NewLine +
                           Environment.NewLine + TranslationNET6.GetText(_sprachediesessystem, 697) + " " +
                           TranslationNET6.GetText(_sprachediesessystem, 1343);
            var uiMessageBox = new MessageBox
            {
                Title = "Information",
                Content = _message,
                PrimaryButtonText = TranslationNET6.GetText(_sprachediesessystem, 1425)
            };
            // The dialog result is compared by its name, and only the primary button starts the
            // preparation.
            var result3 = uiMessageBox.ShowDialogAsync();
            if (result3.Result.ToString() == "Primary")
            {
                // The preparation and its success notice run on a worker thread so the window
                // stays responsive; every value it needs was read from the controls beforehand,
                // because controls cannot be touched from that thread.
                await Task.Run(() =>
                {
                    GWC_Functions.GWC_Functions.HDDVorbreiten(_exthddboot.Substring(0, 1), _exthddgrößedatenpartition,
                        _exthddlwdatenpartition, _disknummer);
                    EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1598), EventLogEntryType.Information);
                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
                        .AddText(TranslationNET6.GetText(_sprachediesessystem, 1598))
                        .Show();
                });
                // Both drive lists are cleared and filled again, so they show the drives as they
                // are after the routine has run.
                cmb_HDD_Vorbereiten.Items.Clear();
                cmb_HDD_Daten_kopieren.Items.Clear();
                var drives = DriveInfo.GetDrives();
                try
                {
                    foreach (var drive in drives)
                        if (drive.DriveType == DriveType.Fixed || drive.DriveType == DriveType.Removable)
                        {
                            cmb_HDD_Vorbereiten.Items.Add(drive);
                            cmb_HDD_Daten_kopieren.Items.Add(drive);
                            if (drive.IsReady) txt_Größe_Datenpartition.Text = (drive.TotalSize / 1024 / 1024).ToString();
                        }
                }
                catch (Exception ex)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(ex.Message)
                        .Show();
                }

                // The data drive letter box is emptied, so the next preparation needs a letter
                // entered again.
                txt_LW_Datenpartition.Text = "";
                cmb_HDD_Vorbereiten.SelectedIndex = 0;
                cmb_HDD_Daten_kopieren.SelectedIndex = 0;
            }
        }

        btn_HHD_partitionieren.IsEnabled = true;
        btn_HHD_Daten_kopieren.IsEnabled = true;
    }

    /// <summary>
    /// Selecting a drive to prepare proposes its total size in MiB minus 200 as the data-partition
    /// size, e.g. 16,000,000,000 bytes gives 15258 - 200 = 15058. Underscores in the volume label
    /// are doubled because a WPF Label treats a single underscore as an access-key marker. A drive
    /// that is not ready throws when its size is read, and that is reported instead.
    /// </summary>
    private void cmb_HDD_Erstellen_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        if (cmb_HDD_Vorbereiten.SelectedItem != null)
        {
            try
            {
                var extHDD = new DriveInfo(cmb_HDD_Vorbereiten.SelectedValue.ToString());
                txt_Größe_Datenpartition.Text = (extHDD.TotalSize / 1024 / 1024 - 200).ToString();
                lbl_Volume_Name_Erstellen.Content = extHDD.VolumeLabel.Replace("_", "__");
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(ex.Message)
                    .Show();
            }
        }
    }

    /// <summary>
    /// Selecting a drive to copy to only shows its volume label, with underscores doubled for the
    /// same access-key reason.
    /// </summary>
    private void cmb_HDD_Kopieren_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        if (cmb_HDD_Daten_kopieren.SelectedItem != null)
        {
            try
            {
                var extHDD = new DriveInfo(cmb_HDD_Daten_kopieren.SelectedValue.ToString());
                lbl_Volume_Name_Kopieren.Content = extHDD.VolumeLabel.Replace("_", "__");
            }
            catch (Exception ex)
            {
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(ex.Message)
                    .Show();
            }
        }
    }

    /// <summary>
    /// The product key is read up front so the closing routine gets the value shown when the copy
    /// started. Both buttons stay disabled from here until the early exit or the final reset.
    /// </summary>
    private async void btn_DatenKopieren_Click(object sender, RoutedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        var _boot = string.Empty;
        var _daten = string.Empty;
        var _productkey = string.Empty;
        btn_HHD_Daten_kopieren.IsEnabled = false;
        btn_HHD_partitionieren.IsEnabled = false;
        _productkey = txt_Productkey.Text;
        pgr_DateienKopieren.IsIndeterminate = false;
        pgr_DateienKopieren.Progress = 0;
        // Progress is mirrored on the main window's taskbar button, where ProgressValue runs from
        // 0 to 1 while the page's bar runs from 0 to 100.
        var win = Application.Current.MainWindow;
        win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Normal;
        win.TaskbarItemInfo.ProgressValue = 0;
        var drives = DriveInfo.GetDrives();
        try
        {
            foreach (var drive in drives)
                if (drive.IsReady && (drive.DriveType == DriveType.Fixed || drive.DriveType == DriveType.Removable))
                {
                    // The two partitions are found by their exact volume labels; if no drive
                    // carries a label, its root stays empty and copying is not started.
                    if (drive.VolumeLabel == "GWC-BOOT") _boot = drive.Name;
                    if (drive.VolumeLabel == "GWC-Data")
                        _daten = drive.Name;
                }
        }
        catch (Exception ex)
        {
            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(ex.Message)
                .Show();
        }

        // Without both partitions the taskbar state and buttons are reset and nothing is copied;
        // no message is shown in this case.
        if (_boot == string.Empty || _daten == string.Empty)
        {
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            btn_HHD_Daten_kopieren.IsEnabled = true;
            btn_HHD_partitionieren.IsEnabled = true;
            return;
        }

        try
        {
            // The boot folders and the two loader files are copied on a worker thread. An error
            // inside is reported once, and the items after the failing one are skipped, but the
            // data copy below still runs.
            await Task.Run(() =>
            {
                try
                {
                    IO.CopyDirectory(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD", "boot"), Path.Combine(_boot, "boot"),
                        true);
                    IO.CopyDirectory(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD", "efi"), Path.Combine(_boot, "efi"), true);
                    File.Copy(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD", "bootmgr.efi"),
                        Path.Combine(_boot, "bootmgr.efi"), true);
                    File.Copy(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD", "bootmgr"),
                        Path.Combine(_boot, "bootmgr"), true);
                }
                catch (Exception ex)
                {
                    EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                    new ToastContentBuilder()
                        .AddArgument("action", "viewConversation")
                        .AddArgument("conversationId", 9813)
                        .AddText(ex.Message)
                        .Show();
                }
            });
        }
        catch (Exception)
        {
            // ignored
        }

        // The total number of files under the DVD folder, subfolders included, is the denominator
        // for the progress values.
        var GesamtanzahlDateien = Directory.EnumerateFiles(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD"), "*.*",
            SearchOption.AllDirectories).Count();
        var i = 0;
        var _prozent = 0.0;
        // The full file list is built before copying starts. It covers everything under the DVD
        // folder, including the boot folders already copied to the boot partition, so those also
        // reach the data partition.
        var _quelle = new List<string>(Directory.EnumerateFiles(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD"), "*.*",
            SearchOption.AllDirectories));
        foreach (var _file in _quelle)
            try
            {
                var _pfad = Path.GetDirectoryName(_file);
                // The target path is the source path with the DVD root text replaced by the data
                // partition root, which keeps the subfolder layout; a target folder that does not
                // exist yet is created before the copy.
                var _ziel = _file.Replace(Path.Combine(Tool.RegLesen(@"SOFTWARE\Solvaren\GWC.NET", "Ziel"), "DVD"), _daten);
                if (!Directory.Exists(Path.GetDirectoryName(_ziel))) Directory.CreateDirectory(Path.GetDirectoryName(_ziel));
                // The counter is raised before the copy, so a file that fails still counts toward
                // the progress shown after the next successful file.
                i += 1;
                lbl_Aktuelle_Datei.Content = _file;
                // Only the copy itself runs on a worker thread; the label and progress updates
                // around it stay on the UI thread after each await.
                await Task.Run(() =>
                {
                    File.Copy(_file, _ziel, true);
                });

                // The cast to double keeps the fraction from collapsing to 0 under integer
                // division, e.g. 150 of 600 files gives 0.25, so the bar shows 25 and the taskbar
                // 0.25.
                _prozent = (double)i / GesamtanzahlDateien;
                pgr_DateienKopieren.Progress = _prozent * 100;
                win.TaskbarItemInfo.ProgressValue = _prozent;
            }
            catch (Exception ex)
            {
                // A file that cannot be copied is reported, and the next file is tried.
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                new ToastContentBuilder()
                    .AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813)
                    .AddText(ex.Message)
                    .Show();
            }

        // The closing routine gets both partition roots and the product key after every file has
        // been tried. The progress bar, taskbar and buttons are then reset, and a completion
        // notice is logged and shown.
        await Task.Run(() => { GWC_Functions.GWC_Functions.HDDAbschließendeAufgaben(_boot, _daten, _productkey); });
        pgr_DateienKopieren.IsIndeterminate = false;
        pgr_DateienKopieren.Progress = 0;
        win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
        btn_HHD_Daten_kopieren.IsEnabled = true;
        btn_HHD_partitionieren.IsEnabled = true;
        lbl_Aktuelle_Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 1621);
        EventLog.WriteEntry("Get WSUS Content .NET", TranslationNET6.GetText(_sprachediesessystem, 1621), EventLogEntryType.Information);
        new ToastContentBuilder()
            .AddArgument("action", "viewConversation")
            .AddArgument("conversationId", 9813)
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
            .AddText(TranslationNET6.GetText(_sprachediesessystem, 1621))
            .Show();
    }

    /// <summary>
    /// Opens Explorer at the root of the drive selected for preparation; any failure, including
    /// having no selection, is caught and nothing is shown.
    /// </summary>
    private void lnk_Im_Explorer_Anzeigen_erstellen(object sender, RoutedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        try
        {
            Process.Start("explorer.exe", cmb_HDD_Vorbereiten.SelectedValue.ToString());
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// Opens Explorer at the root of the drive selected for copying, and handles a missing
    /// selection or a failed start the same way.
    /// </summary>
    private void lnk_Im_Explorer_Anzeigen_kopieren(object sender, RoutedEventArgs e)
    {
        var _sprachediesessystem = string.Empty;
        _sprachediesessystem = Tool.SpracheDiesesSystem();
        try
        {
            Process.Start("explorer.exe", cmb_HDD_Daten_kopieren.SelectedValue.ToString());
        }
        catch (Exception)
        {
        }
    }
}
