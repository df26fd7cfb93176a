/*
 * Nested helper classes for StockbookViewModel, each keeping state in public fields that its
 * methods read directly, so the caller must assign those fields before using a method. The methods
 * are shaped as predicates (returning bool) or per-element actions on ledger and report rows.
 * LedgerPostingHelper fills Sales_Ledger rows with item, unit and party data, then rewrites
 * quantities and transaction labels by type name. Most other classes compare unit, location, item,
 * stock or customer IDs. PartySearchHelper and CashLedgerClassifier serve the invoice summary
 * report.
 */
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using LocalResources;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        #region helper Methods
        private sealed class LedgerPostingHelper
        {
            public Dictionary<long, Heads> partyDict;
            public HashSet<string> purchaseTypes;

            /// <summary>
            /// Returns the same ledger instance it was given. The item is reloaded by ID only when
            /// ItemID is positive, and the party lookup runs only for a non-null item. Any
            /// exception is logged and the ledger comes back possibly half-filled.
            /// </summary>
            internal Sales_Ledger PostItemToLedger(Sales_Ledger salesLedger, Items item)
            {
                try
                {
                    if (item is not null)
                    {
                        if (item.ItemID > 0)
                        {
                            salesLedger.Items = ServiceFactory.Inventory.GetItemById((long)item.ItemID);
                            salesLedger.ItemCode = salesLedger.Items.ItemCode;
                            // A name already on the ledger wins over the catalogue name.
                            salesLedger.ItemName = salesLedger.ItemName ?? salesLedger.Items.ItemName;
                            salesLedger.UnitName = salesLedger.Items.Unit_type.UnitName;
                        }
                        // PartyID values with no entry in partyDict leave Party unchanged.
                        if (partyDict.TryGetValue(salesLedger.PartyID, out Heads party))
                        {
                            salesLedger.Party = party;
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.Error(ex, LocalResources.LCL.TransactionNotLocated, item?.ItemID);
                }

                return salesLedger;

            }

            /// <summary>
            /// The key is the transaction type name and the value is its rows, which are changed in
            /// place.
            /// </summary>
            internal void RouteByPurchaseType(KeyValuePair<string, List<Sales_Ledger>> kvp)
            {
                string type = kvp.Key;
                List<Sales_Ledger> transactions = kvp.Value;

                // Runs before the switch, so it also applies to type names with no case below. For
                // example, ItemQty 3 with UnitConversion 12 becomes 36 when the type is in
                // purchaseTypes.
                if (purchaseTypes.Contains(type))
                    transactions.ForEach(s => s.ItemQty *= s.UnitConversion);

                // Keys must match these strings exactly. Any other key leaves TransactionType as
                // it was.
                switch (type)
                {
                    case "Sale":
                        transactions.ForEach(s => s.TransactionType = LCL.Sale);
                        break;

                    case "Sale Return":
                        transactions.ForEach(s => s.TransactionType = LCL.SaleReturn);
                        break;

                    case "Opening":
                        transactions.ForEach(s => s.TransactionType = LCL.Opening);
                        break;

                    case "Adjusted Sale":
                        transactions.ForEach(s =>
                        {
                            s.TransactionType = LCL.AdjustedSale;
                            // Adjusted entries also carry their invoice number, as text, in RefNo.
                            s.RefNo = s.InvoiceNo.ToString();
                        });
                        break;

                    case "Adjusted Sale Return":
                        transactions.ForEach(s =>
                        {
                            s.TransactionType = LCL.AdjustedSaleReturn;
                            s.RefNo = s.InvoiceNo.ToString();
                        });
                        break;
                }
            }
        }

        private sealed class SalesLedgerUnitFilter
        {
            public Sales_Ledger Ledger;

            internal bool MatchesUnitType(Unit_type uid)
            {
                return uid.UnitID == Ledger.UnitID;
            }
        }

        private sealed class LocationPartyMapper
        {
            public StockbookViewModel Owner;
            public Dictionary<long, Heads> partyLookup;

            internal bool MatchesSelectedLocation(Locations s)
            {
                // Reads the owner's selectedLocation at each call, so it follows the current
                // selection.
                return s.LocationID == Owner.selectedLocation;
            }

            /// <summary>
            /// Requires s.Items to be non-null. A null item PartyID is looked up as 0, and when no
            /// party matches, PartyName is left as it was.
            /// </summary>
            internal void ApplyPartyToLedger(Sales_Ledger s)
            {
                long? partyId = s.Items.PartyID;
                if (partyLookup.TryGetValue(partyId.GetValueOrDefault(0), out Heads party))
                {
                    s.PartyName = party.PartyName;
                }
            }
        }

        private sealed class LocationAssigner
        {
            public long targetLocationId;

            internal void AssignTargetLocation(Sales_Ledger s)
            {
                // Overwrites the location unconditionally, whatever it held before.
                s.LocationID = targetLocationId;
            }
        }

        private sealed class ItemLocationFilter
        {
            public Items Itm;
            public Sales_Ledger sl;
            public long selectedLocId;

            internal bool MatchesItemUnit(Unit_type s)
            {
                return s.UnitID == Itm.UnitID;
            }

            internal bool MatchesLedgerUnit(Unit_type s)
            {
                return s.UnitID == sl.UnitID;
            }

            internal bool MatchesSelectedLocationId(Locations l)
            {
                return l.LocationID == selectedLocId;
            }
        }

        private sealed class ItemIdFilter
        {
            public long itmId;

            internal bool MatchesItemId(Items s)
            {
                return s.ItemID == itmId;
            }
        }

        private sealed class ItemStockMatcher
        {
            public Sales_Ledger itmStock;

            /// <summary>
            /// A stock key is the triple ItemID, BatchID and SerialNo, and all three must be equal
            /// for a match.
            /// </summary>
            internal bool MatchesItemStock(Sales_Ledger s)
            {
                if (s.ItemID != itmStock.ItemID)
                    return false;

                if (s.BatchID != itmStock.BatchID)
                    return false;

                return s.SerialNo == itmStock.SerialNo;
            }
        }

        private sealed class ItemUnitFilter
        {
            public Items Itm;

            internal bool MatchesItemUnitType(Unit_type s)
            {
                return s.UnitID == Itm.UnitID;
            }
        }
        #endregion

        #region Summary Report Methods
        private sealed class PartySearchHelper
        {
            public Heads[] partyArray;

            /// <summary>
            /// Array.BinarySearch needs partyArray sorted ascending by PartyID, or its result is
            /// undefined. For example, with IDs [3, 7, 9] and key 7 it returns index 1, while key 5
            /// gives a negative value and Party is left untouched.
            /// </summary>
            internal void AssignPartyFromArray(InvoiceSummaryReport currentItem)
            {
                Heads key = new()
                {
                    PartyID = currentItem.PartyID
                };

                var compareResult = Array.BinarySearch(partyArray, key, Comparer<Heads>.Create((a, b) => a.PartyID.CompareTo(b.PartyID)));

                if (compareResult >= 0)
                {
                    currentItem.Party = partyArray[compareResult];
                }
            }
        }

        private sealed class CashLedgerClassifier
        {
            public HashSet<long> cashLedgerIds;

            /// <summary>
            /// True only when every check passes: a non-empty PartyName, a PartyID in
            /// cashLedgerIds, a positive CustomerID, and a GroupName containing the localized
            /// Customer or Supplier text.
            /// </summary>
            internal bool IsCashLedgerEntry(InvoiceSummaryReport s)
            {
                if (string.IsNullOrEmpty(s.PartyName))
                {
                    return false;
                }

                if (!cashLedgerIds.Contains(s.PartyID))
                {
                    return false;
                }

                long? customerId = s.CustomerID;
                // A null CustomerID counts as 0 and is rejected.
                if (customerId.GetValueOrDefault(0) <= 0)
                {
                    return false;
                }

                // GroupName is dereferenced here, so it must be non-null for rows that reach this
                // check.
                if (s.GroupName.Contains(LCL.Customer))
                {
                    return true;
                }

                return s.GroupName.Contains(LCL.Supplier);
            }
        }

        private sealed class CustomerItemMatcher
        {
            public InvoiceSummaryReport itm;

            internal bool MatchesCustomerItem(Customer_Master s)
            {
                // A null CustomerID is compared as 0, so it matches a customer whose ID is 0.
                long? customerId = itm.CustomerID;
                return s.CustomerID == customerId.GetValueOrDefault(0);
            }
        }
        #endregion
    }
}
