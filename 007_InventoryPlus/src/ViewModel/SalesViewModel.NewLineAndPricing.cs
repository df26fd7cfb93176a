/*
 * Builds new sales-invoice lines from a catalog item and prices them. addItem fills a Sales_Ledger
 * from the item and the session, calls GetUOM so the item carries its base unit, then calls
 * RefreshSellingRate to pick a rate record by price scheme and set the rate, gross amount, tax
 * breakup and discount on the line. Matching custom fields are then copied from the item before
 * the line is appended to SalesInvoice. RefreshSelectedCustomerEdit only raises a change
 * notification for SelectedSalesHeader.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Library;
using InventoryPlus.Service;
using LocalResources;
using ModelBase;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Net.Http;
using System.Security.AccessControl;
using System.Transactions;
using System.Windows;
using Unit_type = Business.Data.Unit_type;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        public void RefreshSelectedCustomerEdit()
        {
            // Changes no data; bindings on the header simply re-read it.
            RaisePropertyChanged(nameof(SelectedSalesHeader));
        }

        /// <summary>
        /// Reprices sv in place and is called by addItem; it reads SelectedSalesHeader and
        /// TaxInformationsColl, so both must be set before it runs.
        /// </summary>
        public void RefreshSellingRate(Sales_Ledger sv, Items selectedItem)
        {
            #region calculate discount
            long scheme = DefaultPriceId;
            // Null price lists count as DefaultPriceId here. If line and header differ, or the
            // item has no rates or exactly one, the line's own list wins. Example with default 1:
            // line null and header 7 gives 1 versus 7, so the scheme becomes 1, not 7.
            if ((sv.price_list_id ?? scheme) != (SelectedSalesHeader.price_list_id ?? scheme)
                || selectedItem.Item_rates == null || selectedItem.Item_rates.Count == 1)
            {
                scheme = sv.price_list_id ?? scheme;
            }
            else
            {
                if (SelectedSalesHeader.price_list_id.HasValue)
                {
                    scheme = SelectedSalesHeader.price_list_id ?? scheme;
                }
            }

            // The first rate in the item's own list with this scheme is preferred. Otherwise the
            // rate is fetched, and an empty Item_rates replaces null so the reads below never see
            // a null record.
            if (selectedItem.Item_rates != null && selectedItem.Item_rates.Count(s => s.uom_conversion_scheme_id == scheme) > 0)
            {
                sv.Item_rates = selectedItem.Item_rates.FirstOrDefault(s => s.uom_conversion_scheme_id == scheme);
            }
            else
            {
                sv.Item_rates = RepositoryServiceRouter.Instance.GetItemRate(selectedItem, scheme);
                if (sv.Item_rates == null)
                {
                    sv.Item_rates = new Business.Data.Item_rates();
                }
            }


            sv.item_rate = sv.Item_rates.selling_rate;

            // With the tax method on, gross amount is the tax-inclusive rate, with null treated as
            // 0. Otherwise it equals the plain selling rate.
            if (DefaultSettings.sales_tax_method_enabled == true)
            {
                sv.gross_amount = sv.Item_rates.selling_rate_with_tax ?? 0;
            }
            else
            {
                sv.gross_amount = sv.item_rate;
            }

            // Every tax field is cleared first so that repricing to a scheme with no matching tax
            // breakup leaves no values from the previous scheme.
            sv.VAT_percentage = 0;
            sv.VAT_amount = 0;
            sv.Central_Tax_percentage = 0;
            sv.Central_Tax_amount = 0;
            sv.CGST = false;
            sv.State_Tax_percentage = 0;
            sv.State_Tax_amount = 0;
            sv.SGST = false;
            sv.IGST = false;
            sv.Cess_percentage = 0;
            sv.Cess_amount = 0;
            sv.cess_rate = 0;
            sv.cessTaxAmount = 0;

            {
                // Only the first breakup whose tax_id equals the rate's tax scheme is used. Each
                // tier is copied only when its applicable flag is set, and the IGST flag is read
                // only inside the cess branch.
                var taxBreakup = TaxInformationsColl.Where(s => s.tax_id == sv.Item_rates.tax_scheme_id).FirstOrDefault();
                if (taxBreakup != null)
                {
                    sv.VAT_percentage = taxBreakup.tax_amount ?? 0;
                    if (taxBreakup.is_central_tax_applicable)
                    {
                        sv.Central_Tax_percentage = taxBreakup.tier1_tax ?? 0;
                        sv.CGST = taxBreakup.is_cgst;
                    }
                    if (taxBreakup.is_state_tax_applicable)
                    {
                        sv.State_Tax_percentage = taxBreakup.tier2_tax ?? 0;
                        sv.SGST = taxBreakup.is_sgst;
                    }
                    if (taxBreakup.is_cess_applicable)
                    {
                        sv.Cess_percentage = taxBreakup.tier3_tax;
                        sv.cess_rate = taxBreakup.cess_tax;
                        sv.IGST = taxBreakup.is_igst;
                    }
                }
            }

            sv.item_rate_id = sv.Item_rates.item_rate_id;
            sv.hsn_code = sv.Item_rates.hsn_code;

            // A nonzero discount on the rate record takes precedence. Its discount and amount are
            // copied, and the percent is discount_rate × 100 (0.05 gives 5). The early return
            // skips the rate-only path below.
            if ((sv.Item_rates.discount ?? 0) != 0)
            {
                sv.discount_percent = (sv.Item_rates.discount_rate ?? 0) * 100;
                var discountRate = sv.Item_rates.discount_rate;
                sv.discount_amount = sv.Item_rates.discount_amount ?? 0;
                sv.discount = sv.Item_rates.discount ?? 0;
                if ((discountRate ?? 0) > 0)
                {
                    // Runs only for a positive discount rate. It overwrites the record's
                    // tax-inclusive rate with the line's current tax_amount plus item_rate,
                    // rounded to the configured decimal places.
                    sv.Item_rates.selling_rate_with_tax = Math.Round((sv.tax_amount ?? 0) + sv.item_rate, AppSession.Current.Settings.decimal_places);
                    sv.discount_percent = (sv.Item_rates.discount_rate ?? 0) * 100;
                }
                return;
            }

            // Reached only when the record's discount is zero or null. Example: item_rate 200 and
            // discount_rate 0.1 give discount 20 and percent 10.
            if ((sv.Item_rates.discount_rate ?? 0) != 0)
            {
                sv.discount_percent = (sv.Item_rates.discount_rate ?? 0) * 100;
                sv.discount = sv.item_rate * (sv.Item_rates.discount_rate ?? 0);
                sv.discount_amount = sv.Item_rates.discount_amount ?? 0;
            }
            #endregion
        }
        /// <summary>
        /// Creates one line for the item, prices it, appends it to SalesInvoice and returns the
        /// collection's last element rather than the local variable.
        /// </summary>
        public Sales_Ledger addItem(Items selectedItem)
        {
            Sales_Ledger line = new Sales_Ledger();
            {
                line.company_id = AppSession.Current.CompanyId;
                line.location_id = selectedLocation;
                line.item_id = selectedItem.item_id;
                line.item_name = selectedItem.item_name;
                line.itemCode = selectedItem.DisplayCode;
                line.OrgPrice = selectedItem.listed_price ?? 0;
                line.item_type = selectedItem.item_type;
                line.item_group_id = selectedItem.itemgroup_id;
                line.is_new = true;
                line.sales_type = SalesType;
                line.unit = selectedItem.uom;
                line.base_uom_id = selectedItem.uom;
                // RefreshSellingRate compares this value with the header's list, so a line created
                // here always starts on the header's scheme or the default.
                line.price_list_id = SelectedSalesHeader.price_list_id ?? DefaultPriceId;
                line.mrp = selectedItem.mrp ?? 0;
                line.ItemProp = selectedItem;
                line.uomStr = Utility.Instance.GetUnitTypeName(line.unit);

                // dry_run is true when the company disallows negative stock, but Retail sales
                // always reset it to false below. uomStr is looked up before a unit of 0 is
                // replaced with 1.
                line.dry_run = !AppSession.Current.Company.allow_minus_stock_in_sales;

                if (line.unit == 0)
                {
                    line.unit = 1;
                }
                if (SalesType == Enums.SalesType.Retail.ToString())
                {
                    line.dry_run = false;
                }

                // GetUOM changes selectedItem itself, so the base-unit entry it may add stays on
                // the item after this call.
                line.Item_Uoms = GetUOM(selectedItem).item_uoms;
                RefreshSellingRate(line, selectedItem);
                // Only sales-detail custom fields whose column name also exists among item custom
                // fields are copied. The copy fills only blank line fields.
                foreach (var itm in CustomfieldSalesDetailsColl)
                {
                    if (CustomfieldItemsColl.Count(i => i.clm_name == itm.clm_name) > 0)
                    {
                        setSalesDetailsFromItemCustomField(line, CustomfieldItemsColl.FirstOrDefault(i => i.clm_name == itm.clm_name).custom_field_id);
                    }
                }
                
                // These raw item fields are applied after the custom-field pass and overwrite its
                // values whenever they are non-empty.
                if (!string.IsNullOrEmpty(selectedItem.custom_field10))
                {
                    line.s_ref_no = selectedItem.custom_field10;
                }
                
                if (!string.IsNullOrEmpty(selectedItem.custom_field14))
                {
                    line.material = selectedItem.custom_field14;
                }
                
                if (!string.IsNullOrEmpty(selectedItem.custom_field15))
                {
                    line.master_batch_id = selectedItem.custom_field15;
                }
                
                if (!string.IsNullOrEmpty(selectedItem.custom_field17))
                {
                    line.RackLocation = selectedItem.custom_field17;
                }
                
                if (!string.IsNullOrEmpty(selectedItem.custom_field18))
                {
                    line.color = selectedItem.custom_field18;
                }

            }

            SalesInvoice.Add(line);
            return SalesInvoice.LastOrDefault();
        }

        public Items GetUOM(Items selectedItem)
        {
            {
                // With no unit list, the item gets a single base entry with factor 1 and a cost of
                // standard_cost, or 0 if that is null. A list lacking the base unit gets that
                // entry inserted at index 0, so the base unit is always present.
                if (selectedItem.item_uoms == null || selectedItem.item_uoms.Count() == 0)
                {
                    selectedItem.item_uoms = new List<Item_uom>
                    {
                        new Item_uom()
                        {
                            uom_id = selectedItem.uom,
                            base_unit_uom_id = selectedItem.uom,
                            factor = 1m,
                            conversion_factor = 1m,
                            item_cost = selectedItem.standard_cost ?? 0
                        }
                    };

                }
                else if (selectedItem.item_uoms.Count(s => s.uom_id == selectedItem.uom)==0)
                {
                    selectedItem.item_uoms.Insert(0, new Item_uom()
                    {
                        uom_id = selectedItem.uom,
                        base_unit_uom_id = selectedItem.uom,
                        factor = 1m,
                        conversion_factor = 1m,
                        item_cost = selectedItem.standard_cost ?? 0
                    });
                }
                foreach (Item_uom uom in selectedItem.item_uoms)
                {
                    // Unit codes come from UnitType by unit id. An unknown id yields an empty
                    // string instead of null.
                    uom.Unit_type_Code = UnitType.Where(s => s.unit_id == uom.uom_id).Select(s => s.unit_code).DefaultIfEmpty("").FirstOrDefault();
                }
            }
            return selectedItem;
        }

        /// <summary>
        /// Fills a line field from sv.ItemProp only when that field is null or whitespace, so
        /// values already on the line are kept. An id matching none of these custom fields changes
        /// nothing, and ItemProp must already be set, as addItem does.
        /// </summary>
        public void setSalesDetailsFromItemCustomField(Sales_Ledger sv, long custField)
        {
            if (custField == (long)Enums.CustomField.s_ref_no)
            {
                if (string.IsNullOrWhiteSpace(sv.s_ref_no))
                    sv.s_ref_no = sv.ItemProp.s_ref_no;
            }
            if (custField == (long)Enums.CustomField.material)
            {
                if (string.IsNullOrWhiteSpace(sv.material))
                    sv.material = sv.ItemProp.material;
            }
            if (custField == (long)Enums.CustomField.color)
            {
                if (string.IsNullOrWhiteSpace(sv.color))
                    sv.color = sv.ItemProp.color;
            }
            if (custField == (long)Enums.CustomField.master_batch_id)
            {
                if (string.IsNullOrWhiteSpace(sv.master_batch_id))
                    sv.master_batch_id = sv.ItemProp.master_batch_id;
            }
            if (custField == (long)Enums.CustomField.RackLocation)
            {
                if (string.IsNullOrWhiteSpace(sv.RackLocation))
                    sv.RackLocation = sv.ItemProp.RackLocation;
            }

        }
    }
}
