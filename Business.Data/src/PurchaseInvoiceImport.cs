// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    /// <summary>A purchase line as a row of an import file (PurchaseViewModel.ImportPurchase takes it as a Purchase_invoice).</summary>
    public partial class PurchaseInvoiceImport : Purchase_invoice
    {
    }
}
