using DevExpress.Xpf.Core;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public class SplashScreenView : SplashScreenWindow, IComponentConnector
    {
        internal Grid LayoutRoot;

        internal Grid Splash;

        internal Grid Back;

        internal Grid Content_Area;

        internal Image Image;

        internal TextBlock Info;

        internal ProgressBar progressBar;

        internal DockPanel Footer;

        internal TextBlock Footer_Copyright;

        internal Image Logotype;

        private bool _contentLoaded;

        public SplashScreenView()
        {
            InitializeComponent();
            Loaded += new RoutedEventHandler(SplashScreenWin_Loaded);
        }

        private void SplashScreenWin_Loaded(object sender, RoutedEventArgs e)
        {
            Footer_Copyright.Text = Footer_Copyright.Text + DateTime.Now.Year;
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (_contentLoaded)
            {
                return;
            }
            _contentLoaded = true;
            Uri resourceLocater = new Uri("/InventoryPlus;component/views/splashscreenview.xaml", UriKind.Relative);
            Application.LoadComponent(this, resourceLocater);
        }

        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        void IComponentConnector.Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    LayoutRoot = (Grid)target;
                    break;
                case 2:
                    Splash = (Grid)target;
                    break;
                case 3:
                    Back = (Grid)target;
                    break;
                case 4:
                    Content_Area = (Grid)target;
                    break;
                case 5:
                    Image = (Image)target;
                    break;
                case 6:
                    Info = (TextBlock)target;
                    break;
                case 7:
                    progressBar = (ProgressBar)target;
                    break;
                case 8:
                    Footer = (DockPanel)target;
                    break;
                case 9:
                    Footer_Copyright = (TextBlock)target;
                    break;
                case 10:
                    Logotype = (Image)target;
                    break;
                default:
                    _contentLoaded = true;
                    break;
            }
        }
    }
}
