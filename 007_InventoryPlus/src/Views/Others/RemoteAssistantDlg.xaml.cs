using System;
using System.Diagnostics;
using System.Windows;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Remote assistance (the Help menu and the support mail): names this computer and starts Windows Remote Assistance,
    /// which invites a support person to help on it.
    /// </summary>
    public partial class RemoteAssistantDlg : ThemedWindow
    {
        public RemoteAssistantDlg()
        {
            InitializeComponent();
            txtComputer.Text = "Computer: " + Environment.MachineName;
        }

        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Process.Start(new ProcessStartInfo("msra.exe", "/novice") { UseShellExecute = true });
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
