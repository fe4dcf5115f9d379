/*
 * Shows a settings page where the user picks a light, dark or Windows-following app theme, with
 * all visible text fetched in the system language. The constructor reads the saved theme string
 * from the registry and checks the matching option. Each click handler applies a theme through
 * Wpf.Ui with a Mica backdrop and stores its choice under the same registry value, so the
 * constructor restores that option on the next visit.
 */
using GWC.ViewModels.Pages;
using GWC.Klassen;
using LangNET6;
using Microsoft.Win32;
using System.Windows;
using System.Windows.Controls;
using Wpf.Ui.Appearance;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages;

/// <summary>
/// Interaktionslogik für Über_anzeigen.xaml
/// </summary>
public partial class ÜberAnzeigen : INavigableView<Über_anzeigen>
{
    public Über_anzeigen ViewModel { get; }

    public ÜberAnzeigen(Über_anzeigen viewModel)
    {
        ViewModel = viewModel;
        // The page itself is the binding source, so XAML bindings reach the view model through the
        // ViewModel property.
        DataContext = this;
        InitializeComponent();
        string sprache = string.Empty;
        string strTheme = string.Empty;
        // This language code is the lookup key for every text assigned below.
        sprache = Tool.SpracheDiesesSystem();
        strTheme = Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Theme");
        // A missing value selects Default; a stored string other than the three known ones leaves
        // no option checked.
        if (strTheme == null) opt_Default.IsChecked = true;
        if (strTheme == "Light") opt_Light.IsChecked = true;
        if (strTheme == "Dark") opt_Dark.IsChecked = true;
        if (strTheme == "Default") opt_Default.IsChecked = true;
        //********************MULTI-SPRACHFÄHIGKEIT*********************
        lbl_1.Content = TranslationNET6.GetText(sprache, 1680);
        // Each label and option gets its text by numeric id from the translation table.
        lbl_2.Content = TranslationNET6.GetText(sprache, 1681);
        lbl_3.Content = TranslationNET6.GetText(sprache, 1682);
        lbl_4.Content = TranslationNET6.GetText(sprache, 1683);
        lbl_5.Content = TranslationNET6.GetText(sprache, 1684);
        lbl_6.Content = TranslationNET6.GetText(sprache, 1685);
        lbl_7.Content = TranslationNET6.GetText(sprache, 1686);
        lbl_8.Content = TranslationNET6.GetText(sprache, 1687);
        lbl_9.Content = TranslationNET6.GetText(sprache, 1688);
        opt_Light.Content = TranslationNET6.GetText(sprache, 1729);//Helles Design
        opt_Dark.Content = TranslationNET6.GetText(sprache, 1730); //Dunkles Design
        opt_Default.Content = TranslationNET6.GetText(sprache, 1731); //Standard-Windowsdesign
        //*************************************************************
    }

    private void opt_Light_Click(object sender, RoutedEventArgs e)
    {
        // Stores "Light", the exact string the constructor compares against.
        Wpf.Ui.Appearance.Theme.Apply(Wpf.Ui.Appearance.ThemeType.Light, Wpf.Ui.Controls.WindowBackdropType.Mica, true, false);
        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Theme", "Light");
    }

    private void opt_Dark_Click(object sender, RoutedEventArgs e)
    {
        Wpf.Ui.Appearance.Theme.Apply(Wpf.Ui.Appearance.ThemeType.Dark, Wpf.Ui.Controls.WindowBackdropType.Mica, true, false);
        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Theme", "Dark");
    }

    private void opt_Default_Click(object sender, RoutedEventArgs e)
    {
        string sStartpfad;
        // Per-user Windows personalization key that holds the system app theme flag.
        sStartpfad = "Software\\Microsoft\\Windows\\CurrentVersion\\Themes\\Personalize";
        RegistryKey rk = Registry.CurrentUser;
        RegistryKey sk1 = rk.OpenSubKey(sStartpfad);
        // AppsUseLightTheme is the Windows per-user app theme flag: 0 means dark, 1 means light.
        // Windows stores it as a DWORD, so it reads back as int; a missing key or value counts as
        // light (1), the Windows default.
        int iHellDunkel = sk1?.GetValue("AppsUseLightTheme") as int? ?? 1;

        // Values other than 0 or 1 apply no theme here, yet Default is still stored.
        if (iHellDunkel == 0) Wpf.Ui.Appearance.Theme.Apply(Wpf.Ui.Appearance.ThemeType.Dark, Wpf.Ui.Controls.WindowBackdropType.Mica, true, false);
        if (iHellDunkel == 1) Wpf.Ui.Appearance.Theme.Apply(Wpf.Ui.Appearance.ThemeType.Light, Wpf.Ui.Controls.WindowBackdropType.Mica, true, false);

        // Stores "Default" rather than the resolved light or dark theme.
        Tool.RegSchreiben("Software\\Solvaren\\GWC.NET", "Theme", "Default");
    }
}
