/*
 * Keeps the list of sales quick links for a view. The constructor loads the list from the
 * inventory service, and the view edits a cloned SelectedSalesQuicklink. Save writes that item
 * through RepositoryServiceRouter and then reloads the list.
 */
using Business.Data;
using InventoryPlus.Service;
using Common.Utilities;
using DevExpress.Mvvm;
using NLog;
using System;
using System.Collections.ObjectModel;
using static Business.Data.Constants;
using InventoryPlus.Library;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public class SalesQuickLinkModel : BindableBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        ObservableCollection<sales_quicklink> _SalesQuicklink;

        public ObservableCollection<sales_quicklink> SalesQuicklink
        {
            get { return _SalesQuicklink; }
            set { _SalesQuicklink = value; RaisePropertyChanged("SalesQuicklink"); }
        }

        sales_quicklink _SelectedSalesQuicklink;

        public sales_quicklink SelectedSalesQuicklink
        {
            get { return _SelectedSalesQuicklink; }
            // Stores a clone, so edits stay off the list entry until Save reloads the collection.
            set { _SelectedSalesQuicklink = value.DeepClone<sales_quicklink>(); RaisePropertyChanged("SelectedSalesQuicklink"); }
        }

        public SalesQuickLinkModel()
        {
            LoadContent();
        }

        public void LoadContent()
        {
            SalesQuicklink = ServiceFactory.Inventory.GetSalesQuicklinks(true).ToObservableCollection();
        }

        /// <summary>
        /// Only the New case stamps creator and time, and every SaveType is passed on unchanged. A
        /// selection must be set first, or the New branch throws a NullReferenceException.
        /// </summary>
        public void Save(int SaveType)
        {
            switch (SaveType)
            {
                case (int)Constants.RecordState.New:
                    SelectedSalesQuicklink.created_by = Utility.Instance.LoggedInUser;
                    SelectedSalesQuicklink.created_at = DateTime.Now;
                    break;
            }

            RepositoryServiceRouter.Instance.SaveSalesQuicklink(SaveType, "", SelectedSalesQuicklink, "");
            LoadContent();
        }
    }
}
