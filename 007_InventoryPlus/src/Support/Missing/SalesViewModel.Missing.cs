// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.SalesViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class SalesViewModel {
    // a new, empty line of the invoice (its defaults from the header), made the grid's current row
    internal void AddInvoiceRow(DevExpress.Xpf.Grid.GridControl grdSales) {   // SalesEntry.SearchKeys.xaml.cs:283
        var line = new Business.Data.Sales_Ledger { location_id = selectedLocation, company_id = AppSession.Current.CompanyId, sales_type = SalesType };
        line.DefaultMask(SelectedSalesHeader);
        SalesInvoice.Add(line);
        grdSales.CurrentItem = line;
    }
    internal object AmountBeforeTax { get; set; }   // SalesViewModel.cs:372, SalesViewModel.cs:377
    // loads the bill layout into BillReport through LoadReportStateMachine (the cached report unless a reload is asked for)
    internal System.Threading.Tasks.Task BuildReportLayoutAsyc(bool needReload) {   // SalesViewModel.PrintAndReset.cs:31, UCDefaultsSettings.xaml.cs:150, SalesDetails.xaml.cs:405
        var stateMachine = new LoadReportStateMachine { Builder = System.Runtime.CompilerServices.AsyncTaskMethodBuilder.Create(), State = -1, needReload = needReload, ViewModel = this };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }
    // A line's amounts from its quantity, rate, discount and tax, each read under the name its entry path sets it (the
    // grid: ItemQty, ItemRate, ItemDiscount %; a batch pick: Qty, Rate, Discount per unit; the imports: Quantity, Rate,
    // TaxPerc; a new item's rate: item_rate, discount_percent, VAT_percentage; the bill discount, which sets every line's:
    // quantity, item_rate, discount_per with discount_amount per unit). Written for CalcualteTotalAmount:
    // Sub_total and total_amount (quantity x rate), Discount_value (discount per unit, Unit the quantity), Amount and
    // ItemAmount (after discount), Tax_amount and NetAmount (with tax), rounded to the company's decimals.
    internal void CalculateItemAmount(Business.Data.Sales_Ledger s) {   // SalesViewModel.DiscountsAndLookups.cs:68, SalesViewModel.DiscountsAndLookups.cs:128, SalesViewModel.DiscountsAndLookups.cs:147
        decimal quantity = s.ItemQty ?? s.Qty ?? (s.Quantity != 0 ? s.Quantity : s.quantity);
        decimal rate = s.ItemRate ?? (s.Rate != 0 ? s.Rate : s.item_rate);
        decimal gross = quantity * rate;
        decimal percent = s.ItemDiscount + (s.itemGroupDiscountRate ?? 0);
        if (percent == 0)
            percent = s.discount_percent ?? s.DiscPercentage ?? 0;
        decimal discount = s.discount_per != 0 ? s.discount_amount * quantity : percent != 0 ? gross * percent / 100 : s.Discount * quantity;
        s.Quantity = s.quantity = quantity;
        s.Unit = quantity;
        s.Rate = rate;
        s.Gross = gross;
        s.Sub_total = gross;
        s.total_amount = gross;
        s.Discount_value = quantity == 0 ? 0 : discount / quantity;
        s.Amount = ClientHelper.RoundValue(gross - discount).Value;
        s.ItemAmount = s.Amount;
        s.Tax_amount = ClientHelper.RoundValue(s.Amount * (s.TaxPerc ?? s.VAT_percentage ?? 0) / 100).Value;
        s.NetAmount = s.Amount + s.Tax_amount;
    }
    // the line's amount with tax, in whole units upwards (0 for no line): above 0 when the line holds a sale
    internal int CalculateNetAmount(Business.Data.Sales_Ledger line) => line == null ? 0 : (int)System.Math.Ceiling(line.Amount + line.Tax_amount);   // SalesEntry.SearchKeys.xaml.cs:275
    internal System.Collections.Generic.List<Business.Data.Heads> CustomerColl { get; set; }   // ReportBuilderDataSource.cs:60, SearchCustomer.xaml.cs:34
    internal defFuncGroup defFunc { get; set; } = new defFuncGroup();   // SalesViewModel.cs:625
    public partial class defFuncGroup {
        public string GetBrokerageName(string p0) => default;
    }
    // deletes a saved invoice as the sales screen deletes the one it shows (Save 4)
    internal async void DeleteInvoice(Business.Data.Sales_header sales) {   // SalesTransaction.xaml.cs:241
        OldSelectedSalesHeader = sales;
        SelectedSalesHeader = sales;
        await Save(4);
    }
    internal dfpGroup dfp { get; set; } = new dfpGroup();   // SalesViewModel.PrintAndReset.cs:33, SalesViewModel.PrintAndReset.cs:33
    // the bill settings of the defaults: print the bill after a sale, preview it instead, the printer, the copies
    public partial class dfpGroup {
        public bool? advs(Business.Data.defaults settings) => SettingFlag(settings?.Voucher_Print);
        internal static bool? SettingFlag(string value) => string.IsNullOrEmpty(value) ? (bool?)null : value == "1" || value.Equals("Y", System.StringComparison.OrdinalIgnoreCase) || value.Equals(bool.TrueString, System.StringComparison.OrdinalIgnoreCase);
    }
    internal ejfGroup ejf { get; set; } = new ejfGroup();   // SalesViewModel.PrintAndReset.cs:39, SalesViewModel.PrintAndReset.cs:39
    public partial class ejfGroup {
        public bool? agcy(Business.Data.defaults settings) => dfpGroup.SettingFlag(settings?.Voucher_Preview);
    }
    internal object ExchangeRate { get; set; }   // SalesViewModel.cs:372, SalesViewModel.cs:377
    internal dynamic GetCompanyData() => default;   // SalesViewModel.BillPrintRows.cs:51
    internal System.Threading.Tasks.Task<System.Collections.Generic.List<dynamic>> GetPhysicalSalesItemStock_new(Business.Data.Heads customer) => System.Threading.Tasks.Task.FromResult(new System.Collections.Generic.List<dynamic>());   // SalesViewModel.PaymentButtonsAndEstimate.cs:86
    internal System.Threading.Tasks.Task<System.Collections.Generic.List<dynamic>> GetPhysicalSalesItemStockFromEstimation(long id) => System.Threading.Tasks.Task.FromResult(new System.Collections.Generic.List<dynamic>());   // SalesViewModel.PaymentButtonsAndEstimate.cs:85
    internal hagGroup hag { get; set; } = new hagGroup();   // SalesViewModel.PrintAndReset.cs:137
    public partial class hagGroup {
        public void alki(Business.Data.Sales_header p0, long? p1) { }
    }
    internal hgaGroup hga { get; set; } = new hgaGroup();   // SalesViewModel.PrintAndReset.cs:54, SalesViewModel.PrintAndReset.cs:59
    public partial class hgaGroup {
        public int alvu(Business.Data.defaults settings) => int.TryParse(settings?.PrintCopies, out int copies) ? copies : 1;
    }
    internal hhuGroup hhu { get; set; } = new hhuGroup();   // SalesViewModel.PrintAndReset.cs:69, SalesViewModel.PrintAndReset.cs:73, SalesViewModel.PrintAndReset.cs:77
    public partial class hhuGroup {
        public void alzi(dynamic p0, string p1) { }
    }
    internal hlbGroup hlb { get; set; } = new hlbGroup();   // SalesViewModel.PrintAndReset.cs:69, SalesViewModel.PrintAndReset.cs:73, SalesViewModel.PrintAndReset.cs:77
    public partial class hlbGroup {
        public dynamic amfw(Business.Data.PrintSales_Bill p0) => default;
    }
    internal hluGroup hlu { get; set; } = new hluGroup();   // SalesViewModel.PrintAndReset.cs:135
    public partial class hluGroup {
        public void amhi(System.Collections.ObjectModel.ObservableCollection<Business.Data.Sales_Ledger> p0) { }
    }
    internal hmaGroup hma { get; set; } = new hmaGroup();   // SalesViewModel.PrintAndReset.cs:130
    public partial class hmaGroup {
        internal decimal? amhu(SessionState p0) => default;
    }
    internal hmbGroup hmb { get; set; } = new hmbGroup();   // SalesViewModel.PrintAndReset.cs:131
    public partial class hmbGroup {
        public void amhw(Business.Data.Sales_header p0, decimal p1) { }
    }
    internal void InitializeVM() { }   // ReportBuilderDataSource.cs:61
    internal int LastActiveGrid { get; set; }   // SalesEntry.ItemSearch.xaml.cs:31
    // the bill's net amount, as CalcualteTotalAmount leaves it on the header
    internal decimal NetAmount => SelectedSalesHeader?.Net_amount ?? 0;   // SalesViewModel.cs:334
    // raises PropertyChanged for the property (BindableBase)
    internal void OnPropertyChanged(string name) => RaisePropertyChanged(name);   // SalesViewModel.cs:157, SalesViewModel.cs:170, SalesViewModel.cs:185
    // the screen's load and a saved bill's reset: every list the sale binds to, then a blank sale
    internal System.Threading.Tasks.Task Refresh() => OnLoadAsync();   // SalesViewModel.Save.cs:92, SalesViewModel.Save.cs:339, UCDefaultsSettings.xaml.cs:151
    internal dynamic SelectedPaymentType { get; set; }   // SalesDetails.xaml.cs:60
    internal long selectedTemplateId { get; set; }   // SalesViewModel.SpreadsheetImport.cs:43
    internal dynamic SetEstimation_history(dynamic item, dynamic headId, long id) => default;   // SalesViewModel.PaymentButtonsAndEstimate.cs:90
    internal settingFuncGroup settingFunc { get; set; } = new settingFuncGroup();   // SalesViewModel.cs:216, SalesViewModel.cs:221
    // the open company's defaults (the session holds them), written back through the repository
    public partial class settingFuncGroup {
        public Business.Data.defaults GetdefaultValues(string p0) => SessionState.Current.Settings;
        public void UpdateDefaultSettings(string p0, Business.Data.defaults settings) {
            SessionState.Current.Settings = settings;
            RepositoryServiceRouter.Instance.SaveDefaults("", settings, "");
        }
    }
    internal dynamic Settings { get; set; }   // SalesEntry.Toolbar.xaml.cs:283
    internal string strCurrencySymbol { get; set; }   // LoyaltyRedeem.xaml.cs:45, LoyaltyRedeem.xaml.cs:107
    internal void UpdateCustomFieldDataFromTempModel(Business.Data.Sales_Ledger detailRow, long cf_no, dynamic query) { }   // SalesEntry.SearchKeys.xaml.cs:226, SalesEntry.SearchKeys.xaml.cs:239, SalesEntry.SearchKeys.xaml.cs:252
    // the lifetime offer of an item group (minimum quantity, discount rate) and an item's own discount rate (SalesEntry's grid)
    internal decimal GetLifeTimeOfferMinQty(long itemGroupId) => default;   // SalesEntry.GridCells.xaml.cs:143
    internal decimal GetLifeTimeOfferDiscountRate(long itemGroupId) => default;   // SalesEntry.GridCells.xaml.cs:145
    internal decimal GetItemDiscountRate(string itemCode) => default;   // SalesEntry.GridCells.xaml.cs:161, SalesEntry.GridCells.xaml.cs:163
}
}
