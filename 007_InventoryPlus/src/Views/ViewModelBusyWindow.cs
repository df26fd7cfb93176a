/*
 * Holds a bindable Message string whose changes raise property-change notifications through
 * BindableBase.
 */
using DevExpress.Mvvm;
using System.Windows;
using System.Windows.Threading;


namespace InventoryPlus.Views
{
    public class ViewModelBusyWindow : BindableBase
    {
        public string Message
        {
            get { return this.GetProperty(() => Message); }
            // Bindings are notified only when the new value differs from the stored one.
            set { this.SetProperty(() => Message, value); }
        }
    }
}
