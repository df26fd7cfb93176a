/*
 * Turns database rows into bill-wise payment records, and gives each item its rates, units and
 * item group through small predicate classes used with LINQ. BuildPayment fills a payment from a
 * dynamic row, and StampPayment later overwrites its ledger and sets its age. Each filter class
 * holds the item or id it compares against, so its methods can be passed straight to Where and
 * FirstOrDefault.
 */
using System;
using System.Collections.Generic;
using System.Data;
using IDBProvider;
using System.Linq;
using NLog;
using Dapper;
using Business.Data;
using Common;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        private sealed partial class HeaderHolder
        {
            internal Invoice_BillWise_payment BuildPayment(dynamic row)
            {
                Invoice_BillWise_payment payment = new Invoice_BillWise_payment();
                payment.HeadId = Head.Id;
                payment.BillNo = row.BillNo;
                payment.BillDate = Convert.ToDateTime(row.BillDate);
                payment.RefNo = row.RefNo;
                payment.Amount = Convert.ToDecimal(row.Amount);
                // A positive amount gets string 27913; zero or a negative amount gets 27914.
                payment.DrCr = row.Amount > 0 ? StringTable.Get(27913) : StringTable.Get(27914);
                payment.Paid = Convert.ToDecimal(row.Paid);
                payment.LedgerId = Convert.ToInt32(row.LedgerId);
                return payment;
            }

            internal void StampPayment(Invoice_BillWise_payment payment)
            {
                // Overwrites the LedgerId that BuildPayment read from the row with the head's
                // ledger.
                payment.LedgerId = Head.LedgerId;
                // Counts whole days only: a bill dated the 3rd against a working date of the 10th
                // gives 7. A bill dated after the working date gives a negative count.
                TimeSpan age = BranchContext.Current.WorkingDate - payment.BillDate;
                payment.Days = age.Days;
            }
        }

        private sealed class GroupFilter
        {
            public Items Item;

            internal bool MatchesGroup(Item_groups group)
            {
                return group.GroupId == Item.GroupId;
            }
        }

        private sealed class ItemDetailLoader
        {
            public List<Item_rates> Rates;
            public List<Item_uom> Units;

            /// <summary>
            /// Fills the item in place: rates and units with a matching ItemId, and the first
            /// branch item group with the same GroupId.
            /// </summary>
            internal void LoadItemDetails(Items item)
            {
                ItemFilter filter = new ItemFilter();
                filter.Item = item;
                filter.Item.Rates = Rates.Where(filter.MatchesRate).ToList();
                filter.Item.Uoms = Units.Where(filter.MatchesUom).ToList();
                filter.Item.ItemGroup = BranchContext.Current.ItemGroups.FirstOrDefault(filter.MatchesItemGroup);
                // Uses a precision of 1 when no item group matches.
                filter.Item.Precision = filter.Item.ItemGroup != null ? filter.Item.ItemGroup.Precision : 1;
            }
        }

        private sealed class ItemFilter
        {
            public Items Item;

            internal bool MatchesRate(Item_rates rate)
            {
                return rate.ItemId == Item.ItemId;
            }

            internal bool MatchesUom(Item_uom uom)
            {
                return uom.ItemId == Item.ItemId;
            }

            internal bool MatchesItemGroup(Item_groups group)
            {
                return group.GroupId == Item.GroupId;
            }
        }

        private sealed class ItemRateContext
        {
            public Items Item;
            public long RateId;

            internal bool MatchesRateId(Item_rates rate)
            {
                // A rate matches only if both the item and the rate id match.
                return rate.ItemId == Item.ItemId && rate.Id == RateId;
            }
        }
    }
}
