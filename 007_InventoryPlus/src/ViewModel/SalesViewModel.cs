/*
 * Holds the state of a sales invoice screen as bindable properties: the current header, its ledger
 * lines, the selected customer, payment modes, price lists and display labels. Setters raise
 * change notifications through BindableBase, and several also raise them for derived properties,
 * so formatted strings are re-read when the number behind them changes, as SubTotal and Tax do.
 * The formatted amount strings, unit types, default settings and brokerage label are read from the
 * database through Database.InvPlusConnectionString on each get, with no caching in this class.
 * Some setters store their value without any notification, so a bound view sees the new value only
 * when another notification makes it re-read.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.XtraReports.UI;
using InventoryPlus.Helpers;
using InventoryPlusPlugIn;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        private Stream PrintStream;
        private Stream PreviewStream;
        private XtraReport BillReport;
        private IVisualPlugin visualPlugin;
        private bool isPluginEnabled;
        private IVisualPlugin SecondaryPlugin;
        private bool isSecondaryPluginEnabled;
        /// <summary>
        /// Backing values for Counter_cash_received and Counter_cash_returned, whose setters raise
        /// no PropertyChanged, so a bound view refreshes them only when something else causes a
        /// re-read.
        /// </summary>
        private decimal? counterCashReceivedValue;
        private decimal? counterCashReturnedValue;
        public bool accessRightContributor;
        public bool accessRightAddNew;
        public bool UpdateProductPrice;
        public bool EnableWeighingMachineBarcodeScanning;
        public string WeighingScaleCheckSum;
        public int WeighingScalePLUCodeWidth;
        public int WeighingScaleWeightWidth;
        public bool EnableQRCodeScanning;
        public bool EnableRoundNetAmountDecimalNearestQuarter;
        public List<Tax_Informations> TaxInformationsColl;
        private bool hasBundles;
        private ObservableCollection<Item_Bundle> itemBundles;
        private bool emailEnabled;
        private bool smsEnabled;
        private bool isEditMode;
        private bool customerSelected;
        private Heads customerHead;
        private Sales_header oldSalesHeader;
        private Sales_header selectedSalesHeader;
        private ObservableCollection<Sales_Ledger> allLedgers;
        private ObservableCollection<sales_quicklink> quicklinks;
        private ObservableCollection<Payment_mode> paymentModes;
        private decimal subTotal;
        private string beforeTaxText;
        private decimal taxAmount;
        private decimal discountAmount;
        private string salesType;
        private string transactionDescription;
        private string backgroundColour;
        private string paymentType;
        private string paymentTypeDescriptions;
        private List<ChoiceList> brokerageTypes;
        private List<Brokerage> brokers;
        private string brokerageLabel;
        private string loyaltyBalanceLabel;
        private List<Sales_Ledger> deletedItems;
        /// <summary>
        /// Recomputed from the list each time PriceInformationsColl is assigned.
        /// </summary>
        public long DefaultPriceId;
        private List<Price_Informations> priceInformations;
        public List<Custom_field_master> CustomfieldItemsColl;
        public List<Custom_field_master> CustomfieldCustomerColl;
        public List<Custom_field_master> CustomfieldSalesHeaderColl;
        public List<Custom_field_master> CustomfieldSalesDetailsColl;
        public List<Custom_field_master> CustomfieldPurchaseDetailsColl;
        public List<Custom_field_master> CustomfieldJournalDetailsColl;
        private Payment_mode cashPaymentMode;
        private Payment_mode cardPaymentMode;
        private ObservableCollection<Payment_mode> otherPaymentModes;
        public List<long> BankLedgerColl;
        private ObservableCollection<Reports_Info> invoiceTemplates;
        public List<Discount_Coupon> DiscountColl;
        public string couponforCash;
        private long pendingLedgerId;
        public Layout_Info GridLayout;
        public Layout_Info ScreenLayout;
        public Layout_Info SalesScreenControls;
        public company_Info companyInfo;
        public dynamic ControlCustomization;
        public Window ParentWnd;
        /// <summary>
        /// Both report cache members are static, so one cached report object and its ready flag are
        /// shared by every SalesViewModel instance rather than held per screen.
        /// </summary>
        public static XtraReport _cachedSalesBillReport;
        private static bool isReportCacheReady;
        public List<ChoiceList> ImportException;

        /// <summary>
        /// Sets the starting values before any binding reads the instance: the plugin starts
        /// enabled, the weighing scale check sum starts empty and both weighing scale widths start
        /// at 9. The control customization settings are loaded once here into a dynamic object, so
        /// members used on it are resolved only at run time.
        /// </summary>
        public SalesViewModel()
        {
            this.UpdateProductPrice = false;
            this.isPluginEnabled = true;
            this.WeighingScaleCheckSum = "";
            this.WeighingScalePLUCodeWidth = 9;
            this.WeighingScaleWeightWidth = 9;
            this.ControlCustomization = SettingsProperties.getCustomControlSettings();
        }

        /// <summary>
        /// Queries the active unit types from the database on every read, so each binding re-read
        /// runs another query.
        /// </summary>
        public List<Unit_type> UnitType
        {
            get
            {
                return UnitTypeFunc.GetActiveUnitTypes(Database.InvPlusConnectionString);
            }
        }

        public decimal? Counter_cash_received
        {
            get
            {
                return this.counterCashReceivedValue;
            }
            set
            {
                this.counterCashReceivedValue = value;
            }
        }

        public decimal? Counter_cash_returned
        {
            get
            {
                return this.counterCashReturnedValue;
            }
            set
            {
                this.counterCashReturnedValue = value;
            }
        }

        public ObservableCollection<Item_Bundle> ItemBundleCollection
        {
            get
            {
                return this.itemBundles;
            }
            set
            {
                this.itemBundles = value;
            }
        }

        public bool SendEmail
        {
            get
            {
                return this.emailEnabled;
            }
            set
            {
                this.emailEnabled = value;
                OnPropertyChanged("SendEmail");
            }
        }

        public bool SendSMS
        {
            get
            {
                return this.smsEnabled;
            }
            set
            {
                this.smsEnabled = value;
                OnPropertyChanged("SendSMS");
            }
        }

        /// <summary>
        /// Setting this notifies SalesTransactionDescription as well as IsEdit. Entering edit mode
        /// turns SMS and email sending off through their setters, which raise their own
        /// notifications; leaving edit mode does not turn them back on.
        /// </summary>
        public bool IsEdit
        {
            get
            {
                return this.isEditMode;
            }
            set
            {
                this.isEditMode = value;
                OnPropertyChanged("SalesTransactionDescription");
                OnPropertyChanged("IsEdit");
                if (value)
                {
                    SendSMS = false;
                    SendEmail = false;
                }
            }
        }

        public bool IsCustomerSelected
        {
            get
            {
                return this.customerSelected;
            }
            set
            {
                this.customerSelected = value;
                OnPropertyChanged("IsCustomerSelected");
            }
        }

        /// <summary>
        /// The getter reads the defaults from the database on each access, and the setter writes
        /// the whole object back to the database before notifying, so every assignment is a
        /// database update.
        /// </summary>
        public defaults DefaultSettings
        {
            get
            {
                return settingFunc.GetdefaultValues(Database.InvPlusConnectionString);
            }
            set
            {
                settingFunc.UpdateDefaultSettings(Database.InvPlusConnectionString, value);
                OnPropertyChanged("DefaultSettings");
            }
        }

        /// <summary>
        /// SelectedCustomer and OldSelectedSalesHeader store their values without raising
        /// PropertyChanged, unlike SelectedSalesHeader.
        /// </summary>
        public Heads SelectedCustomer
        {
            get
            {
                return this.customerHead;
            }
            set
            {
                this.customerHead = value;
            }
        }

        public Sales_header OldSelectedSalesHeader
        {
            get
            {
                return this.oldSalesHeader;
            }
            set
            {
                this.oldSalesHeader = value;
            }
        }

        /// <summary>
        /// A null assignment is ignored and the previous header is kept, but the notification is
        /// still raised, so bindings re-read the unchanged header.
        /// </summary>
        public Sales_header SelectedSalesHeader
        {
            get
            {
                return this.selectedSalesHeader;
            }
            set
            {
                if (value != null)
                {
                    this.selectedSalesHeader = value;
                }
                OnPropertyChanged("SelectedSalesHeader");
            }
        }

        public ObservableCollection<Sales_Ledger> SalesInvoice
        {
            get
            {
                return this.allLedgers;
            }
            set
            {
                this.allLedgers = value;
                OnPropertyChanged("SalesInvoice");
            }
        }

        public ObservableCollection<sales_quicklink> SalesQuicklink
        {
            get
            {
                return this.quicklinks;
            }
            set
            {
                this.quicklinks = value;
                OnPropertyChanged("SalesQuicklink");
            }
        }

        public ObservableCollection<Payment_mode> SalesPaymentModeColl
        {
            get
            {
                return this.paymentModes;
            }
            set
            {
                this.paymentModes = value;
                OnPropertyChanged("SalesPaymentModeColl");
            }
        }

        /// <summary>
        /// Picks a smaller font for long amounts: a NetAmountString of 13 characters gets "27" and
        /// one of 12 gets "30". Each read rebuilds NetAmountString, with its database reads.
        /// </summary>
        public string NetAmountFontSize
        {
            get
            {
                string result;
                if (this.NetAmountString.Length > 12)
                {
                    result = "27";
                }
                else
                {
                    result = "30";
                }
                return result;
            }
        }

        /// <summary>
        /// Prefixes the currency code and formats NetAmount with the configured number of decimals;
        /// with no header selected it shows a fixed "0.00", whatever that decimal setting is.
        /// </summary>
        public string NetAmountString
        {
            get
            {
                string result;
                if (this.SelectedSalesHeader != null)
                {
                    result = FormatManagerFunc.GetCurrencyCodes(Database.InvPlusConnectionString) + " " + this.NetAmount.ToString(FormatManagerFunc.GetCurrencySymbolFormat(DefaultFunc.GetdefaultValues(Database.InvPlusConnectionString).amount_after_decimal));
                }
                else
                {
                    result = FormatManagerFunc.GetCurrencyCodes(Database.InvPlusConnectionString) + " " + "0.00";
                }
                return result;
            }
        }

        /// <summary>
        /// Unlike the other amount strings, this always uses two decimals and the alternative
        /// currency code rather than the configured format.
        /// </summary>
        public string AltNetAmountString
        {
            get
            {
                return FormatManagerFunc.GetAlternativeCurrencyCode(Database.InvPlusConnectionString) + " " + this.AltNetAmount.ToString("0.00");
            }
        }

        /// <summary>
        /// Converts the amount before tax, not the net amount, into the alternative currency.
        /// </summary>
        public decimal AltNetAmount
        {
            get
            {
                decimal result;
                if (!ConfigurationFunc.GetAlternativeCurrencyStatus(Database.InvPlusConnectionString))
                {
                    result = 0m;
                }
                else
                {
                    // Returns zero when no header is selected or when either AmountBeforeTax or
                    // ExchangeRate converts to zero; the ExchangeRate check keeps the division
                    // below from dividing by zero.
                    if (this.SelectedSalesHeader != null && Convert.ToDecimal(AmountBeforeTax) != 0m && Convert.ToDecimal(ExchangeRate) != 0m)
                    {
                        // Multiplying by 1 leaves the value unchanged, so this is AmountBeforeTax
                        // divided by ExchangeRate; for example 100 / 4 gives 25.
                        decimal num = Convert.ToDecimal(AmountBeforeTax) * Convert.ToDecimal(1) / Convert.ToDecimal(ExchangeRate);
                        if (num > 0m)
                        {
                            // Only a positive result gets 0.01 added, so the example above returns
                            // 25.01; a negative result is returned as divided.
                            num += 0.01m;
                        }
                        result = num;
                    }
                    else
                    {
                        result = 0m;
                    }
                }
                return result;
            }
        }

        public string SubTotalString
        {
            get
            {
                return FormatManagerFunc.GetCurrencyCodes(Database.InvPlusConnectionString) + " " + this.SubTotal.ToString(FormatManagerFunc.GetCurrencySymbolFormat(DefaultFunc.GetdefaultValues(Database.InvPlusConnectionString).amount_after_decimal));
            }
        }

        public decimal SubTotal
        {
            get
            {
                return this.subTotal;
            }
            set
            {
                this.subTotal = value;

                // Only the derived strings are notified, not SubTotal itself, so a binding to the
                // raw SubTotal value is not refreshed by this setter.
                OnPropertyChanged("SubTotalString");
                OnPropertyChanged("NetAmountString");
                OnPropertyChanged("SalesNumberhelptext");

                // The font size and alternative amount are refreshed on every change. The font
                // size itself changes at 13 characters or more.
                OnPropertyChanged("NetAmountFontSize");
                OnPropertyChanged("AltNetAmountString");
            }
        }

        /// <summary>
        /// The setter raises no notification; the Tax setter assigns this and then notifies
        /// BeforeTaxString itself.
        /// </summary>
        public string BeforeTaxString
        {
            get
            {
                return this.beforeTaxText;
            }
            set
            {
                this.beforeTaxText = value;
            }
        }

        public string TaxString
        {
            get
            {
                return FormatManagerFunc.GetCurrencyCodes(Database.InvPlusConnectionString) + " " + this.Tax.ToString(FormatManagerFunc.GetCurrencySymbolFormat(DefaultFunc.GetdefaultValues(Database.InvPlusConnectionString).amount_after_decimal));
            }
        }

        /// <summary>
        /// Setting Tax also rebuilds BeforeTaxString from the current invoice lines, so the lines
        /// must be loaded first for the before-tax text to match them.
        /// </summary>
        public decimal Tax
        {
            get
            {
                return this.taxAmount;
            }
            set
            {
                this.taxAmount = value;
                OnPropertyChanged("Tax");
                OnPropertyChanged("TaxString");
                // Sums before_tax_amount over every line in SalesInvoice; a null SalesInvoice
                // makes the LINQ Sum throw, so SalesInvoice must be assigned before Tax is set.
                // For lines of 10 and 15.5, the text is the currency code followed by 25.5 in the
                // configured format.
                this.BeforeTaxString = FormatManagerFunc.GetCurrencyCodes(Database.InvPlusConnectionString) + " " + SalesInvoice.Sum((Sales_Ledger s) => s.before_tax_amount).ToString(FormatManagerFunc.GetCurrencySymbolFormat(DefaultFunc.GetdefaultValues(Database.InvPlusConnectionString).amount_after_decimal));
                OnPropertyChanged("BeforeTaxString");
            }
        }

        /// <summary>
        /// Formats the discount with the configured decimals but, unlike SubTotalString and
        /// TaxString, without a currency code prefix.
        /// </summary>
        public string DiscountString
        {
            get
            {
                return this.Discount.ToString(FormatManagerFunc.GetCurrencySymbolFormat(DefaultFunc.GetdefaultValues(Database.InvPlusConnectionString).amount_after_decimal));
            }
        }

        public decimal Discount
        {
            get
            {
                return this.discountAmount;
            }
            set
            {
                this.discountAmount = value;
                // The notification names are "Discountproperty" and "DiscountString"; no
                // "Discount" notification is raised.
                OnPropertyChanged("Discountproperty");
                OnPropertyChanged("DiscountString");
            }
        }

        public string SalesType
        {
            get
            {
                // An empty string is replaced by "Sales" and stored, but null is returned as null.
                if (this.salesType == string.Empty)
                {
                    this.salesType = "Sales";
                }
                return this.salesType;
            }
            set
            {
                this.salesType = value;
                OnPropertyChanged("SalesType");
                OnPropertyChanged("SalesTransactionDescription");
                OnPropertyChanged("BackgroundColour");
            }
        }

        /// <summary>
        /// Reads the salesType field directly, so only the exact value "Sales" gives the invoice
        /// caption; any other value, including "SalesCredit", an empty string or null, gives the
        /// estimate caption. French text is chosen from the cached language.
        /// </summary>
        public string SalesTransactionDescription
        {
            get
            {
                if (this.salesType == "Sales")
                {
                    if (SettingsProperties.IsFrench(Globals.CacheLanguage))
                    {
                        transactionDescription = "Facture: ";
                    }
                    else
                    {
                        transactionDescription = "Sales invoice: ";
                    }
                }
                else
                {
                    if (SettingsProperties.IsFrench(Globals.CacheLanguage))
                    {
                        transactionDescription = "Offre: ";
                    }
                    else
                    {
                        transactionDescription = "Estimates: ";
                    }
                }
                return transactionDescription;
            }
        }

        /// <summary>
        /// The getter recomputes the colour on every read, "Red" only for "SalesCredit" and
        /// "Transparent" otherwise, so a value stored by the setter is overwritten at the next read
        /// and the setter in effect only forces bindings to re-read.
        /// </summary>
        public string BackgroundColour
        {
            get
            {
                backgroundColour = "Transparent";
                if (SalesType == "SalesCredit")
                {
                    backgroundColour = "Red";
                }
                return backgroundColour;
            }
            set
            {
                backgroundColour = value;
                OnPropertyChanged("BackgroundColour");
            }
        }

        /// <summary>
        /// The setter notifies IsEnabled and IsNotEnabled, which depend on the payment type, but
        /// raises no "PaymentType" notification.
        /// </summary>
        public string PaymentType
        {
            get
            {
                return this.paymentType;
            }
            set
            {
                this.paymentType = value;
                OnPropertyChanged("IsEnabled");
                OnPropertyChanged("IsNotEnabled");
            }
        }

        public string PaymentTypeDescriptions
        {
            get
            {
                return this.paymentTypeDescriptions;
            }
            set
            {
                this.paymentTypeDescriptions = value;
                OnPropertyChanged("PaymentTypeDescriptions");
            }
        }

        public List<ChoiceList> BrokerageType
        {
            get
            {
                return this.brokerageTypes;
            }
            set
            {
                this.brokerageTypes = value;
                OnPropertyChanged("BrokerageType");
            }
        }

        public List<Brokerage> BrokerColl
        {
            get
            {
                return this.brokers;
            }
            set
            {
                this.brokers = value;
                OnPropertyChanged("BrokerColl");
            }
        }

        /// <summary>
        /// Reads the configured brokerage name from the database on each access and falls back to
        /// the localized "Brokerage_Label" text when that name is null or empty.
        /// </summary>
        public string Brokerage_Label
        {
            get
            {
                this.brokerageLabel = defFunc.GetBrokerageName(Database.InvPlusConnectionString);
                if (string.IsNullOrEmpty(this.brokerageLabel))
                {
                    this.brokerageLabel = XMLExtraction.Sales_TabName(Globals.CacheLanguage, "Brokerage_Label");
                }
                return this.brokerageLabel;
            }
        }

        public string LoyaltyBalance_Label
        {
            get
            {
                loyaltyBalanceLabel = "";
                // SelectedCustomer must be non-null whenever IsCustomerSelected is true and
                // DiscountColl is set, or reading item_name throws. The label stays empty unless
                // the customer has a name and a positive discount_vs_loyalty value.
                if (IsCustomerSelected && DiscountColl != null && !string.IsNullOrEmpty(SelectedCustomer.item_name) && SelectedCustomer.discount_vs_loyalty > 0m)
                {
                    // Takes the first coupon whose sales_number matches the selected header;
                    // SelectedSalesHeader must be non-null here, and a later duplicate for the
                    // same sales number is ignored.
                    Discount_Coupon discount_Coupon = DiscountColl.Where((Discount_Coupon s) => s.sales_number == SelectedSalesHeader.sales_number).FirstOrDefault();
                    // Only a matching coupon whose active value is 7 produces text; for any other
                    // coupon the label stays empty.
                    if (discount_Coupon != null && discount_Coupon.active == 7)
                    {
                        loyaltyBalanceLabel = " " + XMLExtraction.Sales_TabName(Globals.CacheLanguage, "Loyalty_Balance_Label") + " " + SelectedCustomer.discount_vs_loyalty.ToString();
                        int type_of_discount = discount_Coupon.type_of_discount;
                        // type_of_discount chooses the suffix: 1 appends the currency symbol, 4
                        // appends nothing, and any other value appends the localized "EU__Missing"
                        // text. For a balance of 50 with type 1 the label is a space, the loyalty
                        // label, " 50" and then the symbol.
                        switch (type_of_discount)
                        {
                            case 1:
                                {
                                    loyaltyBalanceLabel = loyaltyBalanceLabel + " " + FormatManagerFunc.GetCurrencySymbol(Database.InvPlusConnectionString);
                                    break;
                                }
                            case 4:
                                {
                                    break;
                                }
                            default:
                                {
                                    loyaltyBalanceLabel = loyaltyBalanceLabel + " " + XMLExtraction.Sales_TabName(Globals.CacheLanguage, "EU__Missing");
                                    break;
                                }
                        }
                    }
                }
                return loyaltyBalanceLabel;
            }
        }

        public List<Sales_Ledger> DeletedItemsInAmend
        {
            get
            {
                return this.deletedItems;
            }
            set
            {
                this.deletedItems = value;
                OnPropertyChanged("DeletedItemsInAmend");
            }
        }

        public List<Price_Informations> PriceInformationsColl
        {
            get
            {
                return this.priceInformations;
            }
            set
            {
                this.priceInformations = value;
                // Raises "PriceInformationsCollection", which differs from the property's own
                // name, and then sets DefaultPriceId; a null value makes the FirstOrDefault calls
                // below throw.
                OnPropertyChanged("PriceInformationsCollection");

                // DefaultPriceId is the first entry with is_default true, or else the first entry,
                // or else 1 for an empty list. For price ids 3 (not default) and 5 (default) it
                // becomes 5; with no default among them it becomes 3.
                if (PriceInformationsColl.FirstOrDefault((s) => s.is_default == true) != null)
                    DefaultPriceId = PriceInformationsColl.FirstOrDefault<Price_Informations>(s => s.is_default == true).price_id;
                else
                {
                    if (PriceInformationsColl.FirstOrDefault() != null)
                        DefaultPriceId = PriceInformationsColl.FirstOrDefault().price_id;
                    else
                        DefaultPriceId = 1;
                }
            }
        }

        public Payment_mode CashPaymentModeButton
        {
            get
            {
                return this.cashPaymentMode;
            }
            set
            {
                this.cashPaymentMode = value;
                OnPropertyChanged("CashPaymentModeButton");
            }
        }
    }
}
