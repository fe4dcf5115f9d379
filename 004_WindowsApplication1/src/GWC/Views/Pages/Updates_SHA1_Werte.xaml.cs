/*
 * Lets the user choose a local file and compares its SHA1 hash with a hash taken from the file's
 * own name. The constructor fills the labels and the button caption with translated texts for the
 * system language. The button handler hashes the chosen file and uses the second
 * underscore-separated segment of the file name as the expected value. It then shows which
 * translated text applies, depending on whether the two strings are equal. Any failure resets the
 * detail labels, writes an event-log entry and shows a toast with the exception message.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Microsoft.WindowsAPICodePack.Dialogs;
using GWC.ViewModels.Pages;
using GWC.Klassen;
using GWC_Functions;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;

namespace GWC.Views.Pages;

/// <summary>
/// Interaction logic for Updates_SHA1_Werte.xaml
/// </summary>
public partial class UpdatesSHA1Werte : Page, Wpf.Ui.Controls.INavigableView<Updates_SHA1_Werte>
{
    /// <summary>
    /// ViewModel and DataContext are assigned before InitializeComponent, and DataContext is the
    /// page itself rather than the view model.
    /// </summary>
    public UpdatesSHA1Werte(Updates_SHA1_Werte viewModel)
    {
        ViewModel = viewModel;
        DataContext = this;

        InitializeComponent();
        var sprache = string.Empty;
        sprache = Tool.SpracheDiesesSystem();

        // Each caption is looked up by a numeric text ID for the language that SpracheDiesesSystem
        // returns; the three detail labels start with the same text.
        lbl_Datei_Beschreibung.Content = TranslationNET6.GetText(sprache, 1605);
        lbl_Datei.Content = TranslationNET6.GetText(sprache, 1606);
        lbl_Auswertung.Content = TranslationNET6.GetText(sprache, 1607);
        lbl_Download.Content = TranslationNET6.GetText(sprache, 163);
        lbl_Download_Details.Content = TranslationNET6.GetText(sprache, 1762);
        lbl_Lokale_Datei.Content = TranslationNET6.GetText(sprache, 1608);
        lbl_Lokale_Datei_Details.Content = TranslationNET6.GetText(sprache, 1762);
        lbl_Identisch.Content = TranslationNET6.GetText(sprache, 1609);
        lbl_Identisch_Details.Content = TranslationNET6.GetText(sprache, 1762);
        btn_AuswahlPfad.Content = TranslationNET6.GetText(sprache, 1586);
        // The detail labels take the theme's tertiary text brush from application resources
        // through a direct cast to SolidColorBrush.
        lbl_Download_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
        lbl_Lokale_Datei_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
        lbl_Identisch_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
    }

    public Updates_SHA1_Werte ViewModel { get; }

    private void btn_AuswahlPfad_Click(object sender, RoutedEventArgs e)
    {
        var sprache = string.Empty;
        sprache = Tool.SpracheDiesesSystem();

        // With IsFolderPicker false the dialog picks a single file; cancelling returns before any
        // label changes.
        var openFileDialog = new CommonOpenFileDialog
        {
            IsFolderPicker = false
        };
        var dialogResult = openFileDialog.ShowDialog();
        if (dialogResult != CommonFileDialogResult.Ok)
            return;
        // For a file named "kb5000_abcd.cab" the name without extension is "kb5000_abcd", so
        // value[1] is "abcd". A name with no underscore gives a one-element array, and reading
        // value[1] inside the try throws into the catch.
        string KB = Path.GetFileNameWithoutExtension(openFileDialog.FileName);
        string[] value = KB.Split("_");

        try
        {
            // A file that cannot be read throws here, and the catch below shows the error.
            lbl_Lokale_Datei_Details.Content = GWC_Functions.GWC_Functions.SHA1(openFileDialog.FileName);
            lbl_Datei.Content = openFileDialog.FileName;
            lbl_Download_Details.Content = value[1];
            // This is an exact, case-sensitive string comparison of the computed hash text with
            // the name segment: equality selects text 400, anything else text 401.
            if ((string)lbl_Lokale_Datei_Details.Content == value[1])
            {
                lbl_Identisch_Details.Content = TranslationNET6.GetText(sprache, 400);
            }
            else
            {
                lbl_Identisch_Details.Content = TranslationNET6.GetText(sprache, 401);
            }
            lbl_Download_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            lbl_Lokale_Datei_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            lbl_Identisch_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            // The three detail labels are moved to column 0, and UpdateLayout then forces a
            // synchronous layout pass of the grid.
            Grid.SetColumn(lbl_Download_Details, 0);
            Grid.SetColumn(lbl_Lokale_Datei_Details, 0);
            Grid.SetColumn(lbl_Identisch_Details, 0);
            grd_Updateauswahl.UpdateLayout();
        }
        catch (Exception ex)
        {
            // On failure all three detail labels show text 0, and the exception message goes both
            // to the event log under the given source and to a toast.
            lbl_Download_Details.Content = TranslationNET6.GetText(sprache, 0);
            lbl_Lokale_Datei_Details.Content = TranslationNET6.GetText(sprache, 0);
            lbl_Identisch_Details.Content = TranslationNET6.GetText(sprache, 0);
            lbl_Download_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            lbl_Lokale_Datei_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            lbl_Identisch_Details.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
            EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
            new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(sprache, 97))
                .AddText(ex.Message)
                .Show();
        }
    }
}
