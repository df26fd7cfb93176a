/*
 * Copies batch custom-field values onto a sales line and reprices the open invoice. refreshPrice
 * walks every line of SalesInvoice that has an item. For unsaved lines, it refreshes the selling
 * rate when the line's unit matches the item's unit of measure, and otherwise applies DefaultMask
 * with the selected header. It then recalculates each line amount, and finally the invoice total.
 */
using System;
using InventoryPlus.Library;
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using System.Windows;
using LocalResources;
using InventoryPlusPlugIn;
using InventoryPlus.View;
using DevExpress.Data.Access;
using Microsoft.Win32;
using DevExpress.XtraEditors.Repository;
using DevExpress.Xpf.Core.Native;
using System.Transactions;
using System.Windows.Interop;
using Dapper;
using System.Net.NetworkInformation;
using System.Windows.Forms;
using System.Net.Http;
using Newtonsoft.Json;
using System.Transactions.Configuration;
using static Dapper.SqlMapper;
using CsvHelper;
using System.Net.Http.Headers;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        /// <summary>
        /// Only the field chosen by custField (1, 4, 7, 8 or 9) is copied, and only when the line's
        /// value is null or empty, so existing values are kept. Any other number changes nothing.
        /// batchField is dynamic, so a missing CustomN member fails only at runtime.
        /// </summary>
        public void setSalesDetailsFromBatchCustomField(Sales_Ledger sv, long custField, dynamic batchField)
        {
            if (custField == 1)
                if (string.IsNullOrEmpty(sv.CustomField1))
                {
                    sv.CustomField1 = batchField.Custom1;
                }
            if (custField == 4)
                if (string.IsNullOrEmpty(sv.CustomField4))
                {
                    sv.CustomField4 = batchField.Custom4;
                }
            if (custField == 7)
                if (string.IsNullOrEmpty(sv.CustomField7))
                {
                    sv.CustomField7 = batchField.Custom7;
                }
            if (custField == 8)
                if (string.IsNullOrEmpty(sv.CustomField8))
                {
                    sv.CustomField8 = batchField.Custom8;
                }
            if (custField == 9)
                if (string.IsNullOrEmpty(sv.CustomField9))
                {
                    sv.CustomField9 = batchField.Custom9;
                }
        }
        public string getUnitMask(long? unit)
        {
            
            return Utility.Instance.GetUnitTypeName(unit);
        }
        public void refreshPrice()
        {
            foreach (Sales_Ledger s
                in SalesInvoice)
            {
                if (s.Items != null)
                {
                    // Saved lines keep their rate. The else pairs with the unit check, so an
                    // unsaved line in another unit gets DefaultMask instead.
                    if (!s.ISALREADYSAVE)
                        if (s.UnitID == s.Items.UNIT_OF_MEASURE)
                            RefreshSellingRate(s, s.Items);
                        else
                            s.DefaultMask(SelectedSalesHeader);
                    // Runs for every line with an item, saved or not.
                    CalculateItemAmount(s);
                }
            }
            // Called after the loop so the total sees every updated line amount.
            CalcualteTotalAmount();
        }
    }
}
