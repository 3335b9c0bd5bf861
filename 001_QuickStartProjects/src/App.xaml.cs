using System;
using System.Windows;
using System.Windows.Controls;

namespace QuickStartProjects {

    public class App : Application {    
    
        #region Fields
        #endregion
        #region Constructors
        public App() {
            // The demo windows are never shown, so closing the main window must end the application.
            this.ShutdownMode = ShutdownMode.OnMainWindowClose;
        }
        #endregion
        #region Methods
        #endregion

        
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void InitializeComponent() {
            this.StartupUri = new System.Uri("MainWindow.xaml", System.UriKind.Relative);
        }
        
        /// <summary>
        /// Application Entry Point.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.STAThreadAttribute()]
        public static void Main() {
            App app = new App();
            app.InitializeComponent();
            app.Run();
        }
    }
}
