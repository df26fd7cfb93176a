using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using TextBox = System.Windows.Controls.TextBox;

namespace InventoryPlus.Views.Others
{
	public class SettingsEmail : ThemedWindow, IComponentConnector
	{
		private SettingsViewModel _vm;

		internal TextBox txtEmailMessage;
		internal TextBox txtReceiptlMessage;
		internal PasswordBox emailPassword;
		internal TextEdit txtTestEmail;
		internal Button btnTestConnection;
		internal Button btnSave;
		internal Button btnClose;

		private bool _contentLoaded;

		public SettingsViewModel Vm
		{
			get
			{
				return this._vm;
			}
			private set
			{
				this._vm = value;
			}
		}

		public SettingsEmail()
		{
			this.InitializeComponent();
			base.Loaded += delegate(object sender, RoutedEventArgs e)
			{
				if (this.Vm.EmailSettings == null)
				{
					this.Vm.EmailSettings = new Business.Data.Email_Settings
					{
						UseSSL = new bool?(true)
					};
				}
			};
			this.Vm = ViewModelFactory.GetSettingsViewModel();
			base.DataContext = this.Vm;
		}

		private void Save_Click(object sender, RoutedEventArgs e)
		{
			Button button = sender as Button;
			this.Vm.EmailSettings.EmailMailServer = Utility.Scrub(this.Vm.EmailSettings.EmailMailServer);
			this.Vm.EmailSettings.EmailPort = Utility.Scrub(this.Vm.EmailSettings.EmailPort);
			this.Vm.EmailSettings.EmailSenderAddress = Utility.Scrub(this.Vm.EmailSettings.EmailSenderAddress);
			this.Vm.EmailSettings.EmailUserId = Utility.Scrub(this.Vm.EmailSettings.EmailUserId);
			if (button.Tag.ToString() == "EmailSettings")
			{
				this.Vm.EmailSettings.EmailPassword = Utility.Scrub(ConfigMaster.Encrypt(this.emailPassword.Password));
				this.Vm.SaveEmailSettings();
				MessageBox.Show(Messages.GetRecordSaved(), ModuleModel.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk);
			}
			if (button.Tag.ToString() == "PrimeEmailsettings")
			{
				this.Vm.SaveEmailSettings();
				MessageBox.Show(Messages.GetRecordSaved(), ModuleModel.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk);
			}
			if (button.Tag.ToString() == "TestConnection")
			{
				this.TestEmailConnection();
			}
		}

		private void TestEmailConnection()
		{
			if (this.txtTestEmail.EditValue == null || string.IsNullOrEmpty(this.txtTestEmail.EditValue.ToString()))
			{
				return;
			}
			if (!string.IsNullOrEmpty(this.emailPassword.Password))
			{
				this.Vm.EmailSettings.EmailPassword = Utility.Scrub(ConfigMaster.Encrypt(this.emailPassword.Password));
			}
			ServiceFactory.MasterData.UpdateEmailSettingsInCache(this.Vm.EmailSettings);
			if (EmailUtility.SendEmail(this.txtTestEmail.EditValue.ToString(), "", ResourceTable.GetString(17563), ResourceTable.GetString(17611), null))
			{
				MessageBox.Show(ResourceTable.GetString(17616) + this.txtTestEmail.EditValue.ToString(), ModuleModel.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk);
				return;
			}
			MessageBox.Show(ResourceTable.GetString(17188), ModuleModel.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Asterisk);
		}

		private void Close_Click(object sender, RoutedEventArgs e)
		{
			Close();
		}

		private void ResetDefaultMsg_Click(object sender, RoutedEventArgs e)
		{
			Button button = sender as Button;
			if (button.Tag.ToString() == ResourceTable.GetString(17200))
			{
				txtEmailMessage.Text = ResourceTable.GetString(17152);
			}
			if (button.Tag.ToString() == ResourceTable.GetString(16897))
			{
				txtReceiptlMessage.Text = ResourceTable.GetString(16919);
			}
		}
		[GeneratedCode("PresentationBuildTasks", "4.0.0.0"), DebuggerNonUserCode]
		public void InitializeComponent()
		{
			if (!this._contentLoaded)
			{
				this._contentLoaded = true;
				Uri resourceLocator = new Uri("/InventoryPlus;component/views/others/settingsemail.xaml", UriKind.Relative);
				Application.LoadComponent(this, resourceLocator);
			}
		}

		[GeneratedCode("PresentationBuildTasks", "4.0.0.0"), DebuggerNonUserCode, EditorBrowsable(EditorBrowsableState.Never)]
		void IComponentConnector.Connect(int connectionId, object target)
		{
			switch (connectionId)
			{
			case 1:
				this.txtEmailMessage = (TextBox)target;
				break;
			case 2:
				((Button)target).Click += new RoutedEventHandler(this.ResetDefaultMsg_Click);
				break;
			case 3:
				this.txtReceiptlMessage = (TextBox)target;
				break;
			case 4:
				((Button)target).Click += new RoutedEventHandler(this.ResetDefaultMsg_Click);
				break;
			case 5:
				((Button)target).Click += new RoutedEventHandler(this.Save_Click);
				break;
			case 6:
				((Button)target).Click += new RoutedEventHandler(this.Close_Click);
				break;
			case 7:
				this.emailPassword = (PasswordBox)target;
				break;
			case 8:
				this.txtTestEmail = (TextEdit)target;
				break;
			case 9:
				this.btnTestConnection = (Button)target;
				this.btnTestConnection.Click += new RoutedEventHandler(this.Save_Click);
				break;
			case 10:
				this.btnSave = (Button)target;
				this.btnSave.Click += new RoutedEventHandler(this.Save_Click);
				break;
			case 11:
				this.btnClose = (Button)target;
				this.btnClose.Click += new RoutedEventHandler(this.Close_Click);
				break;
			default:
				this._contentLoaded = true;
				break;
			}
		}
	}
}
