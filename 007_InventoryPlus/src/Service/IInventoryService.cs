using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Threading.Tasks;
using Business.Data;
using static System.Windows.Forms.AxHost;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Interface defining inventory data operations.
    /// </summary>
    public partial interface IInventoryService
    {
        /// <summary>
        /// Asynchronously gets item groups matching the optional search term.
        /// </summary>
        /// <param name="searchTerm">Search filter string</param>
        /// <param name="maxResults">
        /// Maximum number of results to return (default: int.MaxValue)
        /// </param>
        /// <returns>List of matching item groups</returns>
        Task<List<Item_groups>> GetItemsGroupsAsync(
            string? searchTerm,
            int maxResults = int.MaxValue
        );
        /// <summary>
        /// Gets unit types matching the search term; the default maxResults of int.MaxValue means
        /// no cap.
        /// </summary>
        Task<List<Unit_type>> GetUnitTypeAsync(
            string? searchTerm,
            int maxResults = int.MaxValue
        );
        /// <summary>
        /// Asynchronously gets sales quicklinks matching the optional search term.
        /// </summary>
        /// <param name="searchTerm">Search filter string</param>
        /// <param name="maxResults">
        /// Maximum number of results to return (default: int.MaxValue)
        /// </param>
        /// <returns>List of matching sales quicklinks</returns>
        Task<List<sales_quicklink>> GetSalesQuicklinksAsync(
            string? searchTerm,
            int maxResults = int.MaxValue)
            ;
    }
    /// <summary>
    /// Event arguments for inventory item changes (add/update/remove)
    /// </summary>
    public class InventoryItemEventArgs : EventArgs
    {
        /// <summary>
        /// The inventory item that was changed
        /// </summary>
        public Items? Item { get; }

        /// <summary>
        /// The unique identifier of the item (if available)
        /// </summary>
        public long ItemId { get; }

        /// <summary>
        /// The action that was performed on the item
        /// </summary>
        public InventoryItemAction Action { get; }

        /// <summary>
        /// Timestamp of when the change occurred
        /// </summary>
        public DateTime Timestamp { get; }

        /// <summary>
        /// Constructor with full item reference
        /// </summary>
        public InventoryItemEventArgs(Items? item, InventoryItemAction action)
        {
            // Item may be null, and the other constructor always leaves it null, so handlers must
            // check it before use.
            Item = item;
            // With no item, ItemId falls back to 0, which handlers cannot tell apart from a real
            // id of 0.
            ItemId = item?.id ?? 0;
            Action = action;
            // Local time, taken when the args are built rather than when the change was stored;
            // values can jump across daylight saving changes.
            Timestamp = DateTime.Now;
        }

        /// <summary>
        /// Constructor with just the item ID (useful for removal operations)
        /// </summary>
        public InventoryItemEventArgs(long itemId, InventoryItemAction action)
        {
            // Only the id is carried here, so handlers get no item data, for example after a
            // removal.
            Item = null;
            ItemId = itemId;
            Action = action;
            Timestamp = DateTime.Now;
        }
    }
}
