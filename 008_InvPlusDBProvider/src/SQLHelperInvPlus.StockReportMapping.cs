/*
 * Turns one dynamic result row from a stock report query into an Items_StockReports object,
 * through a mapping method on the nested DelegateCache of SQLHelperInvPlus. Numeric columns pass
 * through Convert, so whatever numeric type the row carries becomes decimal, and date columns
 * become DateTime.
 */
using Business.Data;
using Microsoft.Win32;
using NLog;
using System;
using System.Data.SQLite;
using Common;
using Dapper;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : IDBProvider.ISqlHelper
    {
        private sealed partial class DelegateCache
        {
            /// <summary>
            /// Map a stock report row.
            /// </summary>
            /// <param name="row"></param>
            /// <returns></returns>
            internal Items_StockReports MapStockReport(dynamic row)
            {
                // The single Quantity column fills both InvoiceItemQuantity and PackageQuantity.
                // PackagePrice and the three dates are checked for null first and stay null when
                // the column holds none; the other decimal columns get no such check, and the text
                // columns and Deleted are assigned as they come.
                return new Items_StockReports
                {
                    CostPrice = Convert.ToDecimal(row.CostPrice),
                    StockOnHand = Convert.ToDecimal(row.StockOnHand),
                    Sold = Convert.ToDecimal(row.Sold),
                    StockIn = Convert.ToDecimal(row.StockIn),
                    InvoiceItemQuantity = Convert.ToDecimal(row.Quantity),
                    PackageQuantity = Convert.ToDecimal(row.Quantity),
                    PackagePrice = row.PackagePrice == null ? null : Convert.ToDecimal(row.PackagePrice),
                    SNo = row.SNo,
                    Description = row.Description,
                    ItemCode = row.ItemCode,
                    CreatedDate = row.CreatedDate == null ? null : Convert.ToDateTime(row.CreatedDate),
                    UnitName = row.UnitName,
                    CategoryName = row.CategoryName,
                    ModifiedDate = row.ModifiedDate == null ? null : Convert.ToDateTime(row.ModifiedDate),
                    ExpiryDate = row.ExpiryDate == null ? null : Convert.ToDateTime(row.ExpiryDate),
                    Deleted = row.Deleted,
                    BatchNo = row.BatchNo
                };
            }
        }
    }
}
