namespace InventoryPlus.Views
{
    public partial class Purchase
    {
        /// <summary>Set by the connector for every element it does not wire and by edits of the invoice; read when leaving the page.</summary>
        private bool hasPendingChanges;
    }
}
