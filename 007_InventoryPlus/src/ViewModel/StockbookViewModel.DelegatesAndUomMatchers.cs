/*
 * Supplies the small predicates, key selectors, projections and per-item actions that
 * StockbookViewModel passes to LINQ and List calls while it builds stock, ledger and
 * invoice-summary data. DelegateCache mostly holds stateless selectors, but some of its methods
 * create delegates on first use, store them in its own fields and reuse them on later calls. Each
 * smaller nested class carries captured values in public fields, and the caller must set these
 * before passing its methods on as delegates. Their predicates compare stock-report, ledger and
 * item-uom unit ids against those captured values. ItemStockProcessingContext does the per-item
 * work: it loads an item, fills in its stock reports and adds each one to a shared ConcurrentBag,
 * a collection that accepts adds from several threads.
 */
using DevExpress.Mvvm;
using Business.Data;
using InventoryPlus.Library;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        private sealed partial class DelegateCache
        {
            /// <summary>
            /// True when the head's CustomerKey equals any of four codes computed from
            /// SessionState.Current. The codes are read again on every call, so a session change
            /// shows up at the next evaluation. Because || short-circuits, the later resolvers are
            /// not called once an earlier code matches.
            /// </summary>
            internal bool IsMatchingHead(Heads s)
            {
                return s.CustomerKey == CategoryCodeOne.GetCode(SessionState.Current)
                    || s.CustomerKey == TraderBranchResolver.GetCode(SessionState.Current)
                    || s.CustomerKey == CategoryCodeTwo.GetCode(SessionState.Current)
                    || s.CustomerKey == CentralTraderResolver.GetCode(SessionState.Current);
            }

            /// <summary>
            /// A null head gives null instead of throwing.
            /// </summary>
            internal string GetHeadName(Heads s)
            {
                return s?.Name;
            }

            /// <summary>
            /// Inclusive upper bound: a field whose code equals the decoded limit is kept.
            /// </summary>
            internal bool IsCustomFieldNotAbove(Custom_field_master s)
            {
                return FieldIds.GetFieldCode(s) <= ConstantProvider.DecodeInt(108);
            }

            /// <summary>
            /// Each ReduceFieldCode method lowers the field code in place through FieldCodeWriter
            /// by its own decoded amount. Running one twice on the same object subtracts twice.
            /// </summary>
            internal void ReduceFieldCodeOne(Custom_field_master s)
            {
                FieldCodeWriter.SetFieldCode(s, FieldIds.GetFieldCode(s) - ConstantProvider.DecodeInt(111));
            }

            /// <summary>
            /// Both bounds are inclusive. If the decoded lower bound were above the upper one, no
            /// field would pass.
            /// </summary>
            internal bool IsFieldInRange(Custom_field_master s)
            {
                return FieldIds.GetFieldCode(s) >= ConstantProvider.DecodeInt(94)
                    && FieldIds.GetFieldCode(s) <= ConstantProvider.DecodeInt(96);
            }

            internal void ReduceFieldCodeTwo(Custom_field_master s)
            {
                FieldCodeWriter.SetFieldCode(s, FieldIds.GetFieldCode(s) - ConstantProvider.DecodeInt(150));
            }

            internal void ReduceFieldCodeThree(Custom_field_master s)
            {
                // Subtracts the same decoded value that IsCustomFieldNotAbove uses as its upper
                // bound.
                FieldCodeWriter.SetFieldCode(s, FieldIds.GetFieldCode(s) - ConstantProvider.DecodeInt(108));
            }

            internal void ReduceFieldCodeFour(Custom_field_master s)
            {
                FieldCodeWriter.SetFieldCode(s, FieldIds.GetFieldCode(s) - ConstantProvider.DecodeInt(14));
            }

            internal void ReduceFieldCodeFive(Custom_field_master s)
            {
                FieldCodeWriter.SetFieldCode(s, FieldIds.GetFieldCode(s) - ConstantProvider.DecodeInt(22));
            }

            /// <summary>
            /// Together with PassItemGroup this forms a key/value selector pair. The identity
            /// selector returns the same instance, so a lookup built from the pair shares objects
            /// with the source sequence.
            /// </summary>
            internal long GetItemGroupId(Item_groups g)
            {
                return StaticHolder405.GetId(g);
            }

            internal Item_groups PassItemGroup(Item_groups g)
            {
                return g;
            }

            internal long GetUnitTypeId(Unit_type u)
            {
                return u.UnitTypeID;
            }

            internal Unit_type PassUnitType(Unit_type u)
            {
                return u;
            }

            /// <summary>
            /// Both this method and GetStockReportKey take the unit id through
            /// StockReportUnitReader, so grouping and keying on them agree.
            /// </summary>
            internal long GetStockReportItemId(Items_StockReports s)
            {
                return StockReportUnitReader.GetUnitId(s);
            }

            /// <summary>
            /// A group produced by GroupBy always has at least one element, so First does not throw
            /// here. Only one report per key is kept and the others are dropped.
            /// </summary>
            internal Items_StockReports GetFirstStockReport(IGrouping<long, Items_StockReports> s)
            {
                return s.First();
            }

            internal long GetStockReportKey(Items_StockReports s)
            {
                return StockReportUnitReader.GetUnitId(s);
            }

            /// <summary>
            /// True only when figures A and B agree, with null counted as zero, and figures C to F
            /// are all exactly zero. For example, A=null, B=0, C..F=0 gives true, while A=5, B=4
            /// returns false without reading C to F.
            /// </summary>
            internal bool HasNonZeroStockValue(Items_StockReports s)
            {
                if (StockFigureReaderA.GetValue(s).GetValueOrDefault() != StockFigureReaderB.GetValue(s).GetValueOrDefault())
                    return false;

                return StockFigureReaderC.GetValue(s) == 0m
                    && StockFigureReaderD.GetValue(s) == 0m
                    && StockFigureReaderE.GetValue(s) == 0m
                    && StockFigureReaderF.GetValue(s) == 0m;
            }

            /// <summary>
            /// Each of the eight Select methods for unit types returns either the name or the
            /// description. The variants for sort, filter and group give the same results as the
            /// plain pair.
            /// </summary>
            internal string SelectUnitTypeCode(Unit_type s)
            {
                return UnitTypeNameProvider.GetName(s);
            }

            internal string SelectUnitTypeDescription(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal string SelectUnitTypeCodeForSort(Unit_type s)
            {
                return UnitTypeNameProvider.GetName(s);
            }

            internal string SelectUnitTypeDescriptionForSort(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal string SelectUnitTypeCodeForFilter(Unit_type s)
            {
                return UnitTypeNameProvider.GetName(s);
            }

            internal string SelectUnitTypeDescriptionForFilter(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal string SelectUnitTypeCodeForGroup(Unit_type s)
            {
                return UnitTypeNameProvider.GetName(s);
            }

            internal string SelectUnitTypeDescriptionForGroup(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal long GetHeadId(Heads h)
            {
                return h.ID;
            }

            internal Heads PassHead(Heads h)
            {
                return h;
            }

            /// <summary>
            /// Key for grouping ledgers by SalesType. A null SalesType is still a valid GroupBy key
            /// and forms its own group.
            /// </summary>
            internal string GetLedgerKey(Sales_Ledger s)
            {
                return s.SalesType;
            }

            internal string GetLedgerGroupKey(IGrouping<string, Sales_Ledger> g)
            {
                return g.Key;
            }

            /// <summary>
            /// Copies the group's elements into a new list, so later ForEach actions run over that
            /// list.
            /// </summary>
            internal List<Sales_Ledger> ToLedgerList(IGrouping<string, Sales_Ledger> g)
            {
                return g.ToList();
            }

            /// <summary>
            /// Calls GetUnitType(false) once per ledger, so applying this over many ledgers queries
            /// once for each. The Where is deferred and runs only when Select and First enumerate
            /// it.
            /// </summary>
            internal void AssignUnitTypeNameToLedger(Sales_Ledger s)
            {
                IEnumerable<Unit_type> matches = ServiceFactory.Inventory.GetUnitType(false)
                    .Where(uid => uid.UnitTypeID == s.Unit_Id);

                // The description selector is created once, stored in the field and reused on
                // later calls.
                if (UnitTypeDescriptionSelector == null)
                    UnitTypeDescriptionSelector = uids => UnitTypeDescriptionProvider.GetDescription(uids);

                // With no matching unit type the result is the empty string through
                // DefaultIfEmpty. With several matches it is the first description, and a null
                // description passes through as null.
                s.UnitTypeName = matches.Select(UnitTypeDescriptionSelector).DefaultIfEmpty("").First();
            }

            internal string GetUnitTypeDescriptionValue(Unit_type uids)
            {
                return UnitTypeDescriptionProvider.GetDescription(uids);
            }

            internal long GetHeadKey(Heads sc)
            {
                return sc.ID;
            }

            /// <summary>
            /// The C# == on strings is an ordinal, case-sensitive compare. A null status differs
            /// from the resource string, so that report is kept.
            /// </summary>
            internal bool IsInvoiceSummaryMatch(InvoiceSummaryReport s)
            {
                return InvoiceSummaryStatusReader.GetStatus(s) != ResourceTable.GetString(73234);
            }

            internal string GetInvoiceSummaryText(InvoiceSummaryReport s)
            {
                return ReportSummaryGetter.GetSummary(s);
            }

            internal string GetInvoiceGroupKey(IGrouping<string, InvoiceSummaryReport> g)
            {
                return g.Key;
            }

            internal List<InvoiceSummaryReport> ToInvoiceSummaryList(IGrouping<string, InvoiceSummaryReport> g)
            {
                return g.ToList();
            }

            /// <summary>
            /// Compares the group key against five resource strings in turn. A key matching none of
            /// them leaves its reports unchanged. Each branch creates its action on first use and
            /// keeps it in a field, and every action changes the reports in place.
            /// </summary>
            internal void ApplyInvoiceGroupActions(KeyValuePair<string, List<InvoiceSummaryReport>> kvp)
            {
                string key = kvp.Key;
                List<InvoiceSummaryReport> reports = kvp.Value;

                if (key == ResourceTable.GetString(73243))
                {
                    if (InvoiceSummaryResetAction == null)
                        InvoiceSummaryResetAction = s => ReportItemConfigurer.SetLabel(s, ReportDefaultGetter.Get());
                    reports.ForEach(InvoiceSummaryResetAction);
                }
                else if (key == ResourceTable.GetString(73241))
                {
                    if (InvoiceSummaryTotalAction == null)
                        InvoiceSummaryTotalAction = s => ReportItemConfigurer.SetLabel(s, ReportPrimaryGetter.Get());
                    reports.ForEach(InvoiceSummaryTotalAction);
                }
                else if (key == ResourceTable.GetString(73247))
                {
                    if (InvoiceSummaryRowAction == null)
                        InvoiceSummaryRowAction = s => ReportItemConfigurer.SetLabel(s, ReportSecondaryGetter.Get());
                    reports.ForEach(InvoiceSummaryRowAction);
                }
                else if (key == ResourceTable.GetString(73245))
                {
                    if (InvoiceSummaryFlagAction == null)
                    {
                        // Sets the label and writes the invoice id, formatted with ToString, into
                        // the reference.
                        InvoiceSummaryFlagAction = s =>
                        {
                            ReportItemConfigurer.SetLabel(s, AuditTrailPrefixProvider.Get());
                            InvoiceReferenceWriter.SetReference(s, InvoiceIdReader.GetId(s).ToString());
                        };
                    }
                    reports.ForEach(InvoiceSummaryFlagAction);
                }
                else if (key == ResourceTable.GetString(73315))
                {
                    if (InvoiceSummaryStatusAction == null)
                    {
                        // Sets the suffix label, negates the amount and writes the id as the
                        // reference. A null amount becomes zero first, so 150.00 becomes -150.00
                        // and null becomes 0. A report passed through this action twice gets its
                        // original sign back.
                        InvoiceSummaryStatusAction = s =>
                        {
                            ReportItemConfigurer.SetLabel(s, AuditTrailSuffixProvider.Get());
                            InvoiceAmountWriter.SetAmount(s, InvoiceAmountReader.GetAmount(s).GetValueOrDefault(decimal.Zero) * decimal.MinusOne);
                            InvoiceReferenceWriter.SetReference(s, InvoiceIdReader.GetId(s).ToString());
                        };
                    }
                    reports.ForEach(InvoiceSummaryStatusAction);
                }
            }

            internal long GetHeadIdentifier(Heads s)
            {
                return s.ID;
            }

            internal bool IsLocationActive(Locations s)
            {
                // Excludes both the id -1 and the decoded id.
                return LocationIdGetter.GetId(s) != -1L
                    && LocationIdGetter.GetId(s) != ConstantProvider.DecodeInt(45);
            }

            internal long GetItemGroupKey(Item_groups g)
            {
                return StaticHolder405.GetId(g);
            }

            internal Item_groups PassItemGroupValue(Item_groups g)
            {
                return g;
            }

            internal long GetHeadNumber(Heads p)
            {
                return p.ID;
            }

            internal Heads PassHeadValue(Heads p)
            {
                return p;
            }

            /// <summary>
            /// True only when the ledger's location id is exactly 0.
            /// </summary>
            internal bool IsLedgerZero(Sales_Ledger s)
            {
                return LedgerLocationReader.GetLocationId(s) == 0;
            }

            /// <summary>
            /// A null item returns false, and a null value counts as 0, so only a strictly positive
            /// value passes.
            /// </summary>
            internal bool HasLedgerItem(Sales_Ledger s)
            {
                if (s.Item == null)
                    return false;

                long? value = ItemValueReader.GetValue(s.Item);
                return value.GetValueOrDefault(0) > 0;
            }

            internal string GetUnitTypeLabel(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal string GetUnitTypeLabelCopy(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }

            internal bool IsLocationVisible(Locations l)
            {
                // Requires an exact match on the name and a false flag. A matching name with the
                // flag set is hidden.
                return LocationNameGetter.GetName(l) == ResourceTable.GetString(73313)
                    && !LocationFlagReader.GetFlag(l);
            }

            internal long GetLocationId(Locations l)
            {
                return LocationIdGetter.GetId(l);
            }

            internal string GetLocationName(Locations l)
            {
                return LocationNameGetter.GetName(l);
            }

            internal long GetLedgerAmountId(Sales_Ledger s)
            {
                return s.ItemID;
            }

            internal bool HasZeroLedgerAmount(Sales_Ledger s)
            {
                decimal? amount = s.Amount;
                // A null amount is passed to CompareAmount as zero, together with zero.
                return StaticHolder163.CompareAmount(amount.GetValueOrDefault(decimal.Zero), decimal.Zero);
            }

            internal bool HasPositiveLedgerCount(Sales_Ledger s)
            {
                return LedgerCountReader.GetCount(s) > 0;
            }

            internal string GetUnitTypeDisplayName(Unit_type s)
            {
                return UnitTypeDescriptionProvider.GetDescription(s);
            }
        }

        /// <summary>
        /// All fields must be set before ProcessItemStock runs. The lookups, the result bag and
        /// StockbookOwner are used without null checks, and only progress may be left null.
        /// </summary>
        private sealed class ItemStockProcessingContext
        {
            public IProgress<string> progress;
            public Dictionary<long, Item_groups> itemGroupsLookup;
            public DateTime fromDate;
            public DateTime toDate;
            public string locationSelected;
            public StockbookViewModel StockbookOwner;
            public Dictionary<long, Unit_type> unitTypeLookup;
            public ConcurrentBag<Items_StockReports> concurrentResults;

            internal void ProcessItemStock(Items ItmObj)
            {
                Item_groups itemGroup;
                Unit_type unitType;
                try
                {
                    // Progress is reported before any loading, with the empty string when the item
                    // or its name is null.
                    if (progress != null)
                        progress.Report(ItmObj?.ItemName ?? "");

                    // Reloads the full item by id rather than using the object that was passed in.
                    Items item = BranchSqlHelper.Instance.GetItem(ItemIdReader.GetItemId(ItmObj));
                    // An item whose group is missing from the lookup is skipped silently and adds
                    // no reports.
                    if (!itemGroupsLookup.TryGetValue(ItemGroupKind.GetItemGroupId(item), out itemGroup))
                        return;

                    // Copies the group's flag onto the item, with a null flag counted as false.
                    bool? groupFlag = SingletonHolder7.GetFlag(itemGroup);
                    SingletonHolder8.SetFlag(item, groupFlag.GetValueOrDefault(false));

                    List<Items_StockReports> stockReports = BranchSqlHelper.Instance.GetStockReports(item, fromDate, toDate, locationSelected);
                    // A null or empty report list ends the work for this item with nothing added.
                    if (stockReports == null || stockReports.Count <= 0)
                        return;

                    foreach (Items_StockReports stockReport in stockReports)
                    {
                        // Unit data is applied to the report before its group and unit names are
                        // filled in.
                        StockbookOwner.ApplyStockUnits(stockReport, item, unitTypeLookup);
                        StockReportGroupWriter.SetGroupName(stockReport, ItemGroupNameReader.GetName(itemGroup));
                        StockReportUnitNameWriter.SetUnitName(stockReport, Utility.Instance.GetUnitTypeName(StockReportUnitReader.GetUnitId(stockReport)));

                        // When the unit id is missing from the lookup, the code and description
                        // are set to empty strings, never null.
                        if (unitTypeLookup.TryGetValue(StockReportUnitReader.GetUnitId(stockReport), out unitType))
                        {
                            StockReportUnitCodeWriter.SetUnitCode(stockReport, UnitTypeNameProvider.GetName(unitType) ?? "");
                            StockReportUnitDescriptionWriter.SetUnitDescription(stockReport, UnitTypeDescriptionProvider.GetDescription(unitType) ?? "");
                        }
                        else
                        {
                            StockReportUnitCodeWriter.SetUnitCode(stockReport, "");
                            StockReportUnitDescriptionWriter.SetUnitDescription(stockReport, "");
                        }

                        // Each report is added as soon as it is complete. If a later report of the
                        // same item fails, the ones already added stay in the bag.
                        concurrentResults.Add(stockReport);
                    }
                }
                catch (Exception ex)
                {
                    // An exception for one item is logged with that item's id and swallowed, so a
                    // caller iterating items continues with the next one.
                    StockbookViewModel.Logger.Error(ex, ResourceTable.GetString(73321), ItemIdReader.GetItemId(ItmObj));
                }
            }
        }

        /// <summary>
        /// grp must be set before ApplyItemGroupToStock is used. Every report it is applied to gets
        /// that group's name.
        /// </summary>
        private sealed class GroupBucket
        {
            public Item_groups grp;

            internal void ApplyItemGroupToStock(Items_StockReports s)
            {
                StockReportGroupWriter.SetGroupName(s, ItemGroupNameReader.GetName(grp));
            }
        }

        /// <summary>
        /// Holds one unit id. Both predicates test plain equality against it, for stock reports and
        /// for ledgers.
        /// </summary>
        private sealed class UomCaptureContext
        {
            public long uom;

            internal bool MatchesStockUom(Items_StockReports s)
            {
                return StockReportUnitReader.GetUnitId(s) == uom;
            }

            internal bool MatchesLedgerUom(Sales_Ledger s)
            {
                return s.Unit_Id == uom;
            }
        }

        /// <summary>
        /// itmStock and the two match fields must be set before use. A null Item_uom counts as id
        /// 0, so it matches a stock report whose unit id is 0.
        /// </summary>
        private sealed class UnitMatchContext
        {
            public Items_StockReports itmStock;
            public Item_uom altUnitMatch;
            public Item_uom baseUnitMatch;

            internal bool MatchesStockItemUom(Item_uom s)
            {
                return (s?.UomId ?? 0) == StockReportUnitReader.GetUnitId(itmStock);
            }

            internal bool MatchesAltUnitTypeByCode(Unit_type s)
            {
                return s.UnitTypeID == UomCodeSelector.GetUomCode(altUnitMatch);
            }

            /// <summary>
            /// Gives the same result as MatchesAltUnitTypeByCode: both compare against the
            /// alternative unit's UomCodeSelector value.
            /// </summary>
            internal bool MatchesAltUnitTypeByName(Unit_type s)
            {
                return s.UnitTypeID == UomCodeSelector.GetUomCode(altUnitMatch);
            }

            /// <summary>
            /// Unlike MatchesStockItemUom, this compares the code from UomCodeSelector instead of
            /// UomId.
            /// </summary>
            internal bool MatchesStockUomCode(Item_uom s)
            {
                return UomCodeSelector.GetUomCode(s) == StockReportUnitReader.GetUnitId(itmStock);
            }

            internal bool MatchesBaseUnitType(Unit_type s)
            {
                // A null baseUnitMatch counts as 0, so it matches a unit type whose id is 0.
                // MatchesBaseUnitTypeAlt gives the same result.
                return s.UnitTypeID == (baseUnitMatch?.UomId ?? 0);
            }

            internal bool MatchesBaseUnitTypeAlt(Unit_type s)
            {
                return s.UnitTypeID == (baseUnitMatch?.UomId ?? 0);
            }
        }

        /// <summary>
        /// itmStock is dereferenced without a check, so it must be set. Each A/B pair gives the
        /// same result: one pair compares UomId and the other the UomCodeSelector value.
        /// </summary>
        private sealed class LedgerUomContext
        {
            public Sales_Ledger itmStock;

            internal bool MatchesLedgerCodeUomA(Item_uom s)
            {
                return (s?.UomId ?? 0) == itmStock.Unit_Id;
            }

            internal bool MatchesLedgerCodeUomB(Item_uom s)
            {
                return (s?.UomId ?? 0) == itmStock.Unit_Id;
            }

            internal bool MatchesLedgerIdUomA(Item_uom s)
            {
                return UomCodeSelector.GetUomCode(s) == itmStock.Unit_Id;
            }

            internal bool MatchesLedgerIdUomB(Item_uom s)
            {
                return UomCodeSelector.GetUomCode(s) == itmStock.Unit_Id;
            }
        }

        /// <summary>
        /// Both predicates compare a unit type's id with the captured uom's code from
        /// UomCodeSelector.
        /// </summary>
        private sealed class UomCodeMatchContext
        {
            public Item_uom uom;

            internal bool MatchesUomCodeA(Unit_type s)
            {
                return s.UnitTypeID == UomCodeSelector.GetUomCode(uom);
            }

            internal bool MatchesUomCodeB(Unit_type s)
            {
                return s.UnitTypeID == UomCodeSelector.GetUomCode(uom);
            }
        }

        /// <summary>
        /// A null uom counts as id 0 in both predicates.
        /// </summary>
        private sealed class UomIdMatchContext
        {
            public Item_uom uom;

            internal bool MatchesUomIdA(Unit_type s)
            {
                return s.UnitTypeID == (uom?.UomId ?? 0);
            }

            internal bool MatchesUomIdB(Unit_type s)
            {
                return s.UnitTypeID == (uom?.UomId ?? 0);
            }
        }

        /// <summary>
        /// ItemId must be set before MatchesItemId is used as a filter.
        /// </summary>
        private sealed class ItemFilter
        {
            public long ItemId;

            internal bool MatchesItemId(Items s)
            {
                return ItemIdReader.GetItemId(s) == ItemId;
            }
        }

        private sealed class LedgerSnapshot
        {
            public List<Sales_Ledger> stockLgerAvailable;

            /// <summary>
            /// Returns true when no entry in stockLgerAvailable has the same Id, EntryType and
            /// Unit_Id. It therefore keeps only ledgers not already present. Each call scans the
            /// whole list, so filtering n ledgers against m entries costs about n times m
            /// comparisons.
            /// </summary>
            internal bool ContainsMatchingLedger(Sales_Ledger s)
            {
                return !stockLgerAvailable.Exists(a =>
                    a.Id == s.Id
                    && a.EntryType == s.EntryType
                    && a.Unit_Id == s.Unit_Id);
            }
        }

        private sealed class LedgerDuplicateContext
        {
            public Sales_Ledger s;

            /// <summary>
            /// Uses the same three-field identity as LedgerSnapshot, so both agree on what counts
            /// as a duplicate.
            /// </summary>
            internal bool IsSameLedgerEntry(Sales_Ledger a)
            {
                return a.Id == s.Id
                    && a.EntryType == s.EntryType
                    && a.Unit_Id == s.Unit_Id;
            }
        }
    }
}
