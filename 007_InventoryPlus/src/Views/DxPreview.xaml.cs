using DevExpress.Xpf.Core;
using DevExpress.Xpf.Printing;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Input;
using System.Windows.Markup;

namespace InventoryPlus.Views
{
    public partial class DxPreview : ThemedWindow, IDisposable, IComponentConnector
    {
        private bool _contentLoaded;
        internal DocumentPreviewControl PreviewControl;
        private bool disposedValue;

        public DxPreview()
        {
            InitializeComponent();
            PreviewControl.KeyDown += new KeyEventHandler(Windows_KeyDown);

        }
        public static DxPreview GetInstance()
        {
            var previewWindow = AppStartup.GetWindow<DxPreview>();
            if (previewWindow != null)
            {
                previewWindow.PreviewControl.DocumentSource = null;
            }
            if (previewWindow == null)
            {
                previewWindow = new DxPreview();
            }
            return previewWindow;
        }

        private void Windows_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }

            if (e.Key == Key.P)
            {
                if ((Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
                {
                    e.Handled = true;
                    PreviewControl.Print();
                }
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            DevExpress.Xpf.Utils.FocusHelper.FocusOnFirstKeyboardFocusable(this);
            switch (e.Key)
            {
                case Key.Escape:
                    e.Handled = true;
                    this.Close();
                    break;
            }
            // Handle quick print when "p" key pressed
            if (e.Key == Key.P)
            {
                if ((Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
                {
                    e.Handled = true;
                    PreviewControl.Print();
                }
            }

            base.OnKeyDown(e);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    PreviewControl.KeyDown -= new KeyEventHandler(Windows_KeyDown);
                    PreviewControl.DocumentSource = null;
                }

                disposedValue = true;
            }
        }

        public void Dispose()
        {
            // Do not change this code. Put cleanup code in 'Dispose(bool disposing)' method
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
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
            Uri resourceLocater = new Uri("/InventoryPlus;component/views/dxpreview.xaml", UriKind.Relative);
            Application.LoadComponent(this, resourceLocater);
        }

        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        void IComponentConnector.Connect(int connectionId, object target)
        {
            if (connectionId == 1)
            {
                PreviewControl = (DocumentPreviewControl)target;
            }
            else
            {
                _contentLoaded = true;
            }
        }
    }
}
