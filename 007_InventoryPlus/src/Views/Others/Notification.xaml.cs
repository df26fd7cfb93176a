using DevExpress.Xpf.Core;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.ServiceModel.Syndication;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Markup;
using System.Windows.Navigation;

namespace InventoryPlus.Views.Others
{
	public class Notification : ThemedWindow, IComponentConnector
	{
		internal ListBox feedListBox;
		private bool _contentLoaded;
		public Notification()
		{
			InitializeComponent();
		}

		private void Hyperlink_RequestNavigate(object sender, RequestNavigateEventArgs e)
		{
			Close();
		}

		[GeneratedCode("PresentationBuildTasks", "4.0.0.0"), DebuggerNonUserCode]
		public void InitializeComponent()
		{
			if (!_contentLoaded)
			{
				_contentLoaded = true;
				Uri resourceLocator = new Uri("/InventoryPlus;component/views/others/notification.xaml", UriKind.Relative);
				Application.LoadComponent(this, resourceLocator);
			}
		}

		[GeneratedCode("PresentationBuildTasks", "4.0.0.0"), DebuggerNonUserCode, EditorBrowsable(EditorBrowsableState.Never)]
		void IComponentConnector.Connect(int connectionId, object target)
		{
			if (connectionId != 1)
			{
				if (connectionId == 4)
				{
					((Hyperlink)target).RequestNavigate += Hyperlink_RequestNavigate;
					return;
				}
				_contentLoaded = true;
				return;
			}
			feedListBox = (ListBox)target;
		}
	}
}
