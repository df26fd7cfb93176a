/*
 * Turns one loosely typed row of GST return figures into a strongly typed clsGSTExtract. Numeric
 * and date fields go through Convert so that different source types end up as the same property
 * types.
 */
using System;
using DevExpress.Mvvm;
using System.Windows;
using Business.Data;
using System.Windows.Controls;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using InventoryPlusPlugIn;
using DevExpress.Xpf.Spreadsheet;
using System.Windows.Forms;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Grid;
using DevExpress.XtraPrinting.Native;
using DevExpress.Spreadsheet;
using DevExpress.XtraReports.UI;
using DevExpress.Xpf.DocumentViewer;
using DevExpress.XtraReports.Parameters;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Ribbon;
using DevExpress.Xpf.Core.Serialization.Registrator;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        /// <summary>
        /// Members of s are looked up at runtime. If the row lacks a named member, or a value can't
        /// be converted, the call throws at runtime rather than failing to compile.
        /// </summary>
        private static clsGSTExtract Build(dynamic s)
        {
            // IRD, the reason fields, Description, isFixed and Id are assigned without conversion,
            // so their runtime types must already fit the property types. DoCreditClaim uses
            // Convert.ToInt32, which rounds a fractional value to the nearest even integer, so 2.5
            // becomes 2.
            return new clsGSTExtract
            {
                IRD = s.IRD,
                TranDate = Convert.ToDateTime(s.TranDate),
                StandardRated = Convert.ToDecimal(s.StandardRated),
                ZeroRated = Convert.ToDecimal(s.ZeroRated),
                VatonZero = Convert.ToDecimal(s.VatonZero),
                ReducedRated = Convert.ToDecimal(s.ReducedRated),
                VATonSale = Convert.ToDecimal(s.VATonSale),
                StandardRatedNZ = Convert.ToDecimal(s.StandardRatedNZ),
                VatNZ = Convert.ToDecimal(s.VatNZ),
                GrossPurchases = Convert.ToDecimal(s.GrossPurchases),
                AdjustmentsIncreasingPurchases = Convert.ToDecimal(s.AdjustmentsIncreasingPurchases),
                VATGSTPurchases = Convert.ToDecimal(s.VATGSTPurchases),
                CapitalGoods = Convert.ToDecimal(s.CapitalGoods),
                VATGSTonPurchases = Convert.ToDecimal(s.VATGSTonPurchases),
                DoCreditClaim = Convert.ToInt32(s.DoCreditClaim),
                VATonAdjustmentClaim = Convert.ToDecimal(s.VATonAdjustmentClaim),
                NoVATDeclarationReason = s.NoVATDeclarationReason,
                ClaimReason = s.ClaimReason,
                GSTchargedonsalesorivceOUT = s.GSTchargedonsalesorivceOUT,
                Description = s.Description,
                isFixed = s.isFixed,
                Id = s.Id
            };
        }
    }
}
