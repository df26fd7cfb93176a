/*
 * Compares an edited customer header against the stored customer record, and writes the current
 * print settings to the database before saving system parameters. The address check looks up the
 * customer by guid in the customer master view model's collection, limited to the current user's
 * assigned code. The print update builds one SQL statement from resource fragments and setting
 * values, runs it, and then calls SaveSystemParameter.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System;
using System.Linq;
using System.ComponentModel.Composition;
using System.Threading.Tasks;
using Microsoft.CSharp.RuntimeBinder;
using System.Data;

using DevExpress.Mvvm;
using InventoryPlusPlugIn;
using DevExpress.Xpf.Printing;
using DevExpress.XtraReports.UI;
using DevExpress.Xpo;
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Spreadsheet.Model;
using DevExpress.Spreadsheet.Layout;
using DevExpress.Export;
using DevExpress.XtraPrinting;
using FluentScheduler;
using DevExpress.Xpf.Charts;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Grid;
using DevExpress.XtraEditors;
using Newtonsoft.Json.Linq;
using System.Windows;
using Newtonsoft.Json;
using System.Text;
using System.Security.Cryptography;
using Microsoft.Win32;
using System.Windows.Forms;
using System.Net.Http;
using DevExpress.Xpf.Core;
using Business.Data;
using InventoryPlus.ViewModel;
using System.IO.Compression;
using ModelBase;
using LocalResources;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// 發票及銷貨單的ViewModel
    /// </summary>
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        #region Customer address check

        /// <summary>
        /// Returns false, meaning no change, when the customer collection is not loaded, no data is
        /// given, or the customer guid is empty.
        /// </summary>
        public bool IsCustomerAddressChangedVerify(Business.Data.Heads NewData)
        {
            if (ViewModelFactory.GetCustomerMasterViewModel().CustomerColl == null || NewData == null ||
               string.IsNullOrEmpty(NewData.customerguid) )
                return false;

            // FirstOrDefault means cust is null when no stored customer has this guid under the
            // current user's code.
            Business.Data.Heads cust = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl
                .Where(s => s.customerguid == NewData.customerguid && s.CustomerID == InventoryPlus.Library.Extension.Si(User.Current.指定用戶代碼))
                .FirstOrDefault();
            // Whether the data counts as changed is decided entirely by IsHeadDataChanged on the
            // stored and new headers.
            return InventoryPlus.Library.Utility.Instance.IsHeadDataChanged(cust, NewData);
        }
        #endregion Customer address check

        #region 列印銷貨單與發票

        public void UpdatePrintCopies()
        {
            // A null printer name becomes empty, and each single quote is doubled so the name can
            // sit inside a quoted SQL string literal.
            string printerName = (this.DefaultSettings.PrinterName ?? string.Empty).Replace("'", "''");
            // Values alternate with resource fragments. Each unset auto-print flag is written as
            // False, and flags are rendered as True or False text.
            string sql = string.Concat(new string[]
            {
                ResourceTable.GetString(86842),
                User.Current.Company.ID.ToString(),
                ResourceTable.GetString(86814),
                this.DefaultSettings.AutoPrintNew.GetValueOrDefault(false).ToString(),
                ResourceTable.GetString(86892),
                this.DefaultSettings.AutoPrintEdit.GetValueOrDefault(false).ToString(),
                ResourceTable.GetString(86848),
                this.DefaultSettings.PrintCopies.ToString(),
                ResourceTable.GetString(86868),
                printerName,
                ResourceTable.GetString(86958),
                User.Current.CompanyID.ToString(),
                ResourceTable.GetString(86915)
            });
            RepositoryServiceRouter.Instance.Execute(sql);
            // The system parameters are saved only after the SQL update has run.
            ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
        }
        #endregion 列印銷貨單與發票
    }
}
