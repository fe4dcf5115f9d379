/*
 * Lets the user register an extra file together with product, parameter, installation phase, KB
 * number, link, title and description, then hands those values to
 * GWC_Functions.Erfassung_zusätzlicher_Dateien. The constructor fills every label, placeholder and
 * combo box with TranslationNET6 texts for the system language. The chosen file path lives in
 * lbl_Datei, which the product handler and the save handler both read back, so the file has to be
 * picked before the product for the .cab presets to apply. Saving checks the fields one at a time,
 * runs the registration on a worker thread and then resets the form to its starting state.
 */
using GWC.ViewModels.Pages;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using Microsoft.WindowsAPICodePack.Dialogs;
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Wpf.Ui.Controls;

namespace GWC.Views.Pages;

public partial class ZusätzlicheDateienErfassen : INavigableView<Zusätzliche_Dateien_erfassen>
    {
        /// <summary>
        /// Builds the page for the injected view model and puts every control into its empty
        /// starting state, each text coming from TranslationNET6 for the current system language.
        /// </summary>
        public ZusätzlicheDateienErfassen(Zusätzliche_Dateien_erfassen viewModel)
        {
            ViewModel = viewModel;
            // The page itself is the binding source, so XAML bindings reach the view model through
            // the ViewModel property rather than binding to it directly.
            DataContext = this;

            // The named controls used below only exist after InitializeComponent has run, so every
            // control access has to come after this call.
            InitializeComponent();

            string _sprache = string.Empty;
            // Language code passed to every TranslationNET6.GetText call on this page.
            _sprache = GWC.Klassen.Tool.SpracheDiesesSystem();

            lbl_Datei.Content = TranslationNET6.GetText(_sprache, 391);
            lbl_Titel.Content = TranslationNET6.GetText(_sprache, 1648);
            lbl_Produkt_Beschreibung.Content = TranslationNET6.GetText(_sprache, 1583);
            lbl_Parameter_Beschreibung.Content = TranslationNET6.GetText(_sprache, 1582);
            lbl_Installationsphase_Beschreibung.Content = TranslationNET6.GetText(_sprache, 1584);
            btn_AuswahlPfad.Content = TranslationNET6.GetText(_sprache, 1586);
            btn_SpeichernDatei.Content = TranslationNET6.GetText(_sprache, 1587);
            lbl_Beschreibung.Content = TranslationNET6.GetText(_sprache, 1581);
            lbl_Datei.Content = TranslationNET6.GetText(_sprache, 1591);

            // Index 0 is the entry that save treats as "nothing chosen". After it come six fixed
            // Windows names, which get .cab presets in the selection handler, and then seven
            // translated entries with their own presets, fourteen items in all.
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 533));
            cmb_Produkt.Items.Add("Windows 11");
            cmb_Produkt.Items.Add("Windows Server 2025");
            cmb_Produkt.Items.Add("Windows Server 2022");
            cmb_Produkt.Items.Add("Windows 10");
            cmb_Produkt.Items.Add("Windows Server 2016");
            cmb_Produkt.Items.Add("Windows Server 2019");
            txt_Parameter.PlaceholderText = TranslationNET6.GetText(_sprache, 533);
            // Copies the phase combo's width so the parameter box lines up with it; this needs the
            // XAML layout values already loaded.
            txt_Parameter.Width = cmb_Installationsphase.Width;
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 973));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 98));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 719));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 720));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 844));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 845));
            cmb_Produkt.Items.Add(TranslationNET6.GetText(_sprache, 785));
            // Selecting index 0 raises cmb_Produkt_SelectionChanged while lbl_Datei still holds a
            // prompt text rather than a path, so none of the .cab presets can apply yet.
            cmb_Produkt.SelectedIndex = 0;

            // Index 0 uses the same text as the product placeholder and is rejected by the save
            // check; the other three entries are the selectable phases.
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprache, 533));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprache, 1588));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprache, 356));
            cmb_Installationsphase.Items.Add(TranslationNET6.GetText(_sprache, 1589));
            cmb_Installationsphase.SelectedIndex = 0;

            txt_Beschreibung.PlaceholderText = TranslationNET6.GetText(_sprache, 1590);

            lbl_KBNummer_Beschreibung.Content = TranslationNET6.GetText(_sprache, 1643);
            txt_KBNummer.PlaceholderText = TranslationNET6.GetText(_sprache, 1590);

            lbl_Link.Content = TranslationNET6.GetText(_sprache, 1644);
            txt_Link.PlaceholderText = TranslationNET6.GetText(_sprache, 1590);

            lbl_Titel.Content = TranslationNET6.GetText(_sprache, 1648);
            txt_Titel.PlaceholderText = TranslationNET6.GetText(_sprache, 1590);

        }

        #region Member

        /// <summary>
        /// View model handed in through the constructor and exposed for INavigableView and for
        /// bindings.
        /// </summary>
        public Zusätzliche_Dateien_erfassen ViewModel { get; }
      

    #endregion Member

        #region Events
        /// <summary>
        /// Shows a file picker and writes the chosen full path into lbl_Datei, which serves as the
        /// page's only store for the source path.
        /// </summary>
        private void btn_AuswahlPfad_Click(object sender, RoutedEventArgs e)
        {
            // Open a Choose Folder/File common dialog (WindowsAPICodePack)
            var dialog = new CommonOpenFileDialog
            {
                // Let the user choose a file rather than just folders
                IsFolderPicker = false
            };
            CommonFileDialogResult result = dialog.ShowDialog();
            try
            {
                // Reading FileName can throw when no file was chosen; the empty catch then leaves
                // lbl_Datei with its earlier content.
                lbl_Datei.Content = dialog.FileName;
            }
            catch (Exception)
            {

            }
        }
   

        private void cmb_Produkt_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            string _sprache = string.Empty;
            _sprache = GWC.Klassen.Tool.SpracheDiesesSystem();
            // SelectedItem can be null while the list has no selection, and the checks below would
            // then have nothing to compare.
            if (((System.Windows.Controls.ComboBox)sender).SelectedItem != null)
            {
                // The six fixed Windows names only set a parameter when the chosen file's
                // extension is exactly ".cab"; the match is case-sensitive, so ".CAB" does not
                // match.
                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows 11")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win1164";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows Server 2025")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win2564";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows Server 2022")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win11s";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows 10")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win1064";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows Server 2019")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win19s";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == "Windows Server 2016")
                {
                    if (Path.GetExtension(lbl_Datei.Content.ToString()) == ".cab")
                    {
                        txt_Parameter.Text = "win16s";
                        txt_Parameter.IsEnabled = false;
                    }
                }

                // The translated entries below apply their preset regardless of the file type, and
                // the text is fetched again with the same language so it matches the item added in
                // the constructor.
                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 973))
                {
                    txt_Parameter.Text = "seq";
                    txt_Parameter.IsEnabled = false;

                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 98))
                {
                    // This entry is the only one that clears the parameter and unlocks the box for
                    // free input.
                    txt_Parameter.Text = "";
                    txt_Parameter.IsEnabled = true;

                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 719))
                {
                    txt_Parameter.Text = "reg";
                    txt_Parameter.IsEnabled = false;
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 720))
                {
                    txt_Parameter.Text = "bat";
                    txt_Parameter.IsEnabled = false;
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 844))
                {
                    txt_Parameter.Text = "vbs";
                    txt_Parameter.IsEnabled = false;
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 845))
                {
                    txt_Parameter.Text = "powershell";
                    txt_Parameter.IsEnabled = false;
                }

                if (((System.Windows.Controls.ComboBox)sender).SelectedItem == TranslationNET6.GetText(_sprache, 785))
                {
                    txt_Parameter.Text = "fixit";
                    txt_Parameter.IsEnabled = false;
                }
            }
        }

        /// <summary>
        /// Validates the form in a fixed order and stops at the first problem with a toast naming
        /// it. Only when every check passes does it register the file on a background thread and
        /// then reset all inputs.
        /// </summary>
        private async void btn_Speichern_Click(object sender, RoutedEventArgs e)
        {
            string _quelle = string.Empty;
            string _ziel = string.Empty;
            string _produkt = string.Empty;
            string _parameter = string.Empty;
            string _phase = string.Empty;
            string _beschreibung = string.Empty;
            string _kbnummer = string.Empty;
            string _link = string.Empty;
            string _datum = string.Empty;
            string _titel = string.Empty;
            string _sprachediesessystem = string.Empty;

            _sprachediesessystem = GWC.Klassen.Tool.SpracheDiesesSystem();

            // This also fails when no file has been picked, because lbl_Datei then still holds the
            // prompt text instead of a path.
            if (!File.Exists(lbl_Datei.Content.ToString()))
            {
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1591))
                .Show();

                return;
            }
            // Rejects the placeholder entry at index 0 by comparing against its translated text.
            if (cmb_Produkt.Text == TranslationNET6.GetText(_sprachediesessystem, 533))
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1641))
               .Show();

                return;
            }

            // The parameter can be empty after the free-input product entry was chosen or when no
            // preset applied.
            if (txt_Parameter.Text == "")
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1592))
               .Show();
                return;
            }

            if (cmb_Installationsphase.Text == TranslationNET6.GetText(_sprachediesessystem, 533))
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1642))
               .Show();
                return;
            }

            if (txt_KBNummer.Text == "")
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1645))
               .Show();
                return;
            }
            if (txt_Link.Text == "")
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1646))
               .Show();
                return;
            }

            if (txt_Titel.Text == "")
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1649))
               .Show();
                return;
            }
            if (txt_Beschreibung.Text == "")
            {
                new ToastContentBuilder()
               .AddArgument("action", "viewConversation")
               .AddArgument("conversationId", 9813)
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 97))
               .AddText(TranslationNET6.GetText(_sprachediesessystem, 1647))
               .Show();
                return;
            }

            // Every control value is copied into locals here because WPF controls may only be read
            // on the UI thread, while the lambda below runs on a pool thread.
            _quelle = lbl_Datei.Content.ToString();
            // The target location comes from the value named Ziel under the program's registry
            // key, read through RegLesen.
            _ziel = GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Ziel");
            _produkt = cmb_Produkt.Text;
            _parameter = txt_Parameter.Text;
            _kbnummer = txt_KBNummer.Text;
            _link = txt_Link.Text;
            // Current date in the current culture's short date format.
            _datum = Microsoft.VisualBasic.DateAndTime.Now.ToShortDateString();
            _phase = cmb_Installationsphase.Text;
            _titel = txt_Titel.Text;
            _beschreibung = txt_Beschreibung.Text;
            // Keeps the UI responsive during registration. After the await, execution returns to
            // the UI thread, which the control resets below require.
            await Task.Run(() =>
            {
                GWC_Functions.GWC_Functions.Erfassung_zusätzlicher_Dateien(_quelle, _ziel, _produkt, _parameter, _phase, _beschreibung, _kbnummer, _datum, _link, _titel);
                // Writes an information entry naming the source file to the Windows event log. The
                // source name is built from two literals.
                EventLog.WriteEntry("Get WSUS Content" + " " + ".NET", _quelle + " " + TranslationNET6.GetText(_sprachediesessystem, 1650), EventLogEntryType.Information);
                new ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1593))
                .AddText(TranslationNET6.GetText(_sprachediesessystem, 1594))
                .Show();
            });

            // Resets the labels, buttons and placeholders to the same texts the constructor sets,
            // so the page is ready for the next file.
            lbl_Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 391);
            lbl_Titel.Content = TranslationNET6.GetText(_sprachediesessystem, 1648);
            lbl_Produkt_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1583);
            lbl_Parameter_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1582);
            lbl_Installationsphase_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1584);
            btn_AuswahlPfad.Content = TranslationNET6.GetText(_sprachediesessystem, 1586);
            btn_SpeichernDatei.Content = TranslationNET6.GetText(_sprachediesessystem, 1587);
            lbl_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1581);
            lbl_Datei.Content = TranslationNET6.GetText(_sprachediesessystem, 1591);

            // Resetting the product selection can raise the selection handler and change the
            // parameter box, so the parameter is cleared and re-enabled only afterwards to undo
            // any preset.
            cmb_Produkt.SelectedIndex = 0;
            txt_Parameter.Text = "";
            txt_Parameter.IsEnabled = true;
            txt_Parameter.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 533);
            txt_Parameter.Width = cmb_Installationsphase.Width;
            cmb_Installationsphase.SelectedIndex = 0;

            txt_Beschreibung.Text = "";
            txt_Beschreibung.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1590);

            lbl_KBNummer_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem, 1643);
            txt_KBNummer.Text = "";
            txt_KBNummer.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1590);

            lbl_Link.Content = TranslationNET6.GetText(_sprachediesessystem, 1644);
            txt_Link.Text = "";
            txt_Link.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1590);

            lbl_Titel.Content = TranslationNET6.GetText(_sprachediesessystem, 1648);
            txt_Titel.Text = "";
            txt_Titel.PlaceholderText = TranslationNET6.GetText(_sprachediesessystem, 1590);

        }

        #endregion Events
      
    }
