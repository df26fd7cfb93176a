/*
 * Adds a zeroed general-ledger row, dated with the login date, to a collection chosen by type,
 * then raises NetAmount so bindings recompute.
 */
using DevExpress.Mvvm;
using DevExpress.Xpo.DB.Helpers;
using System;
using System.Windows;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel : BindableBase
    {

        public void AddNewVourcher(string type)
        {
            if (type == RV || type == PV)
            {
                Voucher.Add(new Business.Data.General_Ledger() { Date = Library.Utility.Instance.LoginDate, Type = type, LedgerIdx = 0, Amount = 0 });
                RaisePropertiesChanged("NetAmount");
            }

            // JV rows go to Adjustment with Debit and Credit instead of Amount; any other type
            // adds nothing.
            if (type == JV)
            {
                Adjustment.Add(new Business.Data.General_Ledger() { Date = Library.Utility.Instance.LoginDate, Type = type, LedgerIdx = 0, Debit = 0, Credit = 0 });
                RaisePropertiesChanged("NetAmount");
            }
        }
    }
}
