/*
 * Adds a predicate to the nested delegate cache that tests the amount computed for a GST extract
 * against values decoded by ConstantProvider.
 */
using DevExpress.Mvvm;
using Business.Data;
using DevExpress.Xpf.Spreadsheet;
using System.Windows;
using LocalResources;
using DevExpress.XtraPrinting;
using DevExpress.Xpf.Bars;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        private sealed partial class DelegateCache
        {
            internal bool HasPositiveGstAmount(clsGSTExtract extract)
            {
                // The amount is recomputed on each call and may be null.
                long? gstAmount = global::GstAmountCalculator.akhy(extract);
                // A null amount counts as zero before its CompareTo result is checked.
                return (gstAmount ?? 0L).CompareTo((long)global::ConstantProvider.DecodeInt(0)) > global::ConstantProvider.DecodeInt(0);
            }
        }
    }
}
