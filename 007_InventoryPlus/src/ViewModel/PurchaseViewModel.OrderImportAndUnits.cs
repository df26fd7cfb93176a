/*
 * Imports a purchase order line into the current purchase invoice lines and reads or sets an
 * item's unit through direct SQL. loadFromPurchaseOrder first counts the matching order rows and
 * then fetches only the one row at RecordOffset. It skips that row if its item is already listed;
 * otherwise it converts the row into a new line. It then re-prices every line and recalculates the
 * totals before settling the header's price id. GetUnitByItemId and UpdatePurchaseUnit read and
 * write the Unit column of the item table.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {

        #region Bill format

        /// <summary>
        /// Returns the report stream for the bill layout named by PurchaseBill_Format.
        /// </summary>
        Stream OpenPurchaseBillFormat()
        {
            return Library.Utility.Instance.GetReportStream(PurchaseBill_Format);
        }

        #endregion


        // Get purchase order by id and unit name by item id
        public void loadFromPurchaseOrder(long OrderId, DateTime OrderDt, long HeadId)
        {
            logger.Trace(Logs.EnterFunction());
            // Matches rows of this company that are not deleted, reference the order and have the
            // given head. Rows with Order_SINo 0 must be dated on or before the financial year
            // start, and rows with Order_SINo 1 on or after it. All must be dated no later than
            // OrderDt.
            string sql = "SELECT COUNT(aa.Item_Id) "
                + "FROM purchase_invoice aa "
                + "WHERE aa.Company_Id = " + PlugInBase.Session.Company_Id + " AND aa.Delete_Transaction = 0 AND aa.Reference_Id = " + OrderId + " AND "
                + "((aa.Order_SINo = 0 AND aa.Date <= '" + InvPlusDbHelper.Instance.FinancialYearStart + "') OR "
                + "(aa.Order_SINo = 1 AND aa.Date >= '" + InvPlusDbHelper.Instance.FinancialYearStart + "')) AND aa.Date <= '" + OrderDt.ToString("yyyy-MM-dd") + "' AND aa.Head_Id = " + HeadId;
            var cnt = RepositoryServiceRouter.Instance.RecordCount(sql);

            if (cnt > 0)
            {
                // LIMIT offset, 1 returns a single row at RecordOffset, so each call imports at
                // most one line.
                sql = "SELECT aa.* "
                    + "FROM purchase_invoice aa "
                    + "WHERE aa.Company_Id = " + PlugInBase.Session.Company_Id + " AND aa.Delete_Transaction = 0 AND aa.Reference_Id = " + OrderId + " AND "
                    + "((aa.Order_SINo = 0 AND aa.Date <= '" + InvPlusDbHelper.Instance.FinancialYearStart + "') OR "
                    + "(aa.Order_SINo = 1 AND aa.Date >= '" + InvPlusDbHelper.Instance.FinancialYearStart + "')) AND aa.Date <= '" + OrderDt.ToString("yyyy-MM-dd") + "' AND aa.Head_Id = " + HeadId
                    + " LIMIT " + InvPlusDbHelper.Instance.RecordOffset + ", 1";
                ObservableCollection<Purchase_invoice> PurchaseInvoiceImport = RepositoryServiceRouter.Instance.GetPurchase_invoice(sql).ToObservableCollection<Purchase_invoice>();

                // An item already present among the lines ends the call, so totals and price id
                // are left untouched.
                if (PurchaseInvoice.Count(x => x.Item_Id == PurchaseInvoiceImport[0].Item_Id) > 0)
                    return;

                // Keeps the source row's id and number as the reference, clears Id, and takes
                // Quantity from Pending_Quantity.
                PurchaseInvoiceImport.ForEach(s =>
                {
                    s.Amount = s.Rate;
                    s.Reference_No = s.Invoice_No;
                    s.Reference_Id = s.Id;
                    s.Actual_Rate = s.Rate;
                    s.Id = 0;
                    s.Quantity = s.Pending_Quantity;
                    s.Unit_Name = Library.Utility.Instance.GetUnitTypeName(s.Unit_Id);
                });

                foreach (var item in PurchaseInvoiceImport)
                    PurchaseInvoice.Add(item);

                // Resets Amount on every line, not just the imported one, to 0 or to RetailPrice
                // (0 when null) under retail pricing. Lines whose item is not found keep their
                // amount.
                foreach (var pInv in PurchaseInvoice)
                {
                    Items lineItem = RepositoryServiceRouter.Instance.GetItemById(pInv.Item_Id);
                    if (lineItem != null)
                    {
                        pInv.Amount = 0;
                        if (DefaultSettings.bln_Pricing_RetailPrice)
                            pInv.Amount = lineItem.RetailPrice ?? 0;
                    }

                    CalculateItemAmount(pInv);
                }

                CalculateTotalAmount();

                long? PriceId = SelectedPurchaseHeader.Price_Id;
                // A null or 0 price id gets DefaultPriceId; otherwise change notifications are
                // raised for the header and the lines.
                if ((PriceId ?? 0) == 0)
                    SelectedPurchaseHeader.Price_Id = DefaultPriceId;
                else
                {
                    RaisePropertyChanged(nameof(SelectedPurchaseHeader));
                    RaisePropertyChanged(nameof(PurchaseInvoice));
                }
            }
            logger.Trace(Logs.ExitFunction());
        }

        public List<long> GetUnitByItemId(long Id)
        {
            return RepositoryServiceRouter.Instance.QueryReturnLongValue("SELECT Unit from item where Id = " + Id).ToList();
        }

        public bool UpdatePurchaseUnit(long Id, long unitId, int operation)
        {
            string sql = null;

            try
            {

                // Operations 1 and 2 run the same update; any other value runs nothing and still
                // returns true.
                if (operation == 1)
                {
                    sql = "UPDATE item set Unit = " + unitId + " WHERE Id = " + Id + "";
                    RepositoryServiceRouter.Instance.Execute(sql);
                }

                if (operation == 2)
                {
                    sql = "update item set Unit = " + unitId + " where Id = " + Id + "";
                    RepositoryServiceRouter.Instance.Execute(sql);
                }
            }

            catch (Exception ex)
            {
                throw ex;
            }

            return true;
        }

    }

}
