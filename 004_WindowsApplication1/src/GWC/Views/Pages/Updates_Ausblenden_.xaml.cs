/*
 * Turns an optional winget update feature on or off from a toggle switch, working on files under
 * C:\Programm-GWC. When switched on, it copies winget_updater.py and downloader_info.txt from the
 * backup folder into users_conf, fills a localized text into the copied downloader_info.txt, and
 * sets the line at index 18 of config.ini to "winget_updates = 1". When switched off, it deletes
 * both copies and writes "winget_updates = 0" to that same line. Each file step has its own
 * try/catch that logs to the console, so a failure in one step does not stop the steps after it.
 */
using System;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.Versioning;
using System.Security.Cryptography;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using GWC;
using GWC.Providers;
using GWC.ViewModels.Pages;
using GWC.Views;
using GWC.Views.Pages;
using GWC.Views.Windows;
using GWC.Views.Windows.MSTOOLS;
using GWC.Views.Windows.UPDATE_INFO_WIN;
using GWC.Views.Windows.windows_settings;
using GWC_Functions;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Win32;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages;

public partial class UpdatesAusblenden : Page, Wpf.Ui.Controls.INavigableView<GWC.ViewModels.Pages.Updates_ausblenden>
{
    private async void ToggleSwitchvor_Click(object sender, RoutedEventArgs e)
    {
        // An indeterminate (null) toggle state does nothing at all, not even the registry default
        // below.
        if (toggleSwitchUpdatevor.IsChecked == null)
            return;

        string registryKeyPath = @"Software\GWC\MessageBoxYesNo_UpdatesAusblenden_abteilung_winget";
        string subKeyName = "UpdatesAusblenden_abteilung_winget";

        // CreateSubKey opens the key if it already exists, so this only adds the value when it is
        // missing and never overwrites a stored choice.
        using (RegistryKey registryKey = Registry.CurrentUser.CreateSubKey(registryKeyPath))
        {
            if (registryKey.GetValue(subKeyName) == null)
            {
                registryKey.SetValue(subKeyName, "Anzeigen");
            }
        }

        if (toggleSwitchUpdatevor.IsChecked == true)
        {
            string sourceDirectory = @"C:\Programm-GWC\BACKUP_GWC\addons_winget_updater";
            string destinationDirectory = @"C:\Programm-GWC\users_conf";

            try
            {
                FileInfo sourceFile = new FileInfo(Path.Combine(sourceDirectory, "winget_updater.py"));
                FileInfo destinationFile = new FileInfo(Path.Combine(destinationDirectory, "winget_updater.py"));

                // Copies when the target is missing, older, or a different size. For example, a
                // source of 2,048 bytes and a target of 2,000 bytes is copied even if the target
                // is newer.
                if (!destinationFile.Exists || sourceFile.LastWriteTimeUtc > destinationFile.LastWriteTimeUtc ||
                    sourceFile.Length != destinationFile.Length)
                {
                    System.IO.File.Copy(sourceFile.FullName, destinationFile.FullName, true);
                    Console.WriteLine("Datei 'winget_updater.py' wurde erfolgreich kopiert.");
                }
                else
                {
                    // The script is already current, so the user only gets a notice.
                    var messageBox = new Wpf.Ui.Controls.MessageBox
                    {
                        Title = Application.Current.FindResource("Updates_info").ToString(),
                        Content = string.Format(Application.Current.FindResource("dateien_gleich_kopiert").ToString(),
                            "winget_updater.py"),
                        CloseButtonText = Application.Current.FindResource("Abbrechen").ToString()
                    };

                    var result = await messageBox.ShowDialogAsync();

                    // This early return skips the downloader_info.txt and config.ini steps, so
                    // those are only updated together with a fresh copy of the script.
                    return;
                }
            }
            catch (Exception ex)
            {
                // A copy error is logged and the method goes on to the next step.
                Console.WriteLine($"Fehler beim Kopieren der Datei: {ex.Message}");
            }

            try
            {
                FileInfo sourceFile = new FileInfo(Path.Combine(sourceDirectory, "downloader_info.txt"));
                FileInfo destinationFile = new FileInfo(Path.Combine(destinationDirectory, "downloader_info.txt"));

                if (!destinationFile.Exists || sourceFile.LastWriteTimeUtc > destinationFile.LastWriteTimeUtc ||
                    sourceFile.Length != destinationFile.Length)
                {
                    System.IO.File.Copy(sourceFile.FullName, destinationFile.FullName, true);
                    Console.WriteLine("Datei 'downloader_info.txt' wurde erfolgreich kopiert.");

                    // The placeholder is only replaced right after a fresh copy. A target that is
                    // already current keeps its existing text.
                    string originalContent = System.IO.File.ReadAllText(destinationFile.FullName);
                    string modifiedContent = originalContent.Replace("programminstallieren_anzeigen-TEXT",
                        Application.Current.FindResource("freigeben_programminstallieren").ToString());

                    System.IO.File.WriteAllText(destinationFile.FullName, modifiedContent);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine($"Fehler beim Kopieren der Datei: {ex.Message}");
            }

            try
            {
                string fileContent = System.IO.File.ReadAllText(@"C:\\Programm-GWC\\users_conf\\config.ini");
                // Splitting and then joining on the same separator keeps the file's other lines
                // exactly as they were.
                string[] lines = fileContent.Split(new[] { Environment.NewLine }, StringSplitOptions.None);

                int modifyLineNumber = 18;

                // Index 18 is the 19th line. If the file is shorter, no line changes and the
                // content is written back unchanged.
                if (modifyLineNumber >= 0 && modifyLineNumber < lines.Length)
                {
                    lines[modifyLineNumber] = "winget_updates = 1";
                }

                string newFileContent = string.Join(Environment.NewLine, lines);
                System.IO.File.WriteAllText(@"C:\\Programm-GWC\\users_conf\\config.ini", newFileContent);

                Console.WriteLine($@"Zeile {modifyLineNumber} in der Datei wurde erfolgreich ändert");
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }
        else
        {
            // Switching off removes the two files that the on branch copies in.
            string filePathToDelete = @"C:\Programm-GWC\users_conf\downloader_info.txt";
            string filePathToDelete2 = @"C:\Programm-GWC\users_conf\winget_updater.py";

            try
            {
                if (System.IO.File.Exists(filePathToDelete))
                {
                    System.IO.File.Delete(filePathToDelete);
                    Console.WriteLine($"Die Datei '{filePathToDelete}' wurde erfolgreich gelöscht.");
                }
                else
                {
                    Console.WriteLine($"Die Datei '{filePathToDelete}' existiert nicht.");
                }

                // The second file is checked on its own, so a missing first file does not stop
                // this deletion.
                if (System.IO.File.Exists(filePathToDelete2))
                {
                    System.IO.File.Delete(filePathToDelete2);
                    Console.WriteLine($"Die Datei '{filePathToDelete2}' wurde erfolgreich gelöscht.");
                }
                else
                {
                    Console.WriteLine($"Die Datei '{filePathToDelete2}' existiert nicht.");
                }
            }
            catch (Exception ex)
            {
                // A deletion failure is logged and the config.ini step still runs.
                Console.WriteLine($"Fehler beim Löschen der Datei: {ex.Message}");
            }

            try
            {
                // Die INI-Datei und die zu ändernde Zeile angeben
                string filePath = @"C:\\Programm-GWC\\users_conf\\config.ini";
                int lineToChange = 18; // Nummer der Zeile, die geändert werden soll (0-basierter Index)
                string newValue = "winget_updates = 0"; // Neuer Wert für die Zeile

                // Den aktuellen Inhalt der Datei lesen
                string[] fileLines = System.IO.File.ReadAllLines(filePath);

                // Die Zeile an der gewünschten Stelle ändern
                if (lineToChange >= 0 && lineToChange < fileLines.Length)
                {
                    fileLines[lineToChange] = newValue;
                }

                // Unlike the enable branch, WriteAllLines ends the file with a line break after
                // the last line.
                System.IO.File.WriteAllLines(filePath, fileLines);

                Console.WriteLine($@"Zeile {lineToChange} in der Datei wurde erfolgreich ändert");
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }
    }
}
