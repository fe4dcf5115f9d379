#pragma warning disable CS1591

namespace GWC.Views.Windows {
    using GWC.Models.JSON.AlleUpdates.Configuration;
    using GWC.ViewModels.Windows;
    using GWC.Views.Pages;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices.JavaScript;
    using System.Runtime.Versioning;
    using System.Windows;
    using System.Windows.Automation;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Ink;
    using System.Windows.Markup;
    using System.Windows.Media.Animation;
    using System.Windows.Shapes;
    using System.Windows.Shell;
    using Wpf.Ui;
    using Wpf.Ui.Appearance;
    using Wpf.Ui.Contracts;
    using Wpf.Ui.Controls;
    using Wpf.Ui.TaskBar;
    
    
    /// <summary>
    /// MainWindow
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "10.0.2.0")]
    public partial class MainWindow : Wpf.Ui.Controls.FluentWindow, System.Windows.Markup.IComponentConnector {
        
        internal System.Windows.Controls.Image img_Logo;
        
        internal System.Windows.Controls.Label Sprache_GUI;
        
        internal Wpf.Ui.Controls.TitleBar TitleBar;
        
        internal Wpf.Ui.Controls.NavigationView NavigationView;
        
        internal Wpf.Ui.Controls.BreadcrumbBar BreadcrumbBar;
        
        internal Wpf.Ui.Controls.AutoSuggestBox AutoSuggestBox;
        
        internal Wpf.Ui.Controls.SnackbarPresenter SnackbarPresenter;
        
        internal System.Windows.Controls.ContentPresenter RootContentDialog;
        
        private bool _contentLoaded;

        public MainWindow(GWC.ViewModels.Windows.MainWindowViewModel viewModel, Wpf.Ui.Contracts.INavigationService navigationService, System.IServiceProvider serviceProvider, Wpf.Ui.Contracts.ISnackbarService snackbarService, Wpf.Ui.Contracts.IContentDialogService contentDialogService) {
            Wpf.Ui.Appearance.Watcher.Watch(this, Wpf.Ui.Controls.WindowBackdropType.Mica, true, false);
            this.ViewModel = viewModel;
            this.DataContext = this;
            this.InitializeComponent();
            String _sprachediesessystem = String.Empty;
            _sprachediesessystem = GWC.Klassen.Tool.SpracheDiesesSystem();
            this.TaskbarItemInfo.ProgressState = System.Windows.Shell.TaskbarItemProgressState.None;
            System.Windows.Shell.JumpList RechteWSUSSelbstbauenJumpList = new System.Windows.Shell.JumpList {
                    ShowFrequentCategory = false,
                    ShowRecentCategory = false
                };
            System.Windows.Shell.JumpTask RechteWSUSSelbstbauenJumpTask = new System.Windows.Shell.JumpTask {
                    CustomCategory = "Quellen",
                    Title = "Updates",
                    Description = "Platzhalter",
                    ApplicationPath = "C:\\Windows\\notepad.exe",
                    IconResourcePath = "C:\\Windows\\notepad.exe",
                    WorkingDirectory = System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetEntryAssembly().Location)),
                    Arguments = "Exclude_KB.txt"
                };
            RechteWSUSSelbstbauenJumpList.JumpItems.Add(RechteWSUSSelbstbauenJumpTask);
            System.Windows.Shell.JumpList.SetJumpList(System.Windows.Application.Current, RechteWSUSSelbstbauenJumpList);
            AutoSuggestBox.PlaceholderText = LangNET6.TranslationNET6.GetText2(1422);
            String Architektur = String.Empty;
            if (System.Environment.Is64BitOperatingSystem) {
                Architektur = "64bit";
            }
            else {
                Architektur = "32bit";
            }
            string registryPath = @"SOFTWARE\Wow6432Node\Microsoft\Windows NT\CurrentVersion";
            Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine;
            Microsoft.Win32.RegistryKey currentVersionKey = regKey.OpenSubKey(registryPath);
            System.Type Type = System.Type.GetTypeFromCLSID(new System.Guid("C2E88C2F-6F5B-4AAA-894B-55C847AD3A2D"));
            WUApiLib.WindowsUpdateAgentInfo WUA = ((WUApiLib.WindowsUpdateAgentInfo)(System.Activator.CreateInstance(Type)));
            String WUA_Produktversion = System.String.Empty;
            WUA_Produktversion = WUA.GetInfo("ProductVersionString");
            String Logdateiausführlichkeit = String.Empty;
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "OfflineScan") == "0") {
                Logdateiausführlichkeit = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1415);
            }
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "OfflineScan") == "1") {
                Logdateiausführlichkeit = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1389);
            }
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "OfflineScan") == "2") {
                Logdateiausführlichkeit = LangNET6.TranslationNET6.GetText(_sprachediesessystem, 1414);
            }
            String Programmpfad = System.IO.Path.Combine((System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetEntryAssembly().Location))), "GWC.exe");
            System.Diagnostics.FileVersionInfo myFileVersionInfo = FileVersionInfo.GetVersionInfo(Programmpfad);
            Version installierteVersion = new Version(myFileVersionInfo.FileVersion);
            string Title = String.Empty;
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Portable") == "0") {
                Title = "  Get WSUS Content .NET " + installierteVersion + " © Peter Solvaren 2007 -  " + Microsoft.VisualBasic.DateAndTime.Now.Year.ToString() + " | " + currentVersionKey?.GetValue("ProductName") + " " + currentVersionKey?.GetValue("ReleaseID") + " " + Architektur + " (" + System.Environment.OSVersion.Version + ") | Windows Update Agent " + WUA_Produktversion + " | " + Logdateiausführlichkeit;
            }
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Portable") is null) {
                Title = "  Get WSUS Content .NET " + installierteVersion + " © Peter Solvaren 2007 -  " + Microsoft.VisualBasic.DateAndTime.Now.Year.ToString() + " | " + currentVersionKey?.GetValue("ProductName") + " " + currentVersionKey?.GetValue("ReleaseID") + " " + Architektur + " (" + System.Environment.OSVersion.Version + ") | Windows Update Agent " + WUA_Produktversion + " | " + Logdateiausführlichkeit;
            }
            if (GWC.Klassen.Tool.RegLesen("SOFTWARE\\Solvaren\\GWC.NET", "Portable") == "1") {
                Title = "  Get WSUS Content .NET " + installierteVersion + " Portable © Peter Solvaren 2007 -  " + Microsoft.VisualBasic.DateAndTime.Now.Year.ToString() + " | " + currentVersionKey?.GetValue("ProductName") + " " + currentVersionKey?.GetValue("ReleaseID") + " " + Architektur + " (" + System.Environment.OSVersion.Version + ") | Windows Update Agent " + WUA_Produktversion + " | " + Logdateiausführlichkeit;
            }
            if (Environment.OSVersion.Version.Build >= 22000) {
                //Windows 11 oder höher
                TitleBar.Title = Title.Replace("Windows 10", "Windows 11");
            }
            else {
                //Windows 10
                TitleBar.Title = Title;
            }
            navigationService.SetNavigationControl(NavigationView);
            snackbarService.SetSnackbarPresenter(SnackbarPresenter);
            contentDialogService.SetContentPresenter(RootContentDialog);
            NavigationView.SetServiceProvider(serviceProvider);
        }

        public GWC.ViewModels.Windows.MainWindowViewModel ViewModel {
            get;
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
            System.Uri resourceLocater = new System.Uri("/GWC;V3.0.1.0;component/views/windows/mainwindow.xaml", System.UriKind.Relative);
            
            #line 1 "..\..\..\..\Views\Windows\MainWindow.xaml"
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
            this.img_Logo = ((System.Windows.Controls.Image)(target));
            return;
            case 2:
            this.Sprache_GUI = ((System.Windows.Controls.Label)(target));
            return;
            case 3:
            this.TitleBar = ((Wpf.Ui.Controls.TitleBar)(target));
            return;
            case 4:
            this.NavigationView = ((Wpf.Ui.Controls.NavigationView)(target));
            return;
            case 5:
            this.BreadcrumbBar = ((Wpf.Ui.Controls.BreadcrumbBar)(target));
            return;
            case 6:
            this.AutoSuggestBox = ((Wpf.Ui.Controls.AutoSuggestBox)(target));
            return;
            case 7:
            this.SnackbarPresenter = ((Wpf.Ui.Controls.SnackbarPresenter)(target));
            return;
            case 8:
            this.RootContentDialog = ((System.Windows.Controls.ContentPresenter)(target));
            return;
            }
            this._contentLoaded = true;
        }
    }
}

#pragma warning restore CS1591
