/*
 * Supplies small predicate objects for the purchase view model: each class holds one or more
 * values in public fields, and its methods compare a candidate record against them, so a method
 * can be passed to LINQ calls such as Where or Any as a filter. The fields are read on every call,
 * so they must be set before the predicate runs, and changing them changes later results. The
 * predicates match records by id, by a normalized upload-cell value, by invoice amounts, or by HSN
 * code together with an amount.
 */
using DevExpress.Mvvm;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Threading;
using DevExpress.Spreadsheet;
using System.ServiceModel;
using Business.Data;
using LocalResources;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using System.Data.SqlClient;
using Dapper;
using DevExpress.Xpf.Ribbon;
using InventoryPlusPlugIn;
using DevExpress.Xpf.Printing;
using System.Windows.Controls;
using CsvHelper;
using CsvHelper.Configuration;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Core;
using DevExpress.Spreadsheet.Export;
using DevExpress.Spreadsheet.Utils;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : DevExpress.Mvvm.BindableBase
    {
        private sealed partial class ItemCollectionHolder
        {
            /// <summary>
            /// Keeps the items whose id equals the invoice's item id, takes the first in itemColl
            /// order, and passes it with the invoice to InvoiceItemLinker.Link. If no item matches,
            /// FirstOrDefault makes that second argument null.
            /// </summary>
            internal void SelectFirstMatchingItem(Purchase_invoice itm)
            {
                // The context captures the invoice so that its instance method can serve as the
                // Where predicate.
                var context = new InvoiceItemContext();
                context.Invoice = itm;
                InvoiceItemLinker.Link(context.Invoice, itemColl.Where(context.MatchesInvoiceItem).FirstOrDefault());
            }
        }

        /// <summary>
        /// Holds the invoice whose item id each candidate item is compared with.
        /// </summary>
        private sealed class InvoiceItemContext
        {
            public Purchase_invoice Invoice;

            internal bool MatchesInvoiceItem(Items s)
            {
                return ItemIdReader.GetId(s) == InvoiceItemIdGetter.GetItemId(Invoice);
            }
        }

        /// <summary>
        /// Set itemRate before filtering, so that tax records are kept when their id equals the
        /// rate's tax id.
        /// </summary>
        private sealed class RateFilterContext
        {
            public Item_rates itemRate;

            internal bool MatchesTaxInformation(Tax_Informations s)
            {
                return StaticHolder306.GetId(s) == Holder536.GetTaxId(itemRate);
            }
        }

        /// <summary>
        /// Carries the selected invoice for the item-group test and the owning view model for the
        /// head test.
        /// </summary>
        private sealed class BatchNumberContext
        {
            public Purchase_invoice selectedInv;
            public PurchaseViewModel Owner;

            internal bool MatchesItemGroup(Item_groups s)
            {
                return StaticHolder405.GetId(s) == ItemGroupKind.GetGroupId(InvoiceItemGetter.GetItem(selectedInv));
            }

            internal bool MatchesHeadOfPurchase(Heads s)
            {
                // Reads Owner.SelectedPurchaseHeader on each call, so the result follows the
                // header selected at that moment rather than when the context was built.
                return s.ID == HeaderAmountReader.GetHeadId(Owner.SelectedPurchaseHeader);
            }
        }

        private sealed class DeletedRecordMatcher
        {
            /// <summary>
            /// The list is scanned in full for each invoice tested; an empty list matches nothing.
            /// </summary>
            public List<long> deletedRecords;

            internal bool ContainsDeletedRecord(Purchase_invoice s)
            {
                // An invoice counts as deleted when its Id appears anywhere in deletedRecords, so
                // duplicate ids in the list do not change the result.
                return deletedRecords.Any(fnd => fnd == s.Id);
            }
        }

        /// <summary>
        /// Matches upload rows by row number; MatchesRowNumber and MatchesRowNumberCopy test the
        /// same condition.
        /// </summary>
        private sealed class RowContext
        {
            public int rowNo;
            public Func<UploadDataContract, bool> RowPredicate;

            internal bool MatchesRowNumber(UploadDataContract s)
            {
                return UploadIdGetter.GetRowNo(s) == rowNo;
            }

            internal bool MatchesRowNumberCopy(UploadDataContract s)
            {
                return UploadIdGetter.GetRowNo(s) == rowNo;
            }
        }

        private sealed class ColumnContext
        {
            public UploadDataContract columnSelected;

            /// <summary>
            /// For example, an item named "Rice" matches a normalized cell value of "RICE". When
            /// both names are null, string.Equals also returns true.
            /// </summary>
            internal bool MatchesItemColumn(Items s)
            {
                // The sheet value is normalized and the item name is not; case is ignored using
                // the current culture.
                return string.Equals(ItemNameFormatter.GetName(s), BranchKeyExtractor.Normalize(UploadValueGetter.GetValue(columnSelected)), StringComparison.CurrentCultureIgnoreCase);
            }

            internal bool MatchesUnitColumn(Unit_type s)
            {
                // Here the sheet value is normalized and the unit name is not, as in the
                // item-name match; case is ignored using the current culture.
                return string.Equals(UnitTypeNameProvider.GetName(s), BranchKeyExtractor.Normalize(UploadValueGetter.GetValue(columnSelected)), StringComparison.CurrentCultureIgnoreCase);
            }

            /// <summary>
            /// Unlike the item and unit matches, this uses ==, which compares ordinally and with
            /// case, so "Store" does not match "store". A null head yields a null name, which
            /// equals the normalized value only when that value is null as well.
            /// </summary>
            internal bool MatchesHeadColumn(Heads s)
            {
                return s?.Name == BranchKeyExtractor.Normalize(UploadValueGetter.GetValue(columnSelected));
            }

            /// <summary>
            /// Uses the same case-sensitive ordinal comparison as the head match.
            /// </summary>
            internal bool MatchesLocationColumn(Locations s)
            {
                return LocationNameGetter.GetName(s) == BranchKeyExtractor.Normalize(UploadValueGetter.GetValue(columnSelected));
            }
        }

        /// <summary>
        /// Holds an invoice so that its location record can be found by id.
        /// </summary>
        private sealed class InvoiceRow
        {
            public Purchase_invoice Invoice;

            internal bool MatchesInvoiceLocation(Locations s)
            {
                return LocationIdGetter.GetId(s) == InvoiceLocationGetter.GetLocationId(Invoice);
            }
        }

        private sealed class ItemSelection
        {
            public Items selectedItem;

            /// <summary>
            /// Keeps the unit types whose UnitTypeID equals the selected item's unit type id.
            /// </summary>
            internal bool MatchesSelectedItemUnit(Unit_type s)
            {
                return s.UnitTypeID == ItemPartReader.GetUnitTypeId(selectedItem);
            }
        }

        /// <summary>
        /// Amount is the value searched for; each method compares it with one or more of an
        /// invoice's amount parts.
        /// </summary>
        private sealed class InvoiceAmountMatcher
        {
            public decimal Amount;

            /// <summary>
            /// True when any single part equals Amount, not their sum. For example, with base 100
            /// and tax 18, an Amount of 18 matches but 118 does not. Decimal equality compares
            /// numeric value, so 18.0 equals 18, and the checks stop at the first part that
            /// matches.
            /// </summary>
            internal bool MatchesTotalAmount(Purchase_invoice s)
            {
                return InstanceHolder011.GetBaseAmount(s) == Amount
                    || InstanceHolder012.GetTaxAmount(s) == Amount
                    || InstanceHolder014.GetDiscountAmount(s) == Amount
                    || InstanceHolder016.GetFreightAmount(s) == Amount
                    || InstanceHolder022.GetRoundOffAmount(s) == Amount;
            }

            /// <summary>
            /// Tests the same five parts, in the same order, as MatchesTotalAmount.
            /// </summary>
            internal bool MatchesTotalAmountCheck(Purchase_invoice s)
            {
                return InstanceHolder011.GetBaseAmount(s) == Amount
                    || InstanceHolder012.GetTaxAmount(s) == Amount
                    || InstanceHolder014.GetDiscountAmount(s) == Amount
                    || InstanceHolder016.GetFreightAmount(s) == Amount
                    || InstanceHolder022.GetRoundOffAmount(s) == Amount;
            }

            /// <summary>
            /// The base, tax, discount, freight and round-off methods that follow each test one
            /// part; every Copy method repeats the test of the method before it.
            /// </summary>
            internal bool MatchesBaseAmount(Purchase_invoice s)
            {
                return InstanceHolder011.GetBaseAmount(s) == Amount;
            }

            internal bool MatchesBaseAmountCopy(Purchase_invoice s)
            {
                return InstanceHolder011.GetBaseAmount(s) == Amount;
            }

            internal bool MatchesTaxAmount(Purchase_invoice s)
            {
                return InstanceHolder012.GetTaxAmount(s) == Amount;
            }

            internal bool MatchesTaxAmountCopy(Purchase_invoice s)
            {
                return InstanceHolder012.GetTaxAmount(s) == Amount;
            }

            internal bool MatchesDiscountAmount(Purchase_invoice s)
            {
                return InstanceHolder014.GetDiscountAmount(s) == Amount;
            }

            internal bool MatchesDiscountAmountCopy(Purchase_invoice s)
            {
                return InstanceHolder014.GetDiscountAmount(s) == Amount;
            }

            internal bool MatchesFreightAmount(Purchase_invoice s)
            {
                return InstanceHolder016.GetFreightAmount(s) == Amount;
            }

            internal bool MatchesFreightAmountCopy(Purchase_invoice s)
            {
                return InstanceHolder016.GetFreightAmount(s) == Amount;
            }

            internal bool MatchesRoundOffAmount(Purchase_invoice s)
            {
                return InstanceHolder022.GetRoundOffAmount(s) == Amount;
            }
        }

        private sealed class InvoiceItemHandler
        {
            public Purchase_invoice Invoice;

            internal bool MatchesInvoiceItemByCode(Items sh)
            {
                return ItemIdReader.GetId(sh) == InvoiceItemIdGetter.GetItemId(Invoice);
            }
        }

        /// <summary>
        /// A separate object, so that the selected HSN code can be shared by reference and changed
        /// apart from the amount.
        /// </summary>
        private sealed class HsnFilter
        {
            public string selectedHSN;
        }

        private sealed partial class HsnAmountMatcher
        {
            public decimal Amount;
            /// <summary>
            /// The code is read through Filter on every call, so a change to Filter.selectedHSN
            /// affects later matches.
            /// </summary>
            public HsnFilter Filter;

            internal bool MatchesHsnTotal(Purchase_invoice s)
            {
                // When the invoice has no item, or the item has no HSN code, the code is treated
                // as empty, so the invoice matches only an empty selectedHSN. The code is compared
                // ordinally and with case, and because of && the amounts are checked only when the
                // code matches. Any one of the five parts equal to Amount is then enough.
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && (InstanceHolder011.GetBaseAmount(s) == Amount
                        || InstanceHolder012.GetTaxAmount(s) == Amount
                        || InstanceHolder014.GetDiscountAmount(s) == Amount
                        || InstanceHolder016.GetFreightAmount(s) == Amount
                        || InstanceHolder022.GetRoundOffAmount(s) == Amount);
            }

            /// <summary>
            /// Repeats MatchesHsnTotal exactly.
            /// </summary>
            internal bool MatchesHsnTotalCopy(Purchase_invoice s)
            {
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && (InstanceHolder011.GetBaseAmount(s) == Amount
                        || InstanceHolder012.GetTaxAmount(s) == Amount
                        || InstanceHolder014.GetDiscountAmount(s) == Amount
                        || InstanceHolder016.GetFreightAmount(s) == Amount
                        || InstanceHolder022.GetRoundOffAmount(s) == Amount);
            }

            /// <summary>
            /// Requires both the HSN code and the base amount to match.
            /// </summary>
            internal bool MatchesHsnBase(Purchase_invoice s)
            {
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && InstanceHolder011.GetBaseAmount(s) == Amount;
            }

            /// <summary>
            /// Same test as MatchesHsnBase.
            /// </summary>
            internal bool MatchesHsnBaseCopy(Purchase_invoice s)
            {
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && InstanceHolder011.GetBaseAmount(s) == Amount;
            }

            /// <summary>
            /// Requires both the HSN code and the tax amount to match. For example, with code
            /// "1006" and tax 18, an Amount of 18 matches only when selectedHSN is "1006".
            /// </summary>
            internal bool MatchesHsnTax(Purchase_invoice s)
            {
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && InstanceHolder012.GetTaxAmount(s) == Amount;
            }

            /// <summary>
            /// Same test as MatchesHsnTax.
            /// </summary>
            internal bool MatchesHsnTaxCopy(Purchase_invoice s)
            {
                return (InvoiceItemGetter.GetItem(s)?.HSNCode ?? "") == Filter.selectedHSN
                    && InstanceHolder012.GetTaxAmount(s) == Amount;
            }
        }
    }
}
