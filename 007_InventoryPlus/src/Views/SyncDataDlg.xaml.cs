/*
 * Dialog for the data-sync settings: it lets the user locate the Dropbox folder and save the
 * settings through the SettingsViewModel held in DataContext. It starts DBSync when sync is
 * enabled. The settings themselves live in PropertySettings.Instance, which the checkbox and save
 * handlers read. Users without the UPDATE_SYSTEM_INFORMATION right see a disabled Save button.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Sync;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Effects;
using LocalResources;
using Business.Data;
using System.Windows.Markup;
using System.IO;
using System.Web.Script.Serialization;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SyncDataDlg.xaml
    /// </summary>
    public partial class SyncDataDlg : Window
    {
        public SyncDataDlg()
        {
            InitializeComponent();
            this.Loaded += SyncDataDlg_Loaded;
        }

        void SyncDataDlg_Loaded(object sender, RoutedEventArgs e)
        {
            // Gives this window's bindings the current culture's formatting.
            this.Language = XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.IetfLanguageTag);
            this.KeyDown += new KeyEventHandler(BranchInfoDlg_KeyDown);
            if (!Utility.Instance.GrantAccess(Constants.AccessRights.UPDATE_SYSTEM_INFORMATION))
            {
                btnSave.IsEnabled = false;
            }
        }

       

        void BranchInfoDlg_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

        public SettingsViewModel Vm
        {
            get
            {
                return (SettingsViewModel)DataContext;
            }
        }       

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Sync enabled without a folder is rejected silently, before the confirmation is even
            // asked.
            if (PropertySettings.Instance.EnableSync && string.IsNullOrWhiteSpace(PropertySettings.Instance.SyncPath))
                return;

            if (DevExpress.Xpf.Core.DXMessageBox.Show(MessageResources.Do_you_want_to_Save, MessageResources.Message, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            Vm.SaveSystemParameter();

            if (PropertySettings.Instance.EnableSync)
            {
                // Sync starts only after the settings have been saved.
                DBSync.Instance.StartSync();
            }
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }                

        private void SelectDropBoxPath()
        {
            // An existing path is never overwritten; the lookup runs only while no folder is set.
            if (!string.IsNullOrWhiteSpace(PropertySettings.Instance.SyncPath)) return;
            try
            {
                string relativePath = @"Dropbox\info.json";
                // Dropbox's info.json is searched for under LocalAppData first, then under
                // AppData.
                string path = Path.Combine(Environment.GetEnvironmentVariable("LocalAppData"), relativePath);
                if (!File.Exists(path))
                {
                    path = Path.Combine(Environment.GetEnvironmentVariable("AppData"), relativePath);
                }
                if (!File.Exists(path))
                {
                    // The message does not stop the method. Reading the missing file then throws,
                    // and the catch below ends the method quietly.
                    DevExpress.Xpf.Core.DXMessageBox.Show("Dropbox could not be found!", MessageResources.Message
                        , MessageBoxButton.OK, MessageBoxImage.Information);
                }
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                var info = (System.Collections.Generic.Dictionary<string, object>)serializer.DeserializeObject(File.ReadAllText(path));
                // The folder is taken from the "path" key of the "personal" entry. A file without
                // them throws, and the exception is ignored in the same way.
                PropertySettings.Instance.SyncPath = (string)((System.Collections.Generic.Dictionary<string, object>)info["personal"])["path"]; ;
                txtSynPath.Text = (string)((Dictionary<string, object>)info["personal"])["path"];
            }
            catch
            {

            }
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            SelectDropBoxPath();
        }

        private void CheckBox_Checked(object sender, RoutedEventArgs e)
        {
            // The lookup runs only if EnableSync is already true when the box becomes checked.
            if (PropertySettings.Instance.EnableSync)
            {
                SelectDropBoxPath();
            }
        }
    }
}
