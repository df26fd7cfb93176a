/*
 * Event data for a customer selection change, holding the selected Heads record plus nullable
 * current and previous ids.
 */
using Business.Data;
using System;

namespace InventoryPlus.Views.CustomControl
{
    public class CustomerSelectionChangedEventArgs : EventArgs
    {
        public Heads SelectedCustomer { get; set; }
        public Int64? SelectedCustomerId { get; set; }
        public Int64? PreviousCustomerId { get; set; }
    }
}
