#pragma warning disable CS1591

namespace GWC.Views.Pages {
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.Versioning;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Automation;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Documents;
    using System.Windows.Ink;
    using System.Windows.Markup;
    using System.Windows.Media.Animation;
    using System.Windows.Media.Effects;
    using System.Windows.Shell;
    using Wpf.Ui.Controls;
    
    
    /// <summary>
    /// AktualiserungenDurchführen
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "10.0.2.0")]
    public partial class AktualiserungenDurchführen : System.Windows.Controls.Page, Wpf.Ui.Controls.INavigableView<GWC.ViewModels.Pages.Aktualisierungen_durchführen>, System.Windows.Markup.IComponentConnector {
        
        internal System.Windows.Controls.Grid grd_Updateauswahl;
        
        internal System.Windows.Controls.Label lbl_Allgemein_Beschreibung;
        
        internal System.Windows.Controls.Label lbl_Updateverzeichnis;
        
        internal System.Windows.Controls.TextBlock txt_Sprache;
        
        internal Wpf.Ui.Controls.Button btn_UpdateverzeichnisNeuErstellen;
        
        internal System.Windows.Controls.Label lbl_Sysinternals;
        
        internal System.Windows.Controls.TextBlock txt_Sprache_Kopieren;
        
        internal Wpf.Ui.Controls.Button btn_SysinteralsAktualisieren;
        
        private bool _contentLoaded;

        public AktualiserungenDurchführen(GWC.ViewModels.Pages.Aktualisierungen_durchführen viewModel) {
            this.ViewModel = viewModel;
            this.DataContext = this;
            this.InitializeComponent();
            String _sprachediesessystem = string.Empty;
            _sprachediesessystem = GWC.Klassen.Tool.SpracheDiesesSystem();
            if (_sprachediesessystem == "DEU") {
                string _txt_Sprache_Field1703_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1610);
                lbl_Allgemein_Beschreibung.Content = _txt_Sprache_Field1703_Var;
                string _txt_Sprache_Field1704_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 415);
                lbl_Updateverzeichnis.Content = _txt_Sprache_Field1704_Var;
                string _txt_Sprache_Field1705_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1551);
                btn_UpdateverzeichnisNeuErstellen.Content = _txt_Sprache_Field1705_Var;
                string _txt_Sprache_Field1706_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 417);
                lbl_Sysinternals.Content = _txt_Sprache_Field1706_Var;
                string _txt_Sprache_Field1707_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1551);
                btn_SysinteralsAktualisieren.Content = _txt_Sprache_Field1707_Var;
            }
            if (_sprachediesessystem == "ENU") {
                string _txt_Sprache_Field1708_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1610);
                lbl_Allgemein_Beschreibung.Content = _txt_Sprache_Field1708_Var;
                string _txt_Sprache_Field1709_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 415);
                lbl_Updateverzeichnis.Content = _txt_Sprache_Field1709_Var;
                string _txt_Sprache_Field1710_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1551);
                btn_UpdateverzeichnisNeuErstellen.Content = _txt_Sprache_Field1710_Var;
                string _txt_Sprache_Field1711_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 417);
                lbl_Sysinternals.Content = _txt_Sprache_Field1711_Var;
                string _txt_Sprache_Field1712_Var = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1551);
                btn_SysinteralsAktualisieren.Content = _txt_Sprache_Field1712_Var;
            }
        }

        public GWC.ViewModels.Pages.Aktualisierungen_durchführen ViewModel {
            get;
        }

        private async void btn_UpdateverzeichnisNeuErstellen_Click(object sender, RoutedEventArgs e) {
            String _sprachediesessystem = string.Empty;
            _sprachediesessystem = GWC.Klassen.Tool.SpracheDiesesSystem();
            btn_UpdateverzeichnisNeuErstellen.IsEnabled = false;
            await Task.Run(() => {
                GWC_Functions.GWC_Functions.UpdateverzeichnisNeuAnlegen();
            });
            btn_UpdateverzeichnisNeuErstellen.IsEnabled = true;
            new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1593))
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598))
                .Show();
        }

        private async void btn_SysinternalsSuiteAktualisieren_Click(object sender, RoutedEventArgs e) {
            String _sprachediesessystem = string.Empty;
            _sprachediesessystem = GWC.Klassen.Tool.SpracheDiesesSystem();
            btn_SysinteralsAktualisieren.IsEnabled = false;
            Window win = Application.Current.MainWindow;
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.Indeterminate;
            await Task.Run(() => {
                GWC_Functions.GWC_Functions.SysinternalsSuiteAktualisieren();
            });
            btn_SysinteralsAktualisieren.IsEnabled = true;
            win.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            new Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder()
                .AddArgument("action", "viewConversation")
                .AddArgument("conversationId", 9813)
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1593))
                .AddText(LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1598))
                .Show();
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "10.0.2.0")]
        public void InitializeComponent() {
            if (_contentLoaded) {
                return;
            }
            _contentLoaded = true;
            System.Uri resourceLocater = new System.Uri("/GWC;V3.0.1.0;component/views/pages/aktualiserungendurchf%c3%bchren.xaml", System.UriKind.Relative);
            
            #line 1 "..\..\..\..\..\Views\Pages\AktualiserungenDurchführen.xaml"
            System.Windows.Application.LoadComponent(this, resourceLocater);
            
            #line default
            #line hidden
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "10.0.2.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target) {
            switch (connectionId)
            {
            case 1:
            this.grd_Updateauswahl = ((System.Windows.Controls.Grid)(target));
            return;
            case 2:
            this.lbl_Allgemein_Beschreibung = ((System.Windows.Controls.Label)(target));
            return;
            case 3:
            this.lbl_Updateverzeichnis = ((System.Windows.Controls.Label)(target));
            return;
            case 4:
            this.txt_Sprache = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 5:
            this.btn_UpdateverzeichnisNeuErstellen = ((Wpf.Ui.Controls.Button)(target));
            
            #line 76 "..\..\..\..\..\Views\Pages\AktualiserungenDurchführen.xaml"
            this.btn_UpdateverzeichnisNeuErstellen.Click += new System.Windows.RoutedEventHandler(this.btn_UpdateverzeichnisNeuErstellen_Click);
            
            #line default
            #line hidden
            return;
            case 6:
            this.lbl_Sysinternals = ((System.Windows.Controls.Label)(target));
            return;
            case 7:
            this.txt_Sprache_Kopieren = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 8:
            this.btn_SysinteralsAktualisieren = ((Wpf.Ui.Controls.Button)(target));
            
            #line 128 "..\..\..\..\..\Views\Pages\AktualiserungenDurchführen.xaml"
            this.btn_SysinteralsAktualisieren.Click += new System.Windows.RoutedEventHandler(this.btn_SysinternalsSuiteAktualisieren_Click);
            
            #line default
            #line hidden
            return;
            }
            this._contentLoaded = true;
        }
    }
}

#pragma warning restore CS1591
