/*
 * Builds most of the page's content in code when the page is constructed. First it scans drive
 * letters D to Z for a sources\Install file with a .wim, .esd or .swm extension, and reads the
 * folder stored in the registry value Ziel. Those results pick the default entry of a source combo
 * box and the path texts shown near the top. It then builds one row per step: a shaded TextBlock
 * as background, an icon label, a translated title and usually a button with a progress bar.
 * Controls that click handlers must find later are registered by name. Everything is added to
 * grd_Updateauswahl only after all rows are built.
 */
using GWC.ViewModels.Pages;
using LangNET6;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.Eventing.Reader;
using System.Drawing;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Media;
using Application = System.Windows.Application;
using Button = Wpf.Ui.Controls.Button;
using Clipboard = System.Windows.Clipboard;
using Color = System.Windows.Media.Color;
using ComboBox = System.Windows.Controls.ComboBox;
using Control = System.Windows.Controls.Control;
using DataFormats = System.Windows.DataFormats;
using DragEventArgs = System.Windows.DragEventArgs;
using FileMode = System.IO.FileMode;
using Binding = System.Windows.Data.Binding;
using TextBox = Wpf.Ui.Controls.TextBox;
using System.IO.Compression;
using System.Runtime.Versioning;
using System.Xml.Linq;
using System.Xml.XPath;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.WindowsAPICodePack.Dialogs;
using MessageBox = System.Windows.MessageBox;
using Wpf.Ui.Controls;
using static GWC.Klassen.WIM.ErmittleUpdates;
using System.Windows.Threading;
using GWC.Klassen.DISM.WIM;
using GWC.Klassen.WIM;
using ConfigurationManager = System.Configuration.ConfigurationManager;
using Environment = System.Environment;
using Label = System.Windows.Controls.Label;
using TextBlock = System.Windows.Controls.TextBlock;
using HorizontalAlignment = System.Windows.HorizontalAlignment;


namespace GWC.Views.Pages
{
    /// <summary>
    /// Interaction logic for UpdatesIntegrieren.xaml
    /// </summary>
    public partial class UpdatesIntegrieren : System.Windows.Controls.Page, Wpf.Ui.Controls.INavigableView<ViewModels.Pages.Updates_integrieren>
    {


        /// <summary>
        /// Get-only property, assigned once in the constructor. It satisfies INavigableView, so
        /// navigation code can reach the page's view model.
        /// </summary>
        public Updates_integrieren ViewModel
        {
            get;
        }

        List<string> _auswahleinträge = new();
        /// <summary>
        /// All layout is done here, inside the constructor. Each step below depends on the previous
        /// one: the drive scan feeds the combo box and lbl_Pfad, registry checks override the combo
        /// selection, and the named controls are registered before the second try block looks one
        /// of them up by name.
        /// </summary>
        public UpdatesIntegrieren(ViewModels.Pages.Updates_integrieren viewModel)
        {

            // ViewModel is set before DataContext and InitializeComponent, so bindings resolved
            // while the markup loads already see a non-null view model.
            ViewModel = viewModel;
            // The page itself is the binding source, so markup bindings go through the page, for
            // example through its ViewModel property, rather than straight to the view model.
            DataContext = this;
            // Must run before any pgr_, lbl_Pfad, lbl_Image or grd_Updateauswahl access below,
            // because InitializeComponent sets those element fields.
            InitializeComponent();

            // Language code of the running system. It is passed to every TranslationNET6.GetText
            // call. It is also compared with "DEU" and "ENU" to shift two controls; any other
            // value leaves their left margin at zero.
            var LCIDThis = string.Empty;
            LCIDThis = Klassen.Tool.SpracheDiesesSystem();


            // Candidate image paths in a fixed order: all 23 .wim paths first, then all .esd
            // paths, then all .swm paths, each group running from D to Z. The order matters
            // because the scan below keeps the last hit.
            ArrayList sl = new();
            string Image = string.Empty;

            // Drives A to C are not probed; only D through Z are.
            sl.Add(@"D:\sources\Install.wim");
            sl.Add(@"E:\sources\Install.wim");
            sl.Add(@"F:\sources\Install.wim");
            sl.Add(@"G:\sources\Install.wim");
            sl.Add(@"H:\sources\Install.wim");
            sl.Add(@"I:\sources\Install.wim");
            sl.Add(@"J:\sources\Install.wim");
            sl.Add(@"K:\sources\Install.wim");
            sl.Add(@"L:\sources\Install.wim");
            sl.Add(@"M:\sources\Install.wim");
            sl.Add(@"N:\sources\Install.wim");
            sl.Add(@"O:\sources\Install.wim");
            sl.Add(@"P:\sources\Install.wim");
            sl.Add(@"Q:\sources\Install.wim");
            sl.Add(@"R:\sources\Install.wim");
            sl.Add(@"S:\sources\Install.wim");
            sl.Add(@"T:\sources\Install.wim");
            sl.Add(@"U:\sources\Install.wim");
            sl.Add(@"V:\sources\Install.wim");
            sl.Add(@"W:\sources\Install.wim");
            sl.Add(@"X:\sources\Install.wim");
            sl.Add(@"Y:\sources\Install.wim");
            sl.Add(@"Z:\sources\Install.wim");

            // The .esd candidates come after every .wim, so a found .esd replaces a .wim found on
            // any drive.
            sl.Add(@"D:\sources\Install.esd");
            sl.Add(@"E:\sources\Install.esd");
            sl.Add(@"F:\sources\Install.esd");
            sl.Add(@"G:\sources\Install.esd");
            sl.Add(@"H:\sources\Install.esd");
            sl.Add(@"I:\sources\Install.esd");
            sl.Add(@"J:\sources\Install.esd");
            sl.Add(@"K:\sources\Install.esd");
            sl.Add(@"L:\sources\Install.esd");
            sl.Add(@"M:\sources\Install.esd");
            sl.Add(@"N:\sources\Install.esd");
            sl.Add(@"O:\sources\Install.esd");
            sl.Add(@"P:\sources\Install.esd");
            sl.Add(@"Q:\sources\Install.esd");
            sl.Add(@"R:\sources\Install.esd");
            sl.Add(@"S:\sources\Install.esd");
            sl.Add(@"T:\sources\Install.esd");
            sl.Add(@"U:\sources\Install.esd");
            sl.Add(@"V:\sources\Install.esd");
            sl.Add(@"W:\sources\Install.esd");
            sl.Add(@"X:\sources\Install.esd");
            sl.Add(@"Y:\sources\Install.esd");
            sl.Add(@"Z:\sources\Install.esd");

            // The .swm candidates come last, so any existing .swm beats every .wim and .esd hit.
            sl.Add(@"D:\sources\Install.swm");
            sl.Add(@"E:\sources\Install.swm");
            sl.Add(@"F:\sources\Install.swm");
            sl.Add(@"G:\sources\Install.swm");
            sl.Add(@"H:\sources\Install.swm");
            sl.Add(@"I:\sources\Install.swm");
            sl.Add(@"J:\sources\Install.swm");
            sl.Add(@"K:\sources\Install.swm");
            sl.Add(@"L:\sources\Install.swm");
            sl.Add(@"M:\sources\Install.swm");
            sl.Add(@"N:\sources\Install.swm");
            sl.Add(@"O:\sources\Install.swm");
            sl.Add(@"P:\sources\Install.swm");
            sl.Add(@"Q:\sources\Install.swm");
            sl.Add(@"R:\sources\Install.swm");
            sl.Add(@"S:\sources\Install.swm");
            sl.Add(@"T:\sources\Install.swm");
            sl.Add(@"U:\sources\Install.swm");
            sl.Add(@"V:\sources\Install.swm");
            sl.Add(@"W:\sources\Install.swm");
            sl.Add(@"X:\sources\Install.swm");
            sl.Add(@"Y:\sources\Install.swm");
            sl.Add(@"Z:\sources\Install.swm");

            // Every path is checked and Image is overwritten on each hit, so the last existing
            // file in list order wins. If D:\sources\Install.wim and E:\sources\Install.esd both
            // exist, Image ends as E:\sources\Install.esd. If nothing exists, Image stays empty.
            foreach (string ssl in sl)
            {
                if (File.Exists(ssl))
                {
                    Image = ssl;

                }
            }

            // Vertical step between rows. Row n is placed at a per-control offset plus 170 * n.
            // For the background blocks, row 1 gives 2 + 170 = 172 and row 2 gives -70 + 340 =
            // 270.
            var zwischenabstand = 170;

            var zwischenabstand_0 = 170;
            var zwischenabstand_1 = 170;
            var zwischenabstand_2 = 170;
            var zwischenabstand_3 = 170;

            // Current row number. It starts at 0 and is raised by one before each new row, up to
            // 12 for the last one.
            var jj = 0;

            // Scratch path, reused by the two registry-based checks on the combo box selection.
            string Pfad = string.Empty;

            // Any exception from this point aborts the rest of the block. Because the Children.Add
            // calls all come at the end, an early failure leaves none of these controls in the
            // grid.
            try
            {
                // Source selector. The name is also registered so code outside the constructor can
                // get it back with FindName("cmb_Quelle").
                var Image_kopieren = new System.Windows.Controls.ComboBox
                {
                    FontSize = 14,
                    Name = "cmb_Quelle"
                };
                // Three entries, so only indices 0, 1 and 2 are valid. The selection code below
                // uses exactly these.
                Image_kopieren.Items.Add(TranslationNET6.GetText(LCIDThis, 533)!);
                Image_kopieren.Items.Add(TranslationNET6.GetText(LCIDThis, 1442)!);
                Image_kopieren.Items.Add(TranslationNET6.GetText(LCIDThis, 1444)!);
                // Set before SelectionChanged is attached, so this first selection does not call
                // cmb_Quelle_SelectionChanged.
                Image_kopieren.SelectedIndex = 0;
                Image_kopieren.HorizontalAlignment = HorizontalAlignment.Right;
                Image_kopieren.Margin = new Thickness(0, 15, 100, 0);


                // From here on, every change of SelectedIndex during construction calls the
                // handler. A change from 0 to 1 and then to 2 calls it twice, each time before
                // later controls such as txt_Suchbegriff or slr_Index are registered.
                Image_kopieren.SelectionChanged += cmb_Quelle_SelectionChanged;
                RegisterName("cmb_Quelle", Image_kopieren);

                if (Image != string.Empty || Image != "")
                {
                    Image_kopieren.SelectedIndex = 1;
                }
                else
                {
                    Image_kopieren.SelectedIndex = 0;
                }

                // The Ziel folder from the registry is made absolute, and DVD\sources\install.wim
                // is appended. If the value read is null or empty, GetFullPath throws, and the
                // catch below ends the layout.
                Pfad = Path.Combine(
                    Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")),
                    @"DVD\sources\install.wim");

                // A wim image in the Ziel folder overrides any earlier choice and selects the
                // third entry.
                if (File.Exists(Pfad))
                {

                    Image_kopieren.SelectedIndex = 2;
                }

                // The same check for an esd image. If either file exists, index 2 ends up
                // selected.
                Pfad = Path.Combine(
                    Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel")),
                    @"DVD\sources\install.esd");

                if (File.Exists(Pfad))
                {

                    Image_kopieren.SelectedIndex = 2;
                }

                // Progress bars start at zero. Their top margins step by roughly 115 per row (102,
                // 433, 546, 662 and so on) and are set directly rather than from jj.
                pgr_Fortschritt_Kopieren.Progress = 0;
                pgr_Fortschritt_Kopieren.Margin = new Thickness(44, 102, 0, 0);

                // Top margin fixed at -1597 with right alignment. The step buttons do not use jj;
                // their top margins are fixed values that grow by about 230 per row (-920, -688,
                // -460, -216, -11, 222 and so on).
                var btn_kopiere = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 552),
                    Margin = new Thickness(0, -1597, 20, 0)
                };
                // This button is not registered by name, so handlers can reach it only through the
                // sender argument.
                btn_kopiere.Click += btn_Kopieren_Click;


                // The combo box is wrapped in an InlineUIContainer with centred baseline and then
                // placed in a Label, so it can be positioned with the Label's margin and column.
                InlineUIContainer lbl_Source_1 = new InlineUIContainer(Image_kopieren);
                lbl_Source_1.BaselineAlignment = BaselineAlignment.Center;

                // With jj = 0 the top margin is 80. This is the same margin as lbl_Titel_Quelle,
                // but the two sit in different grid columns (2 and 0).
                Label lbl_Zeile_1 = new Label
                {
                    Content = lbl_Source_1,
                    Margin = new Thickness(50, 80 + zwischenabstand_0 * jj, 0, 0),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14,
                    Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"]
                };


                // The background block for row 0. It is 109 high at top 60, spans all three
                // columns, and is added to the grid before the row's labels so that they draw on
                // top of it.
                var txt_Quelle = new TextBlock
                {

                    Text = "",
                    Name = "txt_Quelle",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 109,
                    Margin = new Thickness(0, 60 + zwischenabstand * jj, 0, 295)

                };



                // A link-style control wrapped like the combo box. Clicking it calls
                // btn_Kopieren_Auffrischen_Click.
                Wpf.Ui.Controls.Hyperlink CustomImage_kopierenlink = new Wpf.Ui.Controls.Hyperlink
                {
                    Content = TranslationNET6.GetText(LCIDThis, 905),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14
                };


                CustomImage_kopierenlink.Click += btn_Kopieren_Auffrischen_Click;

                InlineUIContainer uIContainerSourceImage = new InlineUIContainer(CustomImage_kopierenlink);
                uIContainerSourceImage.BaselineAlignment = BaselineAlignment.Center;

                // Holder for the link: column 2, right-aligned, with a fixed top of 137 that does
                // not depend on jj.
                Label hold = new Label();
                hold.Content = uIContainerSourceImage;
                hold.Margin = new Thickness(0, 137, 13, 0);
                hold.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                hold.FontSize = 14;
                hold.HorizontalAlignment = HorizontalAlignment.Right;
                hold.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Icon label for row 0. Each row's icon uses the same glyph in the Segoe Fluent
                // Icons font at left 15, three pixels below the row's title (83 against 80 here).
                Label lbl_Quelle_Titel = new Label();
                lbl_Quelle_Titel.Content = "\uF413";
                lbl_Quelle_Titel.Margin = new Thickness(15, 83 + zwischenabstand_1 * jj, 0, 0);
                lbl_Quelle_Titel.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Quelle_Titel.FontSize = 14;
                lbl_Quelle_Titel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                // Translated row title in column 0 at left 50.
                Label lbl_Titel_Quelle = new Label();
                lbl_Titel_Quelle.Content = TranslationNET6.GetText(LCIDThis, 1446);
                lbl_Titel_Quelle.Margin = new Thickness(50, 80 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Quelle.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Quelle.FontSize = 14;
                lbl_Titel_Quelle.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                // lbl_Pfad shows either the drive root of the image found by the scan or a
                // translated text.
                lbl_Pfad.Margin = new Thickness(120, 121, 0, 0);
                lbl_Pfad.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                // Only an empty Image leads to the else branch, which happens when no candidate
                // file existed on any drive.
                if (Image != string.Empty)
                {
                    // GetPathRoot keeps only the drive part, so E:\sources\Install.esd is shown as
                    // E:\.
                    lbl_Pfad.Content = Path.GetPathRoot(Image);
                }
                else
                {
                    // No drive image was found. lbl_Image gets text 1557 in the tertiary brush
                    // when the Ziel folder lacks install.wim or lacks install.esd.
                    lbl_Pfad.Content = TranslationNET6.GetText(LCIDThis, 1553);

                    // Here the path is built by plain concatenation with a separator, without
                    // GetFullPath. A relative Ziel value is therefore resolved against the current
                    // directory by File.Exists.
                    if (!File.Exists(
                            Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") +
                            Path.DirectorySeparatorChar + @"DVD\sources\install.wim"))
                    {
                        lbl_Image.Content = TranslationNET6.GetText(LCIDThis, 1557);
                        lbl_Image.Foreground =
                            (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
                    }

                    if (!File.Exists(
                            Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar +
                            @"DVD\sources\install.esd"))
                    {
                        lbl_Image.Content = TranslationNET6.GetText(LCIDThis, 1557);
                        lbl_Image.Foreground =
                            (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
                    }
                }

                // Row 1 starts. From here each block uses its own offset so that rows sit closer
                // than 170 apart: 172 for this background versus 60 for row 0.
                jj = 1;
                // The background for row 1 is 95 high at top 2 + 170 = 172.
                var txt_Ziel_1 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Ziel",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 95,
                    Margin = new Thickness(0, 2 + zwischenabstand * jj, 0, 295)

                };




                // Icon at 27 + 170 = 197, one pixel below the title at 196.
                Label lbl_Quelle_Titel_1 = new Label();
                lbl_Quelle_Titel_1.Content = "\uF413";
                lbl_Quelle_Titel_1.Margin = new Thickness(15, 27 + zwischenabstand_1 * jj, 0, 0);
                lbl_Quelle_Titel_1.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Quelle_Titel_1.FontSize = 14;
                lbl_Quelle_Titel_1.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                Label lbl_Titel_Quelle_Ziel = new Label();
                lbl_Titel_Quelle_Ziel.Content = TranslationNET6.GetText(LCIDThis, 1552);
                lbl_Titel_Quelle_Ziel.Margin = new Thickness(50, 26 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Quelle_Ziel.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Quelle_Ziel.FontSize = 14;
                lbl_Titel_Quelle_Ziel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // The content and foreground set from here on replace anything assigned to
                // lbl_Image in the no-image branch above. Only an existing install.wim or
                // install.esd under Ziel\DVD\sources changes the text again.
                lbl_Image.Margin = new Thickness(50, 227, 0, 0);
                lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                lbl_Image.Content = TranslationNET6.GetText(LCIDThis, 1668);
                lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];

                // If the wim exists, its full path becomes the label text.
                if (File.Exists(
                        Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar +
                        "DVD\\sources\\install.wim"))
                {
                    lbl_Image.Content =
                        Path.GetFullPath(
                            Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") +
                            Path.DirectorySeparatorChar +
                            "DVD\\sources\\install.wim");
                    lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
                }

                // The esd check runs after the wim check. When both files exist, the esd path is
                // the text left shown.
                if (File.Exists(
                        Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") + Path.DirectorySeparatorChar +
                        "DVD\\sources\\install.esd"))
                {
                    lbl_Image.Content =
                        Path.GetFullPath(
                            Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") +
                            Path.DirectorySeparatorChar +
                            "DVD\\sources\\install.esd");
                    lbl_Image.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorTertiaryBrush"];
                }

                // Row 2 holds the index slider and its label.
                jj = 2;
                // Background at -70 + 340 = 270, height 80.
                var txt_Ziel_2 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Ziel",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 80,
                    Margin = new Thickness(0, -70 + zwischenabstand * jj, 0, 295)

                };




                // Icon at -44 + 340 = 296; the title below is at -49 + 340 = 291.
                Label lbl_Ziel = new Label();
                lbl_Ziel.Content = "\uF413";
                lbl_Ziel.Margin = new Thickness(15, -44 + zwischenabstand_1 * jj, 0, 0);
                lbl_Ziel.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Ziel.FontSize = 14;
                lbl_Ziel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                Label lbl_Titel_Ziel = new Label();
                lbl_Titel_Ziel.Content = TranslationNET6.GetText(LCIDThis, 1448);
                lbl_Titel_Ziel.Margin = new Thickness(50, -49 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Ziel.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Ziel.FontSize = 14;
                lbl_Titel_Ziel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // The slider spans values 1 to 12. With snapping to ticks on and the default tick
                // frequency of 1, it only takes whole numbers. Slider_ValueChanged is attached
                // here; lbl_Index is only registered later in this constructor.
                var slr_Index = new System.Windows.Controls.Slider
                {
                    FontSize = 14,
                    Name = "slr_Index",
                    Minimum = 1,
                    Maximum = 12
                };
                slr_Index.ValueChanged += Slider_ValueChanged;

                slr_Index.Width = 210;
                slr_Index.IsSnapToTickEnabled = true;

                slr_Index.AutoToolTipPrecision = 0;
                // Value starts at 1, matching the initial "Index: 1" text of lbl_Index.
                slr_Index.Value = 1;

                slr_Index.HorizontalAlignment = HorizontalAlignment.Right;

                slr_Index.Margin = new Thickness(0, 289, 36, 0);
                // Registered so that handlers can read the chosen index through
                // FindName("slr_Index").
                RegisterName("slr_Index", slr_Index);

                // This link calls btn_IndexErmitteln_Click. Its content comes from text 1250, and
                // the handler's name is used here as it stands.
                var ClearSelection = new Wpf.Ui.Controls.Hyperlink
                {
                    Content = TranslationNET6.GetText(LCIDThis, 1250),
                    FontFamily = new System.Windows.Media.FontFamily("Segoe UI"),
                    FontSize = 14
                };


                ClearSelection.Click += btn_IndexErmitteln_Click;

                InlineUIContainer uIContainerClearSelection = new InlineUIContainer(ClearSelection);
                uIContainerClearSelection.BaselineAlignment = BaselineAlignment.Center;

                Label hold_0 = new Label();
                hold_0.Content = uIContainerClearSelection;
                // Left margin depends on the language: 110 for DEU, 70 for ENU. Any other code
                // leaves a zero margin, so the link stays centred with no horizontal shift.
                if (LCIDThis == "DEU")
                {
                    hold_0.Margin = new Thickness(110, 320, 0, 0);
                }

                if (LCIDThis == "ENU")
                {
                    hold_0.Margin = new Thickness(70, 320, 0, 0);
                }

                hold_0.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                hold_0.FontSize = 14;
                hold_0.HorizontalAlignment = HorizontalAlignment.Center;
                hold_0.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];



                // Label showing the current slider value. It is registered as lbl_Index so the
                // value-changed handler can find and update it.
                Label lbl_Index = new Label();
                lbl_Index.Name = "lbl_Index";
                lbl_Index.Content = "Index: " + slr_Index.Value.ToString();
                // Top margin -36 + 170 * 2 = 304. The left margin is 140 for DEU and 105 for ENU,
                // again zero for other languages, with a right margin of 30 in both cases.
                if (LCIDThis == "DEU")
                {
                    lbl_Index.Margin = new Thickness(140, -36 + zwischenabstand_3 * jj, 30, 0);
                }

                if (LCIDThis == "ENU")
                {
                    lbl_Index.Margin = new Thickness(105, -36 + zwischenabstand_3 * jj, 30, 0);
                }


                lbl_Index.FontSize = 14;
                lbl_Index.HorizontalAlignment = HorizontalAlignment.Center;
                lbl_Index.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                RegisterName("lbl_Index", lbl_Index);





                // Row 3. men_222 is a section heading in semibold at a fixed top of 360, not tied
                // to jj.
                jj = 3;
                Label men_222 = new Label();
                men_222.Content = TranslationNET6.GetText(LCIDThis, 1550);
                men_222.Margin = new Thickness(0, 360, 0, 0);
                men_222.FontFamily = new System.Windows.Media.FontFamily("Segoe UI Semibold");
                men_222.FontSize = 14;
                men_222.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // The button is registered as btn_esd_zu_wim_konvertieren and calls
                // btn_esd_zu_wim_konvertieren_Click.
                var image_ConvertToEsd = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, -920, 20, 0)
                };
                image_ConvertToEsd.Name = "btn_esd_zu_wim_konvertieren";
                image_ConvertToEsd.Click += btn_esd_zu_wim_konvertieren_Click;
                RegisterName("btn_esd_zu_wim_konvertieren", image_ConvertToEsd);

                // Disabled when Ziel\DVD\sources\install.wim already exists. Here GetFullPath
                // wraps the whole concatenated path, so a null registry value yields Ziel as just
                // the separator rather than throwing.
                if (File.Exists(Path.GetFullPath(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel") +
                                                 Path.DirectorySeparatorChar + @"DVD\sources\install.wim")))
                {
                    image_ConvertToEsd.IsEnabled = false;
                }

                // Background at -122 + 510 = 388.
                var txt_Image_Konvertieren = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Konvertieren",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -122 + zwischenabstand * jj, 0, 295)

                };

                // The progress bar for this row sits at 433.
                pgr_Image_wim_zu_esd.Margin = new Thickness(44, 433, 0, 0);
                pgr_Image_wim_zu_esd.Progress = 0;

                Label lbl_Titel_Image_Konvertieren_0 = new Label();
                lbl_Titel_Image_Konvertieren_0.Content = "\uF413";
                lbl_Titel_Image_Konvertieren_0.Margin = new Thickness(15, -98 + zwischenabstand_1 * jj, 0, 0);
                lbl_Titel_Image_Konvertieren_0.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Titel_Image_Konvertieren_0.FontSize = 14;
                lbl_Titel_Image_Konvertieren_0.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Image_Konvertieren = new Label();
                lbl_Titel_Image_Konvertieren.Content = TranslationNET6.GetText(LCIDThis, 962);
                lbl_Titel_Image_Konvertieren.Margin = new Thickness(50, -102 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Image_Konvertieren.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Image_Konvertieren.FontSize = 14;
                lbl_Titel_Image_Konvertieren.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                // The title label gets a name and registration, so handlers can change this row's
                // title text.
                lbl_Titel_Image_Konvertieren.Name = "lbl_TitelImageKonvertieren";

                RegisterName("lbl_TitelImageKonvertieren", lbl_Titel_Image_Konvertieren);





                // Row 4: the button registered as btn_Image_öffnen, with progress bar
                // pgr_Image_öffnen.
                jj = 4;

                // The variable name differs from the registered name; code elsewhere must use
                // btn_Image_öffnen to find it.
                var custom_Fortschritt = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, -688, 20, 0)
                };
                custom_Fortschritt.Name = "btn_Image_öffnen";
                custom_Fortschritt.Click += btn_Image_öffnen_Click;
                RegisterName("btn_Image_öffnen", custom_Fortschritt);

                pgr_Image_öffnen.Margin = new Thickness(44, 546, 0, 0);
                pgr_Image_öffnen.Progress = 0;


                // Background at -177 + 680 = 503; icon at 527, title at 523.
                var txt_Image_Öffnen = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -177 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Titel_Image_Öffnen_0 = new Label();
                lbl_Titel_Image_Öffnen_0.Content = "\uF413";
                lbl_Titel_Image_Öffnen_0.Margin = new Thickness(15, -153 + zwischenabstand_1 * jj, 0, 0);
                lbl_Titel_Image_Öffnen_0.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Titel_Image_Öffnen_0.FontSize = 14;
                lbl_Titel_Image_Öffnen_0.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Image_Öffnen = new Label();
                lbl_Titel_Image_Öffnen.Content = TranslationNET6.GetText(LCIDThis, 949);
                lbl_Titel_Image_Öffnen.Margin = new Thickness(50, -157 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Image_Öffnen.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Image_Öffnen.FontSize = 14;
                lbl_Titel_Image_Öffnen.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 5: the button registered as btn_Updates_anzeigen with
                // pgr_integrierte_Updates_anzeigen.
                jj = 5;

                var UpdateListe_anzeigen = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, -460, 20, 0)
                };
                UpdateListe_anzeigen.Click += btn_Updates_anzeigen_Click;
                UpdateListe_anzeigen.Name = "btn_Updates_anzeigen";
                RegisterName("btn_Updates_anzeigen", UpdateListe_anzeigen);

                pgr_integrierte_Updates_anzeigen.Progress = 0;
                pgr_integrierte_Updates_anzeigen.Margin = new Thickness(44, 662, 0, 0);

                // Background at -232 + 850 = 618. Several blocks share the Name txt_Image_Öffnen,
                // but none of them is registered, so none of them can be found by name.
                var txt_Updates_1 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -232 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Titel_Updates_Alle_0 = new Label();
                lbl_Titel_Updates_Alle_0.Content = "\uF413";
                lbl_Titel_Updates_Alle_0.Margin = new Thickness(15, -208 + zwischenabstand_1 * jj, 0, 0);
                lbl_Titel_Updates_Alle_0.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Titel_Updates_Alle_0.FontSize = 14;
                lbl_Titel_Updates_Alle_0.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Updates_Alle = new Label();
                lbl_Titel_Updates_Alle.Content = TranslationNET6.GetText(LCIDThis, 950);
                lbl_Titel_Updates_Alle.Margin = new Thickness(50, -212 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Updates_Alle.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Updates_Alle.FontSize = 14;
                lbl_Titel_Updates_Alle.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 6 adds a search box for the pattern used by btn_Updates_integrieren_Click's
                // row.
                jj = 6;

                var btn_IntegriereAlleUpdates = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, -216, 20, 0),
                    Name = "btn_Updates_integrieren"
                };
                btn_IntegriereAlleUpdates.Click += btn_Updates_integrieren_Click;
                RegisterName("btn_Updates_integrieren", btn_IntegriereAlleUpdates);


                pgr_Updates_integrieren.Progress = 0;
                pgr_Updates_integrieren.Margin = new Thickness(44, 775, 0, 0);


                // Background at -288 + 1020 = 732.
                var txt_Updates_3 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -288 + zwischenabstand * jj, 0, 295)

                };



                // Search box. It is registered as txt_Suchbegriff; the second try block below
                // fills it with a cab file pattern chosen by OS build.
                var txt_Updates_2 = new Wpf.Ui.Controls.TextBox
                {
                    Name = "txt_Suchbegriff",
                    HorizontalAlignment = HorizontalAlignment.Left,
                    Height = 35,
                    Width = 200,
                    MinWidth = 200,
                    PlaceholderText = TranslationNET6.GetText(LCIDThis, 1702)
                };

                RegisterName("txt_Suchbegriff", txt_Updates_2);

                InlineUIContainer lbl_Suchbegriff_0 = new InlineUIContainer(txt_Updates_2);
                lbl_Suchbegriff_0.BaselineAlignment = BaselineAlignment.Center;


                // The wrapped search box sits at -232 + 1020 = 788, right-aligned with a right
                // margin of 100.
                Label lbl_Suchbegriff = new Label();
                lbl_Suchbegriff.Content = lbl_Suchbegriff_0;
                lbl_Suchbegriff.Margin = new Thickness(0, -232 + zwischenabstand_2 * jj, 100, 0);
                lbl_Suchbegriff.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Suchbegriff.FontSize = 14;
                lbl_Suchbegriff.HorizontalAlignment = HorizontalAlignment.Right;
                lbl_Suchbegriff.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                // Caption for the search box at -225 + 1020 = 795, in column 0.
                Label lbl_Suchbegriff_anzeigen = new Label();
                lbl_Suchbegriff_anzeigen.Content = TranslationNET6.GetText(LCIDThis, 1714);
                lbl_Suchbegriff_anzeigen.Margin = new Thickness(120, -225 + zwischenabstand_3 * jj, 0, 0);
                lbl_Suchbegriff_anzeigen.FontSize = 14;
                lbl_Suchbegriff_anzeigen.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Updates_3 = new Label();
                lbl_Titel_Updates_3.Content = "\uF413";
                lbl_Titel_Updates_3.Margin = new Thickness(15, -265 + zwischenabstand_1 * jj, 0, 0);
                lbl_Titel_Updates_3.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Titel_Updates_3.FontSize = 14;
                lbl_Titel_Updates_3.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                Label lbl_Titel_Updates_3_0 = new Label();
                lbl_Titel_Updates_3_0.Content = TranslationNET6.GetText(LCIDThis, 951);
                lbl_Titel_Updates_3_0.Margin = new Thickness(50, -270 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Updates_3_0.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Updates_3_0.FontSize = 14;
                lbl_Titel_Updates_3_0.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 7: the button registered as btn_Treiber_integrieren with
                // pgr_Treiber_integrieren.
                jj = 7;

                var Treiber_integrieren = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, -11, 20, 0),
                    Name = "btn_Treiber_integrieren"
                };
                Treiber_integrieren.Click += btn_Treiber_integrieren_Click;
                RegisterName("btn_Treiber_integrieren", Treiber_integrieren);
                pgr_Treiber_integrieren.Progress = 0;
                pgr_Treiber_integrieren.Margin = new Thickness(44, 890, 0, 0);

                // Background at -344 + 1190 = 846.
                var txt_Updates_4 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -344 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Treiber_1 = new Label();
                lbl_Treiber_1.Content = "\uF413";
                lbl_Treiber_1.Margin = new Thickness(15, -320 + zwischenabstand_1 * jj, 0, 0);
                lbl_Treiber_1.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Treiber_1.FontSize = 14;
                lbl_Treiber_1.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Treiber_1 = new Label();
                lbl_Titel_Treiber_1.Content = TranslationNET6.GetText(LCIDThis, 952);
                lbl_Titel_Treiber_1.Margin = new Thickness(50, -325 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Treiber_1.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Treiber_1.FontSize = 14;
                lbl_Titel_Treiber_1.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Shows a path made of the Ziel folder plus translated text 773 as a subfolder
                // name. Path.Combine throws if the registry value is null.
                Label lbl_Titel_Treiber_3 = new Label();
                lbl_Titel_Treiber_3.Content = Path.Combine(Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel"),
                    TranslationNET6.GetText(LCIDThis, 773));
                lbl_Titel_Treiber_3.Margin = new Thickness(120, -280 + zwischenabstand_3 * jj, 0, 0);
                lbl_Titel_Treiber_3.FontSize = 14;
                lbl_Titel_Treiber_3.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                // Row 8: the button registered as btn_speichern_und_schließen with
                // pgr_Image_speichern.
                jj = 8;
                var btn_speichern_und_schließen = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, 222, 20, 0),
                    Name = "btn_speichern_und_schließen"
                };
                btn_speichern_und_schließen.Click += btn_speichern_und_schließen_Click;
                RegisterName("btn_speichern_und_schließen", btn_speichern_und_schließen);

                pgr_Image_speichern.Progress = 0;
                pgr_Image_speichern.Margin = new Thickness(44, 1007, 0, 0);

                // Background at -399 + 1360 = 961; icon at 985, title at 982.
                var txt_Updates_5 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -399 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Save_Image = new Label();
                lbl_Save_Image.Content = "\uF413";
                lbl_Save_Image.Margin = new Thickness(15, -375 + zwischenabstand_1 * jj, 0, 0);
                lbl_Save_Image.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Save_Image.FontSize = 14;
                lbl_Save_Image.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Save_Image = new Label();
                lbl_Titel_Save_Image.Content = TranslationNET6.GetText(LCIDThis, 954);
                lbl_Titel_Save_Image.Margin = new Thickness(50, -378 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Save_Image.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Save_Image.FontSize = 14;
                lbl_Titel_Save_Image.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 9: the button registered as btn_schließen_und_verwerfen with
                // pgr_Änderungen_verwerfen.
                jj = 9;

                var btn_schließen_verwerfen = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, 460, 20, 0),
                    Name = "btn_schließen_und_verwerfen"
                };
                btn_schließen_verwerfen.Click += btn_schließen_und_verwerfen_Click;
                RegisterName("btn_schließen_und_verwerfen", btn_schließen_verwerfen);

                pgr_Änderungen_verwerfen.Progress = 0;
                pgr_Änderungen_verwerfen.Margin = new Thickness(44, 1122, 0, 0);
                // Background at -454 + 1530 = 1076.
                var txt_Updates_6 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -454 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Close_Image = new Label();
                lbl_Close_Image.Content = "\uF413";
                lbl_Close_Image.Margin = new Thickness(15, -427 + zwischenabstand_1 * jj, 0, 0);
                lbl_Close_Image.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Close_Image.FontSize = 14;
                lbl_Close_Image.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Close_Image = new Label();
                lbl_Titel_Close_Image.Content = TranslationNET6.GetText(LCIDThis, 955);
                lbl_Titel_Close_Image.Margin = new Thickness(50, -433 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Close_Image.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Close_Image.FontSize = 14;
                lbl_Titel_Close_Image.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 10: the button registered as btn_probleme_und_verwerfen with
                // pgr_Änderungen_verwerfen_Problem.
                jj = 10;

                var btn_WimProbleme = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, 683, 20, 0),
                    Name = "btn_probleme_und_verwerfen"
                };
                btn_WimProbleme.Click += btn_probleme_und_verwerfen_Click;
                RegisterName("btn_probleme_und_verwerfen", btn_WimProbleme);

                pgr_Änderungen_verwerfen_Problem.Progress = 0;
                pgr_Änderungen_verwerfen_Problem.Margin = new Thickness(44, 1237, 0, 0);
                // Background at -510 + 1700 = 1190.
                var txt_Updates_7 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -510 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_CloseProblemImage = new Label();
                lbl_CloseProblemImage.Content = "\uF413";
                lbl_CloseProblemImage.Margin = new Thickness(15, -485 + zwischenabstand_1 * jj, 0, 0);
                lbl_CloseProblemImage.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_CloseProblemImage.FontSize = 14;
                lbl_CloseProblemImage.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_ProblemImage = new Label();
                lbl_ProblemImage.Content = TranslationNET6.GetText(LCIDThis, 956);
                lbl_ProblemImage.Margin = new Thickness(50, -488 + zwischenabstand_0 * jj, 0, 0);
                lbl_ProblemImage.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_ProblemImage.FontSize = 14;
                lbl_ProblemImage.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];
                // Row 11: the button registered as btn_Image_zu_esd_konvertieren with
                // pgr_esd_erstellen.
                jj = 11;
                var Image_zu_esd_konvertieren = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, 915, 20, 0),
                    Name = "btn_Image_zu_esd_konvertieren"
                };
                Image_zu_esd_konvertieren.Click += btn_Image_zu_esd_konvertieren_Click;
                RegisterName("btn_Image_zu_esd_konvertieren", Image_zu_esd_konvertieren);

                pgr_esd_erstellen.Progress = 0;
                pgr_esd_erstellen.Margin = new Thickness(44, 1350, 0, 0);

                // Background at -565 + 1870 = 1305.
                var txt_Updates_73 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -565 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Konv_Image_3_0 = new Label();
                lbl_Konv_Image_3_0.Content = "\uF413";
                lbl_Konv_Image_3_0.Margin = new Thickness(15, -540 + zwischenabstand_1 * jj, 0, 0);
                lbl_Konv_Image_3_0.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Konv_Image_3_0.FontSize = 14;
                lbl_Konv_Image_3_0.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Konv_Image_3 = new Label();
                lbl_Konv_Image_3.Content = TranslationNET6.GetText(LCIDThis, 1063);
                lbl_Konv_Image_3.Margin = new Thickness(50, -543 + zwischenabstand_0 * jj, 0, 0);
                lbl_Konv_Image_3.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Konv_Image_3.FontSize = 14;
                lbl_Konv_Image_3.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                // Row 12, the last one. It has a button but no progress bar.
                jj = 12;
                // The button is named btn_Ext_Festplatte but never registered, unlike the other
                // step buttons, so FindName cannot return it.
                var Ext_Festplatte = new Button
                {
                    Appearance = ControlAppearance.Primary,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    Content = TranslationNET6.GetText(LCIDThis, 1551),
                    Margin = new Thickness(0, 1137, 20, 0),
                    Name = "btn_Ext_Festplatte"
                };
                Ext_Festplatte.Click += btn_Ext_Festplatte_Click;

                // Background at -620 + 2040 = 1420, the lowest row.
                var txt_Updates_8 = new TextBlock
                {

                    Text = "",
                    Name = "txt_Image_Öffnen",
                    TextWrapping = TextWrapping.Wrap,
                    VerticalAlignment = VerticalAlignment.Top,
                    Background = (SolidColorBrush)Application.Current.Resources["LayerOnMicaBaseAltFillColorSecondaryBrush"],
                    Height = 112,
                    Margin = new Thickness(0, -620 + zwischenabstand * jj, 0, 295)

                };

                Label lbl_Extra_Laufwerk = new Label();
                lbl_Extra_Laufwerk.Content = "\uF413";
                lbl_Extra_Laufwerk.Margin = new Thickness(15, -595 + zwischenabstand_1 * jj, 0, 0);
                lbl_Extra_Laufwerk.FontFamily = new System.Windows.Media.FontFamily("Segoe Fluent Icons");
                lbl_Extra_Laufwerk.FontSize = 14;
                lbl_Extra_Laufwerk.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

                Label lbl_Titel_Extra_Drive = new Label();
                lbl_Titel_Extra_Drive.Content = TranslationNET6.GetText(LCIDThis, 957);
                lbl_Titel_Extra_Drive.Margin = new Thickness(50, -598 + zwischenabstand_0 * jj, 0, 0);
                lbl_Titel_Extra_Drive.FontFamily = new System.Windows.Media.FontFamily("Segoe UI");
                lbl_Titel_Extra_Drive.FontSize = 14;
                lbl_Titel_Extra_Drive.Foreground =
                    (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];


                // Column layout: buttons and inputs go in column 2, icons and titles in column 0,
                // and the background blocks span all three columns so that each one shades a full
                // row.
                Grid.SetColumn(btn_kopiere, 2);


                Grid.SetColumnSpan(txt_Quelle, 3);

                Grid.SetColumn(lbl_Quelle_Titel, 0);
                Grid.SetColumn(lbl_Titel_Quelle, 0);

                Grid.SetColumn(lbl_Zeile_1, 2);
                Grid.SetColumn(hold, 2);
                Grid.SetColumnSpan(txt_Ziel_1, 3);

                Grid.SetColumn(lbl_Quelle_Titel_1, 0);
                Grid.SetColumn(lbl_Titel_Quelle_Ziel, 0);

                Grid.SetColumn(slr_Index, 2);
                Grid.SetColumnSpan(txt_Ziel_2, 3);
                Grid.SetColumn(lbl_Ziel, 0);
                Grid.SetColumn(lbl_Titel_Ziel, 0);
                Grid.SetColumn(slr_Index, 2);

                Grid.SetColumn(lbl_Index, 2);
                Grid.SetColumn(hold_0, 2);
                Grid.SetColumn(men_222, 0);
                Grid.SetColumnSpan(txt_Image_Konvertieren, 3);
                Grid.SetColumn(lbl_Titel_Image_Konvertieren_0, 0);
                Grid.SetColumn(lbl_Titel_Image_Konvertieren, 0);
                Grid.SetColumn(image_ConvertToEsd, 2);

                Grid.SetColumnSpan(txt_Updates_1, 3);
                Grid.SetColumn(lbl_Titel_Updates_Alle_0, 0);
                Grid.SetColumn(lbl_Titel_Updates_Alle, 0);

                Grid.SetColumn(custom_Fortschritt, 2);

                Grid.SetColumnSpan(txt_Ziel_2, 3);

                Grid.SetColumnSpan(txt_Image_Öffnen, 3);
                Grid.SetColumn(lbl_Titel_Image_Öffnen_0, 0);
                Grid.SetColumn(lbl_Titel_Image_Öffnen, 0);

                Grid.SetColumn(UpdateListe_anzeigen, 2);

                Grid.SetColumnSpan(txt_Updates_1, 3);
                Grid.SetColumn(lbl_Titel_Updates_Alle_0, 0);
                Grid.SetColumn(lbl_Titel_Updates_Alle, 0);

                Grid.SetColumn(btn_IntegriereAlleUpdates, 2);

                Grid.SetColumn(lbl_Suchbegriff, 2);
                Grid.SetColumn(lbl_Suchbegriff_anzeigen, 0);

                Grid.SetColumn(btn_IntegriereAlleUpdates, 2);

                Grid.SetColumnSpan(txt_Updates_3, 3);
                Grid.SetColumn(lbl_Titel_Updates_3, 0);
                Grid.SetColumn(lbl_Titel_Updates_3_0, 0);

                Grid.SetColumn(Treiber_integrieren, 2);

                Grid.SetColumnSpan(txt_Updates_4, 3);
                Grid.SetColumn(lbl_Treiber_1, 0);
                Grid.SetColumn(lbl_Titel_Treiber_1, 0);
                Grid.SetColumn(lbl_Titel_Treiber_3, 0);

                Grid.SetColumn(btn_speichern_und_schließen, 2);

                Grid.SetColumnSpan(txt_Updates_5, 3);
                Grid.SetColumn(lbl_Save_Image, 0);
                Grid.SetColumn(lbl_Titel_Save_Image, 0);



                Grid.SetColumn(btn_schließen_verwerfen, 2);
                Grid.SetColumnSpan(txt_Updates_6, 3);
                Grid.SetColumn(lbl_Close_Image, 0);
                Grid.SetColumn(lbl_Titel_Close_Image, 0);
                Grid.SetColumn(btn_WimProbleme, 2);
                Grid.SetColumnSpan(txt_Updates_7, 3);
                Grid.SetColumn(lbl_CloseProblemImage, 0);
                Grid.SetColumn(lbl_ProblemImage, 0);

                Grid.SetColumn(Image_zu_esd_konvertieren, 2);
                Grid.SetColumnSpan(txt_Updates_73, 3);
                Grid.SetColumn(lbl_Konv_Image_3_0, 0);
                Grid.SetColumn(lbl_Konv_Image_3, 0);

                Grid.SetColumn(Ext_Festplatte, 2);
                Grid.SetColumnSpan(txt_Updates_8, 3);
                Grid.SetColumn(lbl_Extra_Laufwerk, 0);
                Grid.SetColumn(lbl_Titel_Extra_Drive, 0);

                // The order of addition sets the drawing order. Each row's background TextBlock is
                // added before its labels and button, so with equal z-index those later children
                // are drawn over it.
                grd_Updateauswahl.Children.Add(txt_Quelle);
                grd_Updateauswahl.Children.Add(lbl_Quelle_Titel);
                grd_Updateauswahl.Children.Add(lbl_Titel_Quelle);
                grd_Updateauswahl.Children.Add(lbl_Zeile_1);
                grd_Updateauswahl.Children.Add(btn_kopiere);
                grd_Updateauswahl.Children.Add(hold);
                grd_Updateauswahl.Children.Add(txt_Ziel_1);
                grd_Updateauswahl.Children.Add(lbl_Quelle_Titel_1);
                grd_Updateauswahl.Children.Add(lbl_Titel_Quelle_Ziel);
                grd_Updateauswahl.Children.Add(txt_Ziel_2);
                grd_Updateauswahl.Children.Add(lbl_Ziel);
                grd_Updateauswahl.Children.Add(lbl_Titel_Ziel);
                grd_Updateauswahl.Children.Add(lbl_Index);
                grd_Updateauswahl.Children.Add(slr_Index);
                grd_Updateauswahl.Children.Add(hold_0);
                // men_222 is added here, between row 2 and row 3 controls.
                grd_Updateauswahl.Children.Add(men_222);
                grd_Updateauswahl.Children.Add(txt_Image_Konvertieren);
                grd_Updateauswahl.Children.Add(lbl_Titel_Image_Konvertieren_0);
                grd_Updateauswahl.Children.Add(lbl_Titel_Image_Konvertieren);
                grd_Updateauswahl.Children.Add(image_ConvertToEsd);
                grd_Updateauswahl.Children.Add(txt_Image_Öffnen);
                grd_Updateauswahl.Children.Add(lbl_Titel_Image_Öffnen_0);
                grd_Updateauswahl.Children.Add(lbl_Titel_Image_Öffnen);
                grd_Updateauswahl.Children.Add(custom_Fortschritt);
                grd_Updateauswahl.Children.Add(txt_Updates_1);
                grd_Updateauswahl.Children.Add(lbl_Titel_Updates_Alle_0);
                grd_Updateauswahl.Children.Add(lbl_Titel_Updates_Alle);
                grd_Updateauswahl.Children.Add(UpdateListe_anzeigen);
                grd_Updateauswahl.Children.Add(txt_Updates_3);
                grd_Updateauswahl.Children.Add(lbl_Titel_Updates_3);
                grd_Updateauswahl.Children.Add(lbl_Titel_Updates_3_0);
                grd_Updateauswahl.Children.Add(btn_IntegriereAlleUpdates);
                grd_Updateauswahl.Children.Add(lbl_Suchbegriff);
                grd_Updateauswahl.Children.Add(lbl_Suchbegriff_anzeigen);
                grd_Updateauswahl.Children.Add(txt_Updates_4);
                grd_Updateauswahl.Children.Add(lbl_Treiber_1);
                grd_Updateauswahl.Children.Add(lbl_Titel_Treiber_1);
                grd_Updateauswahl.Children.Add(lbl_Titel_Treiber_3);
                grd_Updateauswahl.Children.Add(Treiber_integrieren);
                grd_Updateauswahl.Children.Add(txt_Updates_5);
                grd_Updateauswahl.Children.Add(lbl_Save_Image);
                grd_Updateauswahl.Children.Add(lbl_Titel_Save_Image);
                grd_Updateauswahl.Children.Add(btn_speichern_und_schließen);
                grd_Updateauswahl.Children.Add(txt_Updates_6);
                grd_Updateauswahl.Children.Add(lbl_Close_Image);
                grd_Updateauswahl.Children.Add(lbl_Titel_Close_Image);
                grd_Updateauswahl.Children.Add(btn_schließen_verwerfen);
                grd_Updateauswahl.Children.Add(txt_Updates_7);
                grd_Updateauswahl.Children.Add(lbl_CloseProblemImage);
                grd_Updateauswahl.Children.Add(lbl_ProblemImage);
                grd_Updateauswahl.Children.Add(btn_WimProbleme);
                grd_Updateauswahl.Children.Add(txt_Updates_73);
                grd_Updateauswahl.Children.Add(lbl_Konv_Image_3_0);
                grd_Updateauswahl.Children.Add(lbl_Konv_Image_3);
                grd_Updateauswahl.Children.Add(Image_zu_esd_konvertieren);
                grd_Updateauswahl.Children.Add(txt_Updates_8);
                grd_Updateauswahl.Children.Add(lbl_Extra_Laufwerk);
                grd_Updateauswahl.Children.Add(lbl_Titel_Extra_Drive);
                // The last child of the try block. Up to this point nothing built above is
                // visible.
                grd_Updateauswahl.Children.Add(Ext_Festplatte);
            }
            catch (Exception ex)
            {
                // The exception message is written to the Windows event log under the source name
                // shown, with type Information.
                EventLog.WriteEntry("Get WSUS Content .NET", ex.Message, EventLogEntryType.Information);
                // A toast then shows translated text 97 and the exception message. Construction
                // continues after this, so the page still opens with whatever the markup alone
                // provides.
                new ToastContentBuilder().AddArgument("action", "viewConversation")
                    .AddArgument("conversationId", 9813).AddText(TranslationNET6.GetText(LCIDThis, 97)!)
                    .AddText(ex.Message).Show();
            }


            // Runs even if the layout above failed. In that case txt_Suchbegriff was never
            // registered, FindName returns null, the pattern check fails, and nothing happens.
            try

            {
                // The cast uses the aliased Wpf.Ui TextBox, which is the type created for
                // txt_Suchbegriff above.
                if (FindName("txt_Suchbegriff") is TextBox findName)
                {
                    int Version = Environment.OSVersion.Version.Build;
                    // Build numbers of 22000 and above get the windows11.0*.cab pattern. Build
                    // 19045, for example, gets windows10.0*.cab.
                    if (Version >= 22000)
                    {
                        findName.Text = "windows11.0*.cab";
                    }
                    else
                    {
                        findName.Text = "windows10.0*.cab";

                    }
                }
            }
            catch (Exception)
            {
            }

            // Layout is forced once after the rows are added and again after the heading, so that
            // sizes are measured immediately rather than at the next layout pass.
            grd_Updateauswahl.UpdateLayout();

            // The page heading is created outside both try blocks, so it appears even when the row
            // layout failed. It sits in the grid's default column 0 at a top margin of 32.
            var btn_Anwenden_Titel = new Label();
            btn_Anwenden_Titel.Content = TranslationNET6.GetText(LCIDThis, 1449);
            btn_Anwenden_Titel.Margin = new Thickness(0, 32, 0, 0);
            btn_Anwenden_Titel.FontFamily = new System.Windows.Media.FontFamily("Segoe UI Semibold");
            btn_Anwenden_Titel.FontSize = 14;
            btn_Anwenden_Titel.Foreground = (SolidColorBrush)Application.Current.Resources["TextFillColorPrimaryBrush"];

            grd_Updateauswahl.Children.Add(btn_Anwenden_Titel);
            grd_Updateauswahl.UpdateLayout();
        }
    }
}
