    /*
     * Prepares the sales screen for use. OnLoadAsync builds the brokerage choice list and takes
     * the current location, then looks up optional sales-invoice close and cancel plugins and
     * keeps each one only if the membership check passes. It then loads master data, screen
     * layouts and the filtered custom-field lists, and awaits the other loaders. Next it copies
     * pricing and scanner settings, and it ends by filling in the default sales header and a
     * generated invoice number. Each step reads services after TryLoadMasterData has run.
     */
    using Business.Data;
    using static Business.Data.Constants;
    using Common.Utilities;
    using DevExpress.Mvvm;
    using DevExpress.Mvvm.UI;
    using DevExpress.Printing;
    using DevExpress.Utils;
    using DevExpress.Xpf.Accordion;
    using DevExpress.Xpf.Bars;
    using DevExpress.Xpf.Dialogs;
    using DevExpress.Xpf.Editors;
    using DevExpress.Xpf.Grid;
    using DevExpress.Xpf.WindowsUI;
    using FluentScheduler;
    using InventoryPlus.GeneralSettings;
    using InventoryPlus;
    using InventoryPlus.Library;
    using InventoryPlus.Service;
    using InventoryPlus.ViewModel;
    using LocalResources;
    using ModelBase;
    using System;
    using System.Data;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.Remoting.Channels;
    using System.ServiceModel;
    using System.Threading.Tasks;
    using System.Web;
    using System.Windows;
    using System.Windows.Automation;
    using System.Windows.Forms;
    
    namespace InventoryPlus.ViewModel
    {
        public partial class SalesViewModel : BindableBase, IDisposable
        {
            public async Task OnLoadAsync()
            {
                // Each BrokerageType value becomes a ChoiceList entry whose Id is the enum's
                // integer value and whose Name is its descriptive text, in the order
                // Enum.GetValues returns them.
                BrokerageType = Enum.GetValues(typeof(BrokerageType)).Cast<BrokerageType>()
                 .Select(_BrokerageType => { ChoiceList choice = new ChoiceList(); choice.Id = (int)_BrokerageType; choice.Name = _BrokerageType.DescriptiveName(); return choice; }).ToList();
    
                this.selectedLocation = Library.Utility.Location;
                // An exception anywhere in plugin discovery is caught and ignored, so loading
                // continues with whatever plugin fields were set before it was thrown.
                try
                {
                    // Takes the first loaded plugin whose PluginTypes include SalesInvoiceClose;
                    // FirstOrDefault yields null when there is none, and any later matches are
                    // ignored.
                    this.visualPlugin = App.Plugins.Where(s => s.PluginTypes.Exists(ex => ex == InventoryPlusPlugIn.PluginType.SalesInvoiceClose)).FirstOrDefault();
                    if (this.visualPlugin != null)
                    {
                        // If membership does not allow the plugin, the field is cleared so the
                        // rest of the view model treats it as absent.
                        if (InventoryPlus.Library.Utility.Instance.CheckMembership(this.visualPlugin.Membership))
                        {
                            // The enabled flag comes from a public property named Instance, read
                            // by reflection and converted with Convert.ToBoolean.
                            this.isPluginEnabled = Convert.ToBoolean(this.visualPlugin.GetType().GetProperty("Instance").GetValue(this.visualPlugin));
                        }
                        else this.visualPlugin = null;
                    }
                    // Same lookup and membership gate as above, for the SalesInvoiceCancel plugin
                    // type.
                    this.SecondaryPlugin = App.Plugins.Where(s => s.PluginTypes.Exists(ex => ex == InventoryPlusPlugIn.PluginType.SalesInvoiceCancel)).FirstOrDefault();
                    if (this.SecondaryPlugin != null)
                    {
                        if (InventoryPlus.Library.Utility.Instance.CheckMembership(this.SecondaryPlugin.Membership))
                        {
                            this.isSecondaryPluginEnabled = Convert.ToBoolean(this.SecondaryPlugin.GetType().GetProperty("Instance").GetValue(this.SecondaryPlugin));
                        }
                        else this.SecondaryPlugin = null;
                    }
    
                }
                catch
                {
    
                }
    
                // A LocationId of 0 is replaced with 1 before master data is loaded.
                if (Library.DefaultSettings.LocationId == 0) Library.DefaultSettings.LocationId = 1;
    
                // Loads master data before the company info and the MasterData service reads that
                // follow.
                InventoryPlus.Library.Utility.Instance.TryLoadMasterData();
                companyInfo = Library.Company.ToSafeCompany();
                DefaultSettings = InventoryPlus.Service.ServiceFactory.MasterData.GetDefaultSettings();
                PriceInformationsColl = InventoryPlus.Service.ServiceFactory.MasterData.GetPriceInformations();
                TaxInformationsColl = InventoryPlus.Service.ServiceFactory.MasterData.GetTaxInformations();
                SalesPaymentModeColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetPaymentModes()).ToObservableCollection();
    
                // Each layout is found by the integer value of its ScreenName entry.
                GridLayout = InventoryPlus.Library.Utility.Instance.FindLayoutInfo((int)ScreenName.salesGridLayout);
    
                ScreenLayout = InventoryPlus.Library.Utility.Instance.FindLayoutInfo((int)ScreenName.mainLayout);
    
                SalesScreenControls = InventoryPlus.Library.Utility.Instance.FindLayoutInfo((int)ScreenName.SalesScreenControls);
                // Header custom fields combine active Sales_Header fields with active
                // Purchase_Header fields; Concat keeps duplicates, so a field flagged for both
                // appears twice. A field counts as active only when Status is non-null and true.
                CustomfieldSalesHeaderColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Sales_Header == true && j.Status != null && (bool)j.Status).Concat((InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Purchase_Header == true && j.Status != null && (bool)j.Status)).ToList();
                // Each collection calls GetCustomFieldMaster again and keeps only active fields
                // with the matching flag.
                CustomfieldCustomerColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Customers == true && j.Status != null && (bool)j.Status).ToList();
                CustomfieldSalesDetailsColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Sales_Details == true && j.Status != null && (bool)j.Status).ToList();
                CustomfieldItemsColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Items == true && j.Status != null && (bool)j.Status).ToList();
                CustomfieldPurchaseDetailsColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Purchase_Details == true && j.Status != null && (bool)j.Status).ToList();
                CustomfieldJournalDetailsColl = (InventoryPlus.Service.ServiceFactory.MasterData.GetCustomFieldMaster()).Where(j => j.Journal_Details == true && j.Status != null && (bool)j.Status).ToList();
    
                // Awaited to completion before the master-data load below starts.
                await onLoadOthersAsync();
                // templates, brokers and the discount coupons the coupon code box looks codes up in
                await GetMasterDataAsync();
    
                ItemBundleCollection = (InventoryPlus.Service.ServiceFactory.Inventory.GetItemBundleCollection()).ToObservableCollection();
                SalesQuicklink = (InventoryPlus.Service.ServiceFactory.Inventory.GetSalesQuicklinks()).ToObservableCollection();
                // Settings are copied once here, so later changes to PropertySettings do not reach
                // this screen until it loads again.
                EnableRoundNetAmountDecimalNearestQuarter = PropertySettings.Instance.RoundNetamountToNearestQuarter;
                UpdateProductPrice = PropertySettings.Instance.UpdateProductRateOnSave;
                EnableWeighingMachineBarcodeScanning = PropertySettings.Instance.EnableWeighingMachineBarcodeScanning;
                WeighingScaleCheckSum = PropertySettings.Instance.WeighingScaleCheckSum;
                // The PLU code and weight widths come from stored attributes converted with
                // ConvertToInt.
                WeighingScalePLUCodeWidth = InventoryPlus.Library.Utility.Instance.GetAttribute("WeighingScalePLUCodeWidth").ConvertToInt();
                WeighingScaleWeightWidth = InventoryPlus.Library.Utility.Instance.GetAttribute("WeighingScaleWeightWidth").ConvertToInt();
                EnableQRCodeScanning = PropertySettings.Instance.EnableQRCodeBarcodeScanning;
                // The default header is awaited before the invoice number is generated, so both
                // are set before loading ends.
                SelectedSalesHeader = await FieldRetriver.DefaultSalesHeaderProperty();
    
                SalesInvoice = await FieldRetriver.GenerateInvoiceNumber();
    
            }
    
    
        }
    }
