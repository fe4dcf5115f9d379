/*
 * Provides the help page, whose two buttons open a PDF from the installation directory in whatever
 * program the system associates with that file type. The constructor fills the labels and buttons
 * with translated text. The installation directory comes from a registry value. The PDF chosen
 * depends on the language code from SpracheDiesesSystem, and DEU and ENU are the only codes
 * handled.
 */
using CopyDirectory;
using GWC.ViewModels.Pages;
using LangNET6;
using Microsoft.Toolkit.Uwp.Notifications;
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.ExceptionServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using static GWC.Klassen.Tool;

namespace GWC.Views.Pages
{
    public partial class HilfeAnzeigen : Wpf.Ui.Controls.INavigableView<Hilfe_anzeigen>
    {
        

        #region Funktionen
        
        public HilfeAnzeigen(Hilfe_anzeigen viewModel)
        {
            ViewModel = viewModel;
            // Binding against the page itself, so XAML bindings reach the view model through the
            // ViewModel property.
            DataContext = this;

            InitializeComponent();

             string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();

            // Both branches request the same text IDs, and the language code passed in is what
            // selects German or English text. Any other code skips both branches and leaves the
            // content defined in XAML.
            if(_sprachediesessystem =="DEU")
            {
                lbl_Allgemein_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem,1610);
                lbl_Kurzanleitung.Content = TranslationNET6.GetText(_sprachediesessystem,1367);
                btn_Kurzanleitung_Öffnen.Content = TranslationNET6.GetText(_sprachediesessystem,1611);
                lbl_Handbuch.Content = TranslationNET6.GetText(_sprachediesessystem,1368);
                btn_Handbuch_Öffnen.Content = TranslationNET6.GetText(_sprachediesessystem,1611);
            }
            if(_sprachediesessystem =="ENU")
            {
                lbl_Allgemein_Beschreibung.Content = TranslationNET6.GetText(_sprachediesessystem,1610);
                lbl_Kurzanleitung.Content = TranslationNET6.GetText(_sprachediesessystem,1367);
                btn_Kurzanleitung_Öffnen.Content = TranslationNET6.GetText(_sprachediesessystem,1611);
                lbl_Handbuch.Content = TranslationNET6.GetText(_sprachediesessystem,1368);
                btn_Handbuch_Öffnen.Content = TranslationNET6.GetText(_sprachediesessystem,1611);
            }
        }

       
        #endregion

        public Hilfe_anzeigen ViewModel
        {
            get;
        }

        #region Events
        /// <summary>
        /// Opens the short guide; the language is read on the UI thread before the background task
        /// starts and is captured by the lambda.
        /// </summary>
        private async void btn_KurzanleitungÖffnen_Click(object sender, RoutedEventArgs e)
        {
             string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();


            // The registry read and the process launch run on the thread pool so the UI is not
            // blocked. An exception thrown there is rethrown at this await, and because the
            // handler is async void it reaches the dispatcher as unhandled.
            await Task.Run(() =>
            {
                if (_sprachediesessystem == "DEU")
                {
                    // The registry value must hold the installation directory; Path.Combine
                    // appends the per-language file name, 1031.pdf for DEU and 1033.pdf for ENU.
                    var path = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");
                    // Create process info.
                    var processInfo = new ProcessStartInfo(System.IO.Path.Combine(path, "1031.pdf"))
                    {
                        //Start pdf in default browser (or whatever default program is configured)
                        UseShellExecute = true
                    };

                    // With UseShellExecute the shell opens the document via its file association;
                    // without it Process.Start would try to run the PDF itself as an executable
                    // and fail.
                    Process.Start(processInfo);

                }
                // Mirrors the DEU branch; for codes other than DEU or ENU neither branch runs and
                // the click does nothing.
                if (_sprachediesessystem == "ENU")
                {
                    var path = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");
                    // Create process info.
                    var processInfo = new ProcessStartInfo(System.IO.Path.Combine(path, "1033.pdf"))
                    {
                        //Start pdf in default browser (or whatever default program is configured)
                        UseShellExecute = true
                    };

                    Process.Start(processInfo);

                }
            });

        }

        /// <summary>
        /// Opens the manual with the same background pattern as the short guide, but uses
        /// Handbuch.pdf for DEU and Readme.pdf for ENU.
        /// </summary>
        private async void btn_HandbuchÖffnen_Click(object sender, RoutedEventArgs e)
        {
             string _sprachediesessystem = string.Empty;
            _sprachediesessystem = SpracheDiesesSystem();

            await Task.Run(() =>
            {
                if (_sprachediesessystem == "DEU")
                {
                    var path = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");
                    // Create process info.
                    var processInfo = new ProcessStartInfo(System.IO.Path.Combine(path, "Handbuch.pdf"))
                    {
                        //Start pdf in default browser (or whatever default program is configured)
                        UseShellExecute = true
                    };

                    Process.Start(processInfo);
                   
                }
                
                  // A separate if rather than else-if, but the two codes exclude each other, so at
                  // most one document opens per click.
                  if (_sprachediesessystem == "ENU")
                {
                    var path = Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Installationspfad");
                    // Create process info.
                    var processInfo = new ProcessStartInfo(System.IO.Path.Combine(path, "Readme.pdf"))
                    {
                        //Start pdf in default browser (or whatever default program is configured)
                        UseShellExecute = true
                    };

                    Process.Start(processInfo);
                   
                }
                
            });

         
        }

     

        #endregion
    }
}
