/*
 * Exposes application-wide settings as bindable properties on one shared instance, each backed by
 * a system parameter record picked by a decoded id. Most getters fetch the parameter's text
 * through Library.Utility and convert it to the property's type: an int conversion, a comparison
 * against a resource string for flags, or the raw text. They store the result with SetProperty and
 * return it through GetProperty, so a read reflects the current parameter value rather than an
 * earlier one. A setter updates the backing field and the BindableBase store, then passes the text
 * form to SaveSystemParameter, which stamps the matching record with the current user, time and
 * new value, and usually raises a notification for the public property. Two flags also consult the
 * license membership type.
 */
#region Using Directives

using Business.Data;
using static Business.Data.Constants;
using NLog;
using System.Collections.Generic;
using System;
using System.Windows;
using DevExpress.Mvvm;
using InventoryPlus.Properties;
using System.Text;
using InventoryPlus.Library;

#endregion



namespace InventoryPlus.GeneralSettings
{
	internal partial class PropertySettings : BindableBase
	{
		#region Private Fields

		/// <summary>
		/// The one shared instance, created lazily by Instance. The private constructor leaves that
		/// getter as the only way to obtain an object.
		/// </summary>
		private static PropertySettings instance;


		/// <summary>
		/// Backing fields for the properties below. Most getters overwrite their field from the
		/// parameter value on every read, so a field holds the last value read or written and does
		/// not save a lookup.
		/// </summary>
		private int quantityDecimalPlaces;
		private bool enableMultipleBranch;
		private bool updateProductRateOnSave;
		private bool enableWeighingMachineBarcodeScanning;
		private string weighingScaleCheckSum;
		private bool enableQRCodeBarcodeScanning;
		private bool roundNetamountToNearestQuarter;
		private string wOLabel;
		private bool enableWorkOrder;
		private bool enableWOConsumption;
		private bool enableWOProduction;

		private string itemLabel;
		private string receiptHeader;
		private string receiptFooter;
		private bool enableMaterialMovementRegister;
		private bool enableReportSchedulingJob;

		private string reportTitle;
		private string reportSubtitle;
		private string dateFormat;
		private string estimationLabel;
		private bool purchasePrint;
		private bool purchasePrintPreview;
		private string purchasePrinterName;
		private bool purchaseOrderPrint;
		private bool purchaseOrderPrintPreview;
		private string purchaseOrderPrinterName;
		private string syncPath;
		private bool enableSync;
		private bool defaultTxnisPaid;
		private bool syncOnline;
		private string taxLabel;
		private string waterMarkOriginal;
		private string waterMark2ndCopy;
		private string waterMark3ndCopy;
		private bool waterMarkText;
		private bool enableAuditTrial;
		private int inventory_Valuation_Type;
		private string expireDateFormat;

		private bool enableSmartClient;
		private bool enableStockHandlingInSalesOrder;
		private bool taxOnFreeProduct;
		private bool customReportBuilderEnabled;
		private bool centralizedAccountBalance;
		private string serviceLabel;
		private string wOSalesImportNoteFormat;
		private int defaultCurrencyScale;
		private bool enableServiceCalendarModule;

		private PropertySettings()
		{
		}

		private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

		#endregion

		/// <summary>
		/// Builds the object on the first call and returns that same object afterwards, so
		/// everything held in its BindableBase store is shared by all callers.
		/// </summary>
		public static PropertySettings Instance
		{
			get
			{
				if (instance == null)
				{
					instance = new PropertySettings();
				}

				return instance;
			}
		}

		/// <summary>
		/// Applies a new value to the parameter record found by id. It records the user and time of
		/// the change, then replaces DefaultValue with the given text. Flags arrive as
		/// bool.ToString() text, "True" or "False", and numbers as decimal text, so 3 becomes "3".
		/// The method only changes the record object returned by FindSystemParameter and writes
		/// nothing further itself. A record must exist for the id.
		/// </summary>
		private void SaveSystemParameter(int id, string val)
		{
			Business.Data.SystemParameter systemParameter = Library.Utility.Instance.FindSystemParameter(id);
			systemParameter.ModifiedBy = Library.Utility.Instance.CurrentIdentity.Name;
			systemParameter.ModifiedDate = DateTime.Now;
			systemParameter.DefaultValue = val;
		}

		/// <summary>
		/// Read-only. The refresh runs only when the query for the parameter with Id 1 returns a
		/// list; an empty list still passes, since only null skips it.
		/// </summary>
		public int QuantityDecimalPlaces
		{
			get
			{

				List<SystemParameter> records =
			QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					// The stored text is turned into an int by ToInt before it is placed in the
					// store.
					quantityDecimalPlaces = Utility.Instance.ToInt(Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(1)));
					SetProperty(() => quantityDecimalPlaces, quantityDecimalPlaces);
				}

				// GetProperty reads the BindableBase store, not the field. If the guard skipped
				// the update and nothing was stored before, this yields 0.
				return base.GetProperty(() => quantityDecimalPlaces);
			}
		}
		// EnableMultipleBranch
		public bool EnableMultipleBranch
		{
			get
			{
				// A flag is true only when the stored text equals the resource string exactly. The
				// comparison is ordinal and case-sensitive, so any other text, including an empty
				// or null value, reads as false.
				enableMultipleBranch = Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(4)) == ResourceTable.GetString(197370);
				SetProperty(() => enableMultipleBranch, enableMultipleBranch);
				return base.GetProperty(() => enableMultipleBranch);
			}
			// Setters follow one order: field, BindableBase store, parameter record, then a
			// notification for the public name. SetProperty on its own notifies under the backing
			// field's name, which bindings to the public property do not receive.
			set
			{
				enableMultipleBranch = value;
				SetProperty(() => enableMultipleBranch, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(4), value.ToString());
				RaisePropertyChanged(() => EnableMultipleBranch);
			}
		}



		// UpdateProductRateOnSave
		public bool UpdateProductRateOnSave
		{
			get
			{
				// Each flag compares against its own resource string. The text saved by the
				// setter, from bool.ToString(), must match that string for the getter to read true
				// again after a save.
				updateProductRateOnSave = Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(14)) == ResourceTable.GetString(197368);
				SetProperty(() => updateProductRateOnSave, updateProductRateOnSave);
				return base.GetProperty(() => updateProductRateOnSave);
			}
			set
			{
				updateProductRateOnSave = value;
				SetProperty(() => updateProductRateOnSave, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(14), value.ToString());
				RaisePropertyChanged(() => UpdateProductRateOnSave);
			}
		}

		// EnableWeighingMachineBarcodeScanning
		public bool EnableWeighingMachineBarcodeScanning
		{
			get
			{

				enableWeighingMachineBarcodeScanning =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(23)) == ResourceTable.GetString(197374);
				SetProperty(() => enableWeighingMachineBarcodeScanning, enableWeighingMachineBarcodeScanning);
				return base.GetProperty(() => enableWeighingMachineBarcodeScanning);
			}
			set
			{
				enableWeighingMachineBarcodeScanning = value;
				SetProperty(() => enableWeighingMachineBarcodeScanning, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(23), value.ToString());
				RaisePropertyChanged(() => EnableWeighingMachineBarcodeScanning);
				// Besides its own name, this setter raises notifications for two more property
				// names taken from the resource table, so listeners of those names refresh as
				// well.
				RaisePropertiesChanged(ResourceTable.GetString(197372));
				RaisePropertiesChanged(ResourceTable.GetString(196903));
			}
		}

		// WeighingScaleCheckSum
		public string WeighingScaleCheckSum
		{
			get
			{

				// Text settings return the stored text unchanged, with no trimming or conversion,
				// and the setter saves exactly what it is given.
				weighingScaleCheckSum =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(24));
				SetProperty(() => weighingScaleCheckSum, weighingScaleCheckSum);
				return base.GetProperty(() => weighingScaleCheckSum);
			}
			set
			{
				weighingScaleCheckSum = value;
				SetProperty(() => weighingScaleCheckSum, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(24), value);
				RaisePropertyChanged(() => WeighingScaleCheckSum);
			}
		}

		// EnableQRCodeBarcodeScanning
		public bool EnableQRCodeBarcodeScanning
		{
			get
			{

				enableQRCodeBarcodeScanning =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(27)) == ResourceTable.GetString(196921);
				SetProperty(() => enableQRCodeBarcodeScanning, enableQRCodeBarcodeScanning);
				return base.GetProperty(() => enableQRCodeBarcodeScanning);
			}
			set
			{
				enableQRCodeBarcodeScanning = value;
				SetProperty(() => enableQRCodeBarcodeScanning, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(27), value.ToString());
				RaisePropertyChanged(() => EnableQRCodeBarcodeScanning);
			}
		}

		// RoundNetamountToNearestQuarter
		public bool RoundNetamountToNearestQuarter
		{
			get
			{

				roundNetamountToNearestQuarter =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(28)) == ResourceTable.GetString(196927);
				SetProperty(() => roundNetamountToNearestQuarter, roundNetamountToNearestQuarter);
				return base.GetProperty(() => roundNetamountToNearestQuarter);
			}
			set
			{
				roundNetamountToNearestQuarter = value;
				SetProperty(() => roundNetamountToNearestQuarter, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(28), value.ToString());
				RaisePropertyChanged(() => RoundNetamountToNearestQuarter);
			}
		}

		// WOLabel
		public string WOLabel
		{
			get
			{
				// The label is cleared first. When the guard query returns null, nothing new is
				// stored: the getter returns what the store held before, while the field itself
				// ends up empty.
				wOLabel = string.Empty;
				// The guard only checks that a list came back. The label comes from the parameter
				// with the decoded id, not from the rows of this query.
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					wOLabel =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(22));
					SetProperty(() => wOLabel, wOLabel);
				}

				return base.GetProperty(() => wOLabel);
			}
			set
			{
				wOLabel = value;
				SetProperty(() => wOLabel, value);
				// The value is saved before listeners are notified, so handlers that re-read the
				// property get the new label from the parameter record just updated.
				SaveSystemParameter(ConstantProvider.DecodeInt(22), value);
				base.RaisePropertyChanged(() => WOLabel);
			}
		}





		// EnableWorkOrder
		public bool EnableWorkOrder
		{
			get
			{

				enableWorkOrder =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(8)) == ResourceTable.GetString(196925);
				SetProperty(() => enableWorkOrder, enableWorkOrder);

				return base.GetProperty(() => enableWorkOrder);
			}
			set
			{
				enableWorkOrder = value;
				SetProperty(() => enableWorkOrder, value);
				// Unlike most setters here, this one raises the notification before the parameter
				// record is updated. A handler that reads EnableWorkOrder during the notification
				// runs before SaveSystemParameter has stamped the new value.
				RaisePropertyChanged(() => EnableWorkOrder);
				SaveSystemParameter(ConstantProvider.DecodeInt(8), value.ToString());
			}
		}



		// EnableWOConsumption
		public bool EnableWOConsumption
		{
			get
			{
				enableWOConsumption =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(11)) == ResourceTable.GetString(196867);
				SetProperty(() => enableWOConsumption, enableWOConsumption);

				return base.GetProperty(() => enableWOConsumption);
			}
			set
			{
				enableWOConsumption = value;
				SetProperty(() => enableWOConsumption, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(11), value.ToString());
				RaisePropertyChanged(() => EnableWOConsumption);
			}
		}

		// EnableWOProduction
		public bool EnableWOProduction
		{
			get
			{

				enableWOProduction =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(12)) == ResourceTable.GetString(196865);
				SetProperty(() => enableWOProduction, enableWOProduction);

				return base.GetProperty(() => enableWOProduction);
			}
			set
			{
				enableWOProduction = value;
				SetProperty(() => enableWOProduction, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(12), value.ToString());
				RaisePropertyChanged(() => EnableWOProduction);
			}
		}

		// ItemLabel
		public string ItemLabel
		{
			// The label is taken from the stored parameters and saved to them when set.
			get
			{

				itemLabel =
		  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(29));
				SetProperty(() => itemLabel, itemLabel);

				return base.GetProperty(() => itemLabel);
			}
			set
			{
				itemLabel = value;
				SetProperty(() => itemLabel, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(29), value);
				RaisePropertyChanged(() => ItemLabel);
			}
		}



		// ReceiptHeader
		public string ReceiptHeader
		{
			get
			{

				receiptHeader =
		  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(13));
				SetProperty(() => receiptHeader, receiptHeader);

				return base.GetProperty(() => receiptHeader);
			}
			// This setter saves the text but raises no ReceiptHeader notification. Only
			// SetProperty's notification under the field name is sent.
			set
			{
				receiptHeader = value;
				SetProperty(() => receiptHeader, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(13), value);
			}
		}

		// ReceiptFooter
		public string ReceiptFooter
		{
			get
			{

				receiptFooter =
		  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(30));
				SetProperty(() => receiptFooter, receiptFooter);

				return base.GetProperty(() => receiptFooter);
			}
			// As with ReceiptHeader, no ReceiptFooter notification is raised here.
			set
			{
				receiptFooter = value;
				SetProperty(() => receiptFooter, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(30), value);
			}
		}



		// EnableMaterialMovementRegister
		public bool EnableMaterialMovementRegister
		{
			get
			{

				enableMaterialMovementRegister =
		 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(31)) == ResourceTable.GetString(196871);
				SetProperty(() => enableMaterialMovementRegister, enableMaterialMovementRegister);

				return base.GetProperty(() => enableMaterialMovementRegister);
			}
			set
			{
				enableMaterialMovementRegister = value;
				SetProperty(() => enableMaterialMovementRegister, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(31), value.ToString());
				RaisePropertyChanged(() => EnableMaterialMovementRegister);
			}
		}

		// EnableReportSchedulingJob
		public bool EnableReportSchedulingJob
		{
			get
			{

				enableReportSchedulingJob =
			Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(32)) == ResourceTable.GetString(196869);
				SetProperty(() => enableReportSchedulingJob, enableReportSchedulingJob);

				return base.GetProperty(() => enableReportSchedulingJob);
			}
			set
			{
				enableReportSchedulingJob = value;
				SetProperty(() => enableReportSchedulingJob, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(32), value.ToString());
				RaisePropertyChanged(() => EnableReportSchedulingJob);
			}
		}


		/// <summary>
		/// The report title is read fresh from the parameters on each access and saved to them when set.
		/// </summary>
		public string ReportTitle
		{
			get
			{

				reportTitle =
			 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(33));
				SetProperty(() => reportTitle, reportTitle);
				return base.GetProperty(() => reportTitle);
			}
			set
			{
				reportTitle = value;
				SetProperty(() => reportTitle, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(33), value);
				RaisePropertyChanged(() => ReportTitle);
			}
		}

		/// <summary>
		/// The report subtitle is read fresh on each access and saved to the parameters when set.
		/// </summary>
		public string ReportSubtitle
		{
			get
			{
				reportSubtitle =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(34));
				SetProperty(() => reportSubtitle, reportSubtitle);

				return base.GetProperty(() => reportSubtitle);
			}
			set
			{
				reportSubtitle = value;
				SetProperty(() => reportSubtitle, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(34), value);
				RaisePropertyChanged(() => ReportSubtitle);
			}
		}

		public string DateFormat
		{
			// The format text is returned exactly as stored and is not validated here.
			get
			{
				dateFormat =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(124));
				SetProperty(() => dateFormat, dateFormat);

				return base.GetProperty(() => dateFormat);
			}
			set
			{
				dateFormat = value;
				SetProperty(() => dateFormat, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(124), value);
				RaisePropertyChanged(() => DateFormat);
			}
		}

		/// <summary>
		/// Uses the same guarded read as WOLabel: the field is cleared first, and it is refreshed
		/// and stored only when the query returns a list.
		/// </summary>
		public string EstimationLabel
		{
			get
			{
				estimationLabel = string.Empty;
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					estimationLabel =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(35));
					SetProperty(() => estimationLabel, estimationLabel);
				}

				return base.GetProperty(() => estimationLabel);
			}
			set
			{
				estimationLabel = value;
				SetProperty(() => estimationLabel, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(35), value);
				RaisePropertyChanged(() => EstimationLabel);
			}
		}

		public bool PurchasePrint
		{
			get
			{

				purchasePrint =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(15)) == ResourceTable.GetString(196875);
				SetProperty(() => purchasePrint, purchasePrint);
				return base.GetProperty(() => purchasePrint);
			}
			set
			{
				purchasePrint = value;
				SetProperty(() => purchasePrint, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(15), value.ToString());
				RaisePropertyChanged(() => PurchasePrint);
			}
		}

		public bool PurchasePrintPreview
		{
			get
			{

				purchasePrintPreview =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(16)) == ResourceTable.GetString(196873);
				SetProperty(() => purchasePrintPreview, purchasePrintPreview);

				return base.GetProperty(() => purchasePrintPreview);
			}
			set
			{
				purchasePrintPreview = value;
				SetProperty(() => purchasePrintPreview, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(16), value.ToString());
				RaisePropertyChanged(() => PurchasePrintPreview);
			}
		}

		/// <summary>
		/// Unlike WOLabel, the field is not cleared before the guard. When the query returns null,
		/// both the field and the store keep their earlier values, and before any successful read
		/// or write the store yields null.
		/// </summary>
		public string PurchasePrinterName
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					purchasePrinterName =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(6));

					SetProperty(() => purchasePrinterName, purchasePrinterName);
				}

				return base.GetProperty(() => purchasePrinterName);
			}
			set
			{
				purchasePrinterName = value;
				SetProperty(() => purchasePrinterName, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(6), value);
				RaisePropertyChanged(() => PurchasePrinterName);
			}
		}

		/// <summary>
		/// Each print setting has its own parameter id, separate from the preview and printer-name
		/// records, so changing one leaves the others as they are.
		/// </summary>
		public bool PurchaseOrderPrint
		{
			get
			{

				purchaseOrderPrint =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(36)) == ResourceTable.GetString(196879);
				SetProperty(() => purchaseOrderPrint, purchaseOrderPrint);

				return base.GetProperty(() => purchaseOrderPrint);
			}
			set
			{
				purchaseOrderPrint = value;
				SetProperty(() => purchaseOrderPrint, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(36), value.ToString());
				RaisePropertyChanged(() => PurchaseOrderPrint);
			}
		}

		public bool PurchaseOrderPrintPreview
		{
			get
			{

				purchaseOrderPrintPreview =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(20)) == ResourceTable.GetString(196877);
				SetProperty(() => purchaseOrderPrintPreview, purchaseOrderPrintPreview);

				return base.GetProperty(() => purchaseOrderPrintPreview);
			}
			set
			{
				purchaseOrderPrintPreview = value;
				SetProperty(() => purchaseOrderPrintPreview, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(20), value.ToString());
				RaisePropertyChanged(() => PurchaseOrderPrintPreview);
			}
		}

		public string PurchaseOrderPrinterName
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					purchaseOrderPrinterName =
				 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(57));

					SetProperty(() => purchaseOrderPrinterName, purchaseOrderPrinterName);
				}

				return base.GetProperty(() => purchaseOrderPrinterName);
			}
			set
			{
				purchaseOrderPrinterName = value;
				SetProperty(() => purchaseOrderPrinterName, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(57), value);
				RaisePropertyChanged(() => PurchaseOrderPrinterName);
			}
		}

		/// <summary>
		/// The path is kept as plain text, and nothing here checks it.
		/// </summary>
		public string SyncPath
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					syncPath =
				 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(60));
					SetProperty(() => syncPath, syncPath);
				}

				return base.GetProperty(() => syncPath);
			}
			set
			{
				syncPath = value;
				SetProperty(() => syncPath, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(60), value);
				RaisePropertyChanged(() => SyncPath);
			}
		}

		public bool EnableSync
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					enableSync =
				  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(71)) == ResourceTable.GetString(196883);
				}
				// SetProperty runs here even when the guard is skipped. The store then receives
				// whatever the field already held, which is false on first use.
				SetProperty(() => enableSync, enableSync);

				return base.GetProperty(() => enableSync);
			}
			set
			{
				enableSync = value;
				SetProperty(() => enableSync, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(71), value.ToString());
				RaisePropertyChanged(() => EnableSync);
			}
		}

		/// <summary>
		/// The backing field's name differs from the property's. SetProperty's store key and
		/// notification use defaultTxnisPaid, while the setter raises the public name separately.
		/// </summary>
		public bool Customer_default_transaction_type_IS_CashPaid
		{
			get
			{

				defaultTxnisPaid =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(70)) == ResourceTable.GetString(196881);
				SetProperty(() => defaultTxnisPaid, defaultTxnisPaid);

				return base.GetProperty(() => defaultTxnisPaid);
			}
			set
			{
				defaultTxnisPaid = value;
				SetProperty(() => defaultTxnisPaid, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(70), value.ToString());
				RaisePropertyChanged(() => Customer_default_transaction_type_IS_CashPaid);
			}
		}

		/// <summary>
		/// Backed by syncOnline. A rename has to keep the SetProperty and GetProperty expressions
		/// and the RaisePropertyChanged call in step.
		/// </summary>
		public bool EnableOnlineReport
		{
			get
			{

				syncOnline =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(112)) == ResourceTable.GetString(196887);
				SetProperty(() => syncOnline, syncOnline);

				return base.GetProperty(() => syncOnline);
			}
			set
			{
				syncOnline = value;
				SetProperty(() => syncOnline, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(112), value.ToString());
				RaisePropertyChanged(() => EnableOnlineReport);
			}
		}

		/// <summary>
		/// The tax label is saved to the parameters when set. The field keeps its previous value if the
		/// guarded read is skipped.
		/// </summary>
		public string TaxLabel
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					taxLabel =
				  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(55));
					SetProperty(() => taxLabel, taxLabel);
				}

				return base.GetProperty(() => taxLabel);
			}
			set
			{
				taxLabel = value;
				SetProperty(() => taxLabel, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(55), value);
				RaisePropertyChanged(() => TaxLabel);
			}
		}

		public string WaterMarkOriginal
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					waterMarkOriginal =
				  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(137));
					SetProperty(() => waterMarkOriginal, waterMarkOriginal);
				}

				return base.GetProperty(() => waterMarkOriginal);
			}
			set
			{
				waterMarkOriginal = value;
				SetProperty(() => waterMarkOriginal, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(137), value);
				RaisePropertyChanged(() => WaterMarkOriginal);
			}
		}

		public string WaterMark2ndCopy
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					waterMark2ndCopy =
				 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(56));
					SetProperty(() => waterMark2ndCopy, waterMark2ndCopy);
				}

				return base.GetProperty(() => waterMark2ndCopy);
			}
			// No WaterMark2ndCopy notification is raised, matching the receipt text setters.
			set
			{
				waterMark2ndCopy = value;
				SetProperty(() => waterMark2ndCopy, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(56), value);
			}
		}

		public string WaterMark3ndCopy
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					waterMark3ndCopy =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(135));
					SetProperty(() => waterMark3ndCopy, waterMark3ndCopy);
				}

				return base.GetProperty(() => waterMark3ndCopy);
			}
			// Likewise, no WaterMark3ndCopy notification is raised, only SetProperty's under the
			// field name.
			set
			{
				waterMark3ndCopy = value;
				SetProperty(() => waterMark3ndCopy, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(135), value);
			}
		}

		/// <summary>
		/// Backed by waterMarkText, so the store key differs from the public name, as with the
		/// other renamed flags.
		/// </summary>
		public bool DisplayTextAsWaterMark
		{
			get
			{

				waterMarkText =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(58)) == ResourceTable.GetString(196885);
				SetProperty(() => waterMarkText, waterMarkText);

				return base.GetProperty(() => waterMarkText);
			}
			set
			{
				waterMarkText = value;
				SetProperty(() => waterMarkText, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(58), value.ToString());
				RaisePropertyChanged(() => DisplayTextAsWaterMark);
			}
		}

		public bool EnableAuditTrial
		{
			get
			{

				enableAuditTrial =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(125)) == ResourceTable.GetString(196891);
				SetProperty(() => enableAuditTrial, enableAuditTrial);

				return base.GetProperty(() => enableAuditTrial);
			}
			set
			{
				enableAuditTrial = value;
				SetProperty(() => enableAuditTrial, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(125), value.ToString());
				RaisePropertyChanged(() => EnableAuditTrial);
			}
		}

		/// <summary>
		/// The stored text becomes an int through ToInt and is saved back with int.ToString(). For
		/// example, a value of 2 is saved as "2" and read back as 2.
		/// </summary>
		public int StockValuationType
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					inventory_Valuation_Type =
				 Utility.Instance.ToInt(Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(100)));
					SetProperty(() => inventory_Valuation_Type, inventory_Valuation_Type);
				}

				return base.GetProperty(() => inventory_Valuation_Type);
			}
			set
			{
				inventory_Valuation_Type = value;
				SetProperty(() => inventory_Valuation_Type, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(100), value.ToString());
				RaisePropertyChanged(() => StockValuationType);
			}
		}

		public string ExpireDateFormat
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					expireDateFormat =
				  Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(111));
					SetProperty(() => expireDateFormat, expireDateFormat);
				}

				return base.GetProperty(() => expireDateFormat);
			}
			set
			{
				expireDateFormat = value;
				SetProperty(() => expireDateFormat, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(111), value);
				RaisePropertyChanged(() => ExpireDateFormat);
			}
		}

		public bool EnableSmartClient
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					enableSmartClient =
				   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(54)) == ResourceTable.GetString(196889);
				}
				// As in EnableSync, the store is updated on every read, even when the guarded
				// lookup is skipped.
				SetProperty(() => enableSmartClient, enableSmartClient);

				return base.GetProperty(() => enableSmartClient);
			}
			set
			{
				enableSmartClient = value;
				SetProperty(() => enableSmartClient, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(54), value.ToString());
				RaisePropertyChanged(() => EnableSmartClient);
			}
		}

		public bool EnableStockHandlingInSalesOrder
		{
			get
			{

				enableStockHandlingInSalesOrder =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(103)) == ResourceTable.GetString(196895);
				SetProperty(() => enableStockHandlingInSalesOrder, enableStockHandlingInSalesOrder);

				return base.GetProperty(() => enableStockHandlingInSalesOrder);
			}
			set
			{
				enableStockHandlingInSalesOrder = value;
				SetProperty(() => enableStockHandlingInSalesOrder, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(103), value.ToString());
				RaisePropertyChanged(() => EnableStockHandlingInSalesOrder);
			}
		}

		/// <summary>
		/// Backed by taxOnFreeProduct, whose name differs from the public property's.
		/// </summary>
		public bool EnableTaxOnFreeQty
		{
			get
			{

				taxOnFreeProduct =
		   Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(46)) == ResourceTable.GetString(196893);
				SetProperty(() => taxOnFreeProduct, taxOnFreeProduct);

				return base.GetProperty(() => taxOnFreeProduct);
			}
			set
			{
				taxOnFreeProduct = value;
				SetProperty(() => taxOnFreeProduct, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(46), value.ToString());
				RaisePropertyChanged(() => EnableTaxOnFreeQty);
			}
		}

		/// <summary>
		/// Read-only and computed from licensing alone, with no parameter lookup and no SetProperty
		/// call. When IsRegistered is false the result is true. When it is true, the result is true
		/// only if the membership type, cast to int, equals the decoded constant.
		/// </summary>
		public bool CustomReportBuilderEnabled
		{
			get
			{
				customReportBuilderEnabled = false;
				if (Library.Utility.Instance.IsRegistered)
				{
					MembershipType? membershipType = LicenseManager.GetMembershipType();
					// A null membership type becomes the enum's default value, 0, through
					// GetValueOrDefault. It then matches only if the decoded constant is also 0.
					if ((int)membershipType.GetValueOrDefault() == ConstantProvider.DecodeInt(7))
					{
						customReportBuilderEnabled = true;
					}
				}
				else
				{
					customReportBuilderEnabled = true;
				}

				return customReportBuilderEnabled;
			}
		}

		/// <summary>
		/// Backed by centralizedAccountBalance, so SetProperty keys and notifies under that name
		/// rather than the public one.
		/// </summary>
		public bool EnableCentralisedTraderBalance
		{
			get
			{

				centralizedAccountBalance =
				 Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(90)) == ResourceTable.GetString(196963);
				SetProperty(() => centralizedAccountBalance, centralizedAccountBalance);

				return base.GetProperty(() => centralizedAccountBalance);
			}
			set
			{
				centralizedAccountBalance = value;
				SetProperty(() => centralizedAccountBalance, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(90), value.ToString());
				RaisePropertyChanged(() => EnableCentralisedTraderBalance);
			}
		}

		/// <summary>
		/// The service label is read fresh on each access and saved to the parameters when set.
		/// </summary>
		public string ServiceLabel
		{
			get
			{

				serviceLabel =
		Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(108));
				SetProperty(() => serviceLabel, serviceLabel);
				return base.GetProperty(() => serviceLabel);
			}
			set
			{
				serviceLabel = value;
				SetProperty(() => serviceLabel, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(108), value);
				RaisePropertyChanged(() => ServiceLabel);
			}
		}

		public string WOSalesImportNoteFormat
		{
			get
			{

				// The format text is returned as stored, with no checks on its content.
				wOSalesImportNoteFormat =
				Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(136));
				SetProperty(() => wOSalesImportNoteFormat, wOSalesImportNoteFormat);

				return base.GetProperty(() => wOSalesImportNoteFormat);
			}
			set
			{
				wOSalesImportNoteFormat = value;
				SetProperty(() => wOSalesImportNoteFormat, value);
				// As with WOLabel, the value is saved before the notification is raised.
				SaveSystemParameter(ConstantProvider.DecodeInt(136), value);
				base.RaisePropertyChanged(() => WOSalesImportNoteFormat);
			}
		}

		public int DefaultCurrencyScale
		{
			get
			{
				var records = QueryHelper.WhereEquals<SystemParameter>("Id", 1);
				if (records != null)
				{
					// The stored text is converted to an int giving the default number of currency
					// decimals, for example 2 shows 10.50.
					defaultCurrencyScale =
				  Utility.Instance.ToInt(Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(122)));
					SetProperty(() => defaultCurrencyScale, defaultCurrencyScale);
				}

				return base.GetProperty(() => defaultCurrencyScale);
			}
			set
			{
				defaultCurrencyScale = value;
				SetProperty(() => defaultCurrencyScale, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(122), value.ToString());
				RaisePropertyChanged(() => DefaultCurrencyScale);
			}
		}

		public bool EnableServiceCalendarModule
		{
			get
			{

				// The stored flag is read first and may then be overridden by the license check
				// below.
				enableServiceCalendarModule =
					Library.Utility.Instance.GetSystemParameterValue(ConstantProvider.DecodeInt(151)) == ResourceTable.GetString(196961);

				// When IsRegistered is true and the membership type differs from the same decoded
				// constant that CustomReportBuilderEnabled tests, the result is forced to false,
				// whatever the parameter holds. When IsRegistered is false, the stored flag
				// decides.
				if (Library.Utility.Instance.IsRegistered)
				{
					MembershipType? membershipType = LicenseManager.GetMembershipType();
					if ((int)membershipType.GetValueOrDefault() != ConstantProvider.DecodeInt(7))
					{
						enableServiceCalendarModule = false;
					}
				}
				SetProperty(() => enableServiceCalendarModule, enableServiceCalendarModule);
				return base.GetProperty(() => enableServiceCalendarModule);
			}
			set
			{
				// The setter saves the requested value unchanged. A true saved under a
				// non-matching membership stays in the record but still reads back as false until
				// the license check passes.
				enableServiceCalendarModule = value;
				SetProperty(() => enableServiceCalendarModule, value);
				SaveSystemParameter(ConstantProvider.DecodeInt(151), value.ToString());
				RaisePropertyChanged(() => EnableServiceCalendarModule);
			}
		}
	}
}
