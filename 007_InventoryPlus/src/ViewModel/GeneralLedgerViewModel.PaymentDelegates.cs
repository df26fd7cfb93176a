/*
 * Holds cached delegate targets for the ledger view model: a payment-type predicate, an action
 * that stamps a payment with an audit suffix, and a head-label lookup.
 */
namespace InventoryPlus.ViewModel
{
    using global::Business.Data;
    using global::DevExpress.Mvvm;

    public partial class GeneralLedgerViewModel : BindableBase
    {
        private sealed partial class DelegateCache
        {
            #region Methods

            internal bool IsMatchingPayment(Invoice_BillWise_payment s)
            {
                // Ordinal, case-sensitive match against the resource string; two nulls also match.
                return string.Equals(global::StaticHolder176.GetPaymentType(s), global::ResourceTable.GetString(125104));
            }

            internal void ProcessPayment(Invoice_BillWise_payment s)
            {
                global::Ledger2.ApplyAuditSuffix(s, global::AuditTrailSuffixProvider.GetSuffix());
            }

            internal string GetHeadLabel(Heads si)
            {
                return global::StaticHolder091.GetHeadLabel(si);
            }

            #endregion
        }
    }
}
