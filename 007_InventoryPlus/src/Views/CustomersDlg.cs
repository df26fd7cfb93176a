using Business.Data;

namespace InventoryPlus.Views
{
    /// <summary>
    /// The customers dialog (the main window's Customers menu): the traders dialog on the customer accounts, which it
    /// lists and where they are added and edited.
    /// </summary>
    public class CustomersDlg : TradersDlg
    {
        public CustomersDlg()
        {
            UsersType(Constants.UserTypes.Customers);
        }
    }
}
