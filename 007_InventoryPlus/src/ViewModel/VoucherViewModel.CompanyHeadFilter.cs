/*
 * Decides whether a general-ledger entry is a positive debit whose head's first master ID equals
 * the bank head ID on Utility.Instance.arad.
 */
using Business.Data;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using System;
using System.Data;
using System.Linq;
using System.Windows.Controls;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel : DevExpress.Mvvm.BindableBase
    {
        private bool IsLedgerOnCompanyHead(General_Ledger s)
        {
            if (s.nDebit > 0)
            {
                // If no head in HeadsBy matches iHeadId, DefaultIfEmpty supplies 0, so the result
                // is true only when kBankHeadId is also 0.
                return HeadsBy.Where(h => h.kHeadId == Convert.ToInt64(s.iHeadId)).Select(sh => sh.iMasterID1).DefaultIfEmpty(0).First() == Utility.Instance.arad.kBankHeadId;
            }
            return false;
        }
    }
}
