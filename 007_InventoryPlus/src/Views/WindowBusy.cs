/*
 * A WPF window class with no logic of its own beyond loading its markup.
 */
using System.Windows;

namespace InventoryPlus.Views
{
	public partial class WindowBusy : Window
	{
		public WindowBusy()
		{
			// Builds the window's markup-defined content; without it the window would be empty.
			InitializeComponent();
		}
	}
}
