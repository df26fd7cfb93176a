/*
 * Declares b2bcsExtract, a plain data holder with no logic: a state string plus decimal tax rate,
 * taxable value and cess amount, each with a public getter and setter.
 */
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.Service;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Business.Data;
using Dapper;
using NLog;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Spreadsheet;
using DevExpress.Printing;
using DevExpress.Pdf.OpenTypeFonts;
using InvPlusDBProvider;
using System.Data.SqlClient;

namespace InventoryPlus.Views.Others
{
    public class b2bcsExtract
    {
        public string state { get; set; }
        public decimal TaxRate { get; set; }
        public decimal TaxableValue { get; set; }
        public decimal CessAmount { get; set; }
    }


}
