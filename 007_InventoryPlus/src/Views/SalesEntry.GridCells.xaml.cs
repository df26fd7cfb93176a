/*
 * Validates and reacts to cell edits on the sales grid, working on Sales_Ledger rows and
 * ViewModel2. ValidateGridCell rejects a pending value by setting ErrorContent and IsValid to
 * false. OnSalesCellValueChanged adjusts the edited row after an item, tax, quantity, rate,
 * discount or additional-cost change, then recomputes the row amount, the grand total and the cash
 * returned. FocusGridCell moves keyboard focus to a given row and column and opens its editor.
 */
using System;
using System.Windows.Controls;
using DevExpress.Xpf.Grid;
using Business.Data;
using InventoryPlus.ViewModel;
using InventoryPlus.Service;
using System.Linq;
using Common;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page
    {
        /// <summary>
        /// Each failing check returns at once, so only the first error found is reported for a
        /// cell.
        /// </summary>
        private void ValidateGridCell(object sender, GridCellValidationEventArgs e)
        {
            switch (e.Column.FieldName)
            {
                case "ItemQty":
                    {
                        Sales_Ledger item = grdSales.GetFocusedRow() as Sales_Ledger;

                        // Quantity is checked against the focused row's stock balance; for
                        // example, with a balance of 5, entering 5 passes and 6 fails.
                        if (Convert.ToDecimal(e.Value) > Convert.ToDecimal(item.item_balance))
                        {
                            e.ErrorContent = $"Qty exceeds item stock {item.item_balance ?? 0}.";
                            e.IsValid = false;
                            return;
                        }
                    }
                    break;
                case "ItemRate":
                    Sales_Ledger itemRate = grdSales.GetFocusedRow() as Sales_Ledger;
                    // The rate floor applies only when the selling-price validation flag is on and
                    // the button's content equals RoleKey.Developer.
                    if (EnableSellingPriceValidationRole && btnResetPermission.Content.ToString() == RoleKey.Developer)
                    {
                        if (Convert.ToDecimal(e.Value) < itemRate.d_selling_price)
                        {
                            e.ErrorContent = $"Rate should not be below item price {itemRate.d_selling_price}.";
                            e.IsValid = false;
                            return;
                        }
                    }
                    break;
                default:
                    break;
            }

            // This runs after the switch, so a rate that passed the price floor is still rejected
            // when negative; discount has no case above and gets only this check.
            if (e.Column.FieldName == "ItemRate" || e.Column.FieldName == "ItemDiscount")
            {
                if (Convert.ToDecimal(e.Value) < 0)
                {
                    e.ErrorContent = "Text should not be negative.";
                    e.IsValid = false;
                }
            }
        }

        private void OnSalesCellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == "ItemName" || e.Column.FieldName == "Intax" ||
                e.Column.FieldName == "ItemQty" || e.Column.FieldName == "ItemRate"
                || e.Column.FieldName == "ItemDiscount" || e.Column.FieldName == "ItemAdditionalCost")
            {
                var item = e.Row as Sales_Ledger;

                // Only an ItemName edit on an item with more than one unit of measure resets the
                // unit fields, using the first entry in item_uom.
                if (e.Column.FieldName == "ItemName" && item.item_uom != null && item.item_uom.Count > 1)
                {
                    Item_groups itemGroup = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(item.GroupId.ToInt());
                    string uom = "";

                    //get item based on unit display order
                    uom = item.item_uom.FirstOrDefault().u_name;
                    Item_uom itemUom = item.item_uom.Where(c => c.u_name == uom).FirstOrDefault();
                    // Returning here also skips the amount and total recalculation at the end of
                    // the handler.
                    if (itemUom == null)
                        return;
                    item.ItemPackage = itemUom.q_unit;
                    item.Gross = item.ItemRate;
                    item.UomUnit = uom;

                    item.UomFromUnit = itemUom.u_unitname;
                    item.UomBaseCost = item.ItemRate;
                    // The rate is replaced by the unit-based price only when both comparisons
                    // differ; the event is then marked handled.
                    if (item.ItemPackage.ToDecimal() != item.ItemRate && item.ToItemUomCost != item.UomBaseCost)
                    {
                        e.Handled = true;
                        item.ItemRate = GlobalUtil.GetItemUOM(item, itemUom);
                    }
                    item.trans_cost = default(decimal?);
                    item.ItemPriceConversionFactor = itemUom.price_conversion_factor;
                    // trans_cost was just set to null, so this nullable arithmetic gives a null
                    // ItemProfit.
                    item.ItemProfit = item.d_selling_price / item.ItemPriceConversionFactor - item.trans_cost;
                    if (itemGroup != null)
                    {
                        if (itemGroup.is_above_cost_price)
                        {
                            if (!item.trans_cost.NullSafeEquals(decimal.Zero))
                            {
                                item.ItemProfitPercentage = GlobalUtil.GetMarginValue(item.ItemRate.ToDecimal() / itemUom.price_conversion_factor, item.trans_cost.ToDecimal());

                            }
                        }
                        item.SalesProfitBase = item.ItemAmount.NullOrEmptyToZero() - item.ItemQty.ToDecimal() * item.trans_cost;
                        if (itemGroup.is_below_cost_price)
                        {
                            // The zero checks keep the margin calculation from dividing by a zero
                            // conversion factor or using a zero cost.
                            if (item.ItemPriceConversionFactor != decimal.Zero && item.trans_cost != decimal.Zero)
                                item.ItemProfitPercentage = GlobalUtil.GetMarginValue(item.d_selling_price / item.ItemPriceConversionFactor, item.trans_cost.ToDecimal());
                        }
                    }
                }
                // Set when the handler itself rewrites a row value, so the event can be marked
                // handled.
                bool rowChanged = false;

                // Update Item Per Discount for item life time offer
                if (e.Column.FieldName == "ItemQty")
                {
                    if (ViewModel2.DefaultSettings.EnableDiscountOnSaleMode)
                    {
                        if (item.ItemGroupId != null)
                        {
                            if (Convert.ToInt32(item.itemGroupDiscountRate) > 0)
                            {
                                // The offer needs a quantity strictly above the minimum; with a
                                // minimum of 10, a quantity of 10 gets no offer and 11 gets the
                                // group discount rate.
                                if (item.ItemQty > ViewModel2.GetLifeTimeOfferMinQty(item.ItemGroupId.ToInt()))
                                {
                                    decimal newDisRateVal = ViewModel2.GetLifeTimeOfferDiscountRate(item.ItemGroupId.ToInt());
                                    item.ItemDiscount = newDisRateVal;
                                    rowChanged = true;
                                }
                            }
                        }
                    }
                }

                if (e.Column.FieldName == "ItemDiscount")
                {
                    if (item.ItemAmount > 0)
                    {
                        // A discount below the item's own discount rate is pushed back up to that
                        // rate, and the handler returns without recalculating totals.
                        if (grdSales.GetFocusedRowCellValue(e.Column).ToDecimal() < ViewModel2.GetItemDiscountRate(item.d_item_code))
                        {
                            grdSales.SetFocusedRowCellValue(e.Column, ViewModel2.GetItemDiscountRate(item.d_item_code));
                            return;
                        }
                    }
                    if (item.Gross != item.ItemAmount)
                    {

                        decimal? disValue = 0;

                        // The item and group discount rates are added as percentages of Gross; for
                        // example, Gross 200 with 5 and 5 gives a discount of 20 and an amount of
                        // 180 before rounding.
                        disValue = ClientHelper.MultiplyOperator(item.Gross, ClientHelper.DivideOperator((item.ItemDiscount.ToDecimal() + item.itemGroupDiscountRate.ToDecimal()), 100));


                        decimal? tot = ClientHelper.SubtractOperator(item.Gross, disValue.ToDecimal());

                        item.ItemAmount = ClientHelper.RoundValue(tot.ToDecimal());

                        rowChanged = true;
                    }
                }

                if (rowChanged)
                    e.Handled = true;

                // Runs for each of the handled columns after the row adjustments above: first the
                // item amount, then the grand total, then the cash returned.
                this.ViewModel2.CalculateItemAmount(item);
                this.ViewModel2.CalcualteTotalAmount();
                UpdateCashReturned();
            }
        }

        /// <summary>
        /// Sets the column before the row handle and then opens the editor for that cell; col must
        /// name a column of grdSales.
        /// </summary>
        private void FocusGridCell(int row, string col)
        {
            grdSales.Focus();
            grdSales.CurrentColumn = grdSales.Columns[col];
            grdSales.View.FocusedRowHandle = row;
            grdSales.View.ShowEditor(true);
        }
    }
}
