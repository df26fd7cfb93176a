/*
 * Shows JSON text in a window: the constructor loads the given string into the viewer, and if
 * loading throws, only the exception message is shown.
 */
using DevExpress.Xpf.Editors;
using Newtonsoft.Json;
using System;
using System.Windows;
using MessageBox = System.Windows.Forms.MessageBox;

namespace ObroBex.Wpf.JsonViewers
{
    /// <summary>
    /// JsonViewWindow.xaml etkileşim mantığı
    /// </summary>
    public partial class JsonViewWindow : Window
    {
        public JsonViewWindow(string data)
        {
            this.InitializeComponent();
            try
            {
                JsonViewer.Load(data);
            }
            catch (Exception ex)
            {
                // Construction still completes, so the window opens after the message box.
                MessageBox.Show(ex.Message, "Hatalı jSON");
            }
        }
    }
}
