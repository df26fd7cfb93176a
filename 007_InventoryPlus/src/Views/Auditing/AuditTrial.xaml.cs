/*
 * Page that shows audit details from a general ledger view model, which comes from the factory and
 * is bound as the DataContext. On load it fills the from-date and prepares the view model. The
 * Extract button then asks the view model for audit details between the two chosen dates.
 */
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

using DevExpress.Xpf.Grid;

namespace InventoryPlus.Views.Auditing
{
    /// <summary>
    /// Interaction logic for AuditTrial.xaml
    /// </summary>
    public partial class AuditTrial : Page
    {
        private static Logger logger = LogManager.GetLogger("AuditTrial");

        public GeneralLedgerViewModel Vm { get; private set; }

        public AuditTrial()
        {
            InitializeComponent();
            // Vm is assigned later in the constructor but before the page loads, so this handler
            // can use it. LoadContent runs before TransactionsColl is replaced, so the grid starts
            // with an empty list.
            Loaded += (s, e) =>
            {
                this.Background = InventoryPlus.Library.Utility.Instance.GetBackgrndColor();

                // The from-date defaults to day 1 of the login month. For example, a login in
                // month 3 gives day 1 of month 3 of that year.
                txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month,1);

                Vm.LoadContent();

                Vm.TransactionsColl = new List<Business.Data.General_Ledger>();
            };

            Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            this.DataContext = Vm;
        }

        #region EventHandlers

        private void Extract()
        {
            // The busy check starts before the query is requested.
            UiHelper.BeginBusyCheck();

            Vm.GetAllAuditDetails(txtFromDate.DateTime, txtToDate.DateTime);
        }

        #endregion

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            Extract();
        }
    }
}
