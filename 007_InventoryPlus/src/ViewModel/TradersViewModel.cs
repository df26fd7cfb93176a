/*
 * Backs a trader account maintenance screen with bindable lists and one selected head, and writes
 * changes through RepositoryServiceRouter. The constructor calls OnInit, which fills the brokerage
 * type choices, brokers, discount coupons, price information and custom field lists. onLoad then
 * picks which head list to show from UserType, so UserType must be set before onLoad. Selecting an
 * item reloads that head by Id and attaches its opening balance. SaveTraders creates, updates or
 * marks deleted the selected head, adds audit JSON when enabled and queues a sync. BulkImport
 * upserts a list of heads matched against the loaded list, then reloads accounts and the list.
 */
using Business.Data;
namespace InventoryPlus.ViewModel
{
	using Business.Data;
	using Dapper;
	using DevExpress.Mvvm;
	using InventoryPlus.GeneralSettings;
	using InventoryPlus.Library;
	using InventoryPlus.Service;
	using System;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;
	using System.Data;
	using System.Linq;
	using System.Text;
	using System.Threading.Tasks;

	public class TradersViewModel : BindableBase
	{
		/// <summary>
		/// Used only by BulkImport, to log rows that fail without stopping the import.
		/// </summary>
		private static NLog.Logger logInv = NLog.LogManager.GetCurrentClassLogger();

		private List<Price_Informations> priceInformationsColl;
		private int errors;
		private bool deleteBtnEnable;
		private ObservableCollection<Heads> tranderColl;
		private Heads selectedItem;
		private List<Custom_field_master> customfieldmasterColl;
		private List<Brokerage> brokerColl;
		private List<ChoiceList> brokerageType;

		public TradersViewModel()
		{
			this.OnInit();
		}

		/// <summary>
		/// Read by OnInit for custom field filtering, by onLoad to choose the head list, by
		/// SaveTraders to pick the audit user name and by BulkImport to set the company name and
		/// log tag.
		/// </summary>
		public Constants.UserTypes UserType { get; set; }

		public List<Price_Informations> PriceInformationsColl
		{
			get { return this.priceInformationsColl; }

			set
			{
				this.priceInformationsColl = value;
				this.RaisePropertyChanged(nameof(this.PriceInformationsColl));
			}
		}

      public int Errors
      {
         get { return this.errors; }

         set
         {
            this.errors = value;
            this.RaisePropertyChanged(nameof(this.Errors));
         }
      }

      /// <summary>
      /// Set true only when a selected head reloads with a positive Id, and set false by onLoad and
      /// by a selection whose reloaded Id is not positive.
      /// </summary>
      public bool isDeleteBtnEnable
      {
         get { return this.deleteBtnEnable; }

         set
         {
            this.deleteBtnEnable = value;
            this.RaisePropertyChanged(nameof(this.isDeleteBtnEnable));
         }
      }

		public ObservableCollection<Heads> TranderColl
		{
			get { return this.tranderColl; }

			set
			{
				this.tranderColl = value;
				this.RaisePropertyChanged(nameof(this.TranderColl));
			}
		}

		public Heads SelectedItem
		{
			get { return this.selectedItem; }

			set
			{
				// A positive Id means a stored head, so the bound object is replaced by the one
				// returned from GetHeadById; edits on the incoming object are not carried over.
				if (value != null && value.Id > 0)
				{
					this.selectedItem = RepositoryServiceRouter.Instance.GetHeadById(value.Id);

					if (this.selectedItem.Id > 0)
					{
						// The lookup key joins the Id and the yjc result with no separator between
						// them.
						var objCashBookAccount = RepositoryServiceRouter.Instance.GetAccountOB(
							"" + this.selectedItem.Id + "" + InventoryPlus.Library.Utility.Instance.yjc(this.selectedItem) + ""
						);

						// These defaults, a zero balance on the credit side, stay when no account
						// row is found.
						this.selectedItem.OpeningBalance = 0;
						this.selectedItem.IsCreditBalance = true;

						if (objCashBookAccount != null)
						{
							// A positive credit amount wins; otherwise the debit amount is used. A
							// row with credit 0 and debit 500 gives OpeningBalance 500 and
							// IsCreditBalance false. Null amounts count as 0.
							if ((objCashBookAccount.CreditAmount ?? 0) > 0)
							{
								this.selectedItem.OpeningBalance = objCashBookAccount.CreditAmount ?? 0;
								this.selectedItem.IsCreditBalance = true;
							}
							else
							{
								this.selectedItem.OpeningBalance = objCashBookAccount.DebitAmount ?? 0;
								this.selectedItem.IsCreditBalance = false;
							}
						}

						this.isDeleteBtnEnable = true;
					}
					else
					{
						this.isDeleteBtnEnable = false;
					}
				}
				else
				{
					// Null or a head with Id 0 or less, such as a new unsaved entry, is stored as
					// given and the delete button state is left unchanged.
					this.selectedItem = value;
				}

				this.RaisePropertyChanged(nameof(this.SelectedItem));
			}
		}

		public List<Custom_field_master> CustomfieldmasterColl
		{
			get { return this.customfieldmasterColl; }

			set
			{
				this.customfieldmasterColl = value;
				this.RaisePropertyChanged(nameof(this.CustomfieldmasterColl));
			}
		}

		/// <summary>
		/// Public field with no change notification; it is filled in OnInit.
		/// </summary>
		public List<Discount_Coupon> DiscountColl;

		public string Brokerage_Label
		{
			get
			{
				string tran_bro = Converter.ConverToNonCapitalize(InventoryPlus.Service.ServiceFactory.MasterData.GetTransactionTitle(TransactionTitle.Broker));
				// Converter.Brokerage_Financial supplies the label when master data gives a null
				// or empty title.
				if (string.IsNullOrEmpty(tran_bro)) { tran_bro = Converter.Brokerage_Financial(); }
				return tran_bro;
			}
		}

		public List<Brokerage> BrokerColl
		{
			get { return this.brokerColl; }

			set
			{
				this.brokerColl = value;
				this.RaisePropertyChanged(nameof(this.BrokerColl));
			}
		}

		public List<ChoiceList> BrokerageType
		{
			get { return this.brokerageType; }

			set
			{
				this.brokerageType = value;
				this.RaisePropertyChanged(nameof(this.BrokerageType));
			}
		}

      public void OnInit()
		{
			// One ChoiceList per enum value, with cId holding its integer value and cContent its
			// description.
			BrokerageType = Enum.GetValues(typeof(Business.Data.Constants.BrokerageType)).Cast<Business.Data.Constants.BrokerageType>().Select(_BrokerageType =>
			{
				ChoiceList lst = new ChoiceList();
				lst.cId = (int)_BrokerageType;
				lst.cContent = EnumHelper.GetDescription(_BrokerageType);
				return lst;
			}).ToList();

			this.CustomfieldmasterColl = new List<Custom_field_master>();
			this.BrokerColl = InventoryPlus.Service.ServiceFactory.BusinessData.GetBrokers(false);
			// The blank entry with Id 0 at index 0 lets the broker list show no selection.
			this.BrokerColl.Insert(0, new Brokerage { Name = string.Empty, Id = 0 });
			this.DiscountColl = InventoryPlus.Service.ServiceFactory.BusinessData.GetDiscountCoupons(false);
			this.PriceInformationsColl = InventoryPlus.Service.ServiceFactory.MasterData.GetPriceInformations(false);
		   if (UserType == Constants.UserTypes.Developer)
         {
            CustomfieldmasterColl = Enumerable.ToList(ServiceFactory.MasterData.GetCustomFieldMaster(false));
			}
			else{
            // Users other than Developer do not see the fields named Bank_Name and
            // Bank_Account_Name; the name match is exact and case-sensitive.
            CustomfieldmasterColl = Enumerable.ToList(ServiceFactory.MasterData.GetCustomFieldMaster(false).Where(w => !w.Name.Equals("Bank_Name") && !w.Name.Equals("Bank_Account_Name")));
			}
		}

		public void onLoad(bool ReloadFromDB = false)
		{
			if (ReloadFromDB)
			{
				// The return value is not used; the head lists below are then read with false.
				InventoryPlus.Service.ServiceFactory.Accounting.GetAllHeads(true);
			}

			// Any UserType other than the three handled below leaves this empty collection in
			// place.
			this.TranderColl = new ObservableCollection<Heads>();

			if (this.UserType == Constants.UserTypes.Developer)
			{
				this.TranderColl = InventoryPlus.Service.ServiceFactory.Accounting.GetTraders(false);
			}
			else if (this.UserType == Constants.UserTypes.Employee)
			{
				this.TranderColl = InventoryPlus.Service.ServiceFactory.Accounting.GetCustomers(false);
			}
			else if (this.UserType == Constants.UserTypes.Authenticated_Users)
			{
				this.TranderColl = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers(false);
			}

         this.isDeleteBtnEnable = false;
		}

		public void Refresh()
		{
			OnInit();
		}

		/// <summary>
		/// Counts rows that reference the Id: purchase bills as purchaser or supplier, sales bills
		/// as buyer or customer, and account transactions. The three counts are returned through
		/// the out parameters, and nothing is changed here.
		/// </summary>
		public void IsTraderExistInInvoice(long Id, out long purchase, out long sales, out long Ledger)
		{
			purchase = RepositoryServiceRouter.Instance.RecordCount("Select * From Purchase_Bill Where (Purchaser_Id = " + Id + " Or Supplier_Id = " + Id + ")");
			sales = RepositoryServiceRouter.Instance.RecordCount("Select * From Sales_Bill Where (Buyer_Id = " + Id + " Or Customer_Id = " + Id + ")");
			Ledger = RepositoryServiceRouter.Instance.RecordCount("Select * From Account_Txn Where Account_Id = " + Id);
		}

		/// <summary>
		/// saveType 1 creates, 4 updates and 7 marks deleted. Any other value only normalises the
		/// name and CompanyId, then returns SelectedItem. With no selection it returns null.
		/// </summary>
		public Heads SaveTraders(int saveType)
		{
			StringBuilder objData = new StringBuilder();

			if (this.SelectedItem != null)
			{
				if (this.SelectedItem.Name != null)
				{
					// The name is put in title case before any branch, so creates, updates and
					// deletes all store the same form.
					this.SelectedItem.Name = InventoryPlus.Library.Utility.Instance.ToTitleCase(this.SelectedItem.Name);
				}
				// The yjc result is stored as CompanyId on every call, whatever the saveType.
				this.SelectedItem.CompanyId = InventoryPlus.Library.Utility.Instance.yjc(this.SelectedItem);
         }

         #region Create
         if (saveType == 1)
			{
				if (this.SelectedItem != null)
				{
					try
					{
						SelectedItem.Creator = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
						SelectedItem.CreateDate = DateTime.Now;
						SelectedItem.Modifier = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
						SelectedItem.ModifyDate = DateTime.Now;
                  // SaveHeads with false inserts and returns the new Id, which is written back so
                  // the sync queued below uses the stored key.
                  SelectedItem.Id = RepositoryServiceRouter.Instance.SaveHeads(false, "", SelectedItem, "");
					}
					catch (Exception ex)
					{
						throw ex;
					}

					// The sync is queued only after the save returns; a save failure is rethrown
					// before this line is reached.
					SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Constants.SyncModule.Traders, Constants.SyncOperations.Create, "");
				}
			}
         #endregion Create

         #region Update
         if (saveType == 4)
			{
				if (this.SelectedItem != null)
				{
					try
					{
						SelectedItem.Modifier = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
						SelectedItem.ModifyDate = DateTime.Now;

						// The old name is read from the repository before the update is saved. Any
						// failure while building the audit text is swallowed, leaving objData
						// empty, and the update still runs.
						if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
						{
                     string sAccname = SelectedItem.Name;

                     try
							{
								string sOldName = RepositoryServiceRouter.Instance.GetHeadById(SelectedItem.Id)?.Name;
								if (UserType == Constants.UserTypes.Employee)
								{
									// An employee's audit name comes from the single-user or the
									// master-user settings, depending on
									// Employee_Single_User_Login.
									string sUserName = PropertySettings.Instance.Employee_Single_User_Login ? PropertySettings.Instance.Employee_Single_User.UserName : PropertySettings.Instance.Employee_Master_User.UserName;
                           // Produces JSON with oldData holding Id and the stored name, and
                           // newData holding the new name, editor, time and company name.
                           objData.Append($"{{\"oldData\":{{\"Id\":\"{SelectedItem.Id}\",\"Name\":\"{sOldName}\"}},\"newData\":{{\"Name\":\"{sAccname}\",\"EditedBy\":\"{sUserName}\",\"EditedDate\":\"{DateTime.Now}\",\"CompanyName\":\"{InventoryPlus.Library.Utility.Instance.yjc(SelectedItem)}\"}}}}");
								}
								else
								{
									string sUserName = PropertySettings.Instance.UserInformation.Login;
                           objData.Append($"{{\"oldData\":{{\"Id\":\"{SelectedItem.Id}\",\"Name\":\"{sOldName}\"}},\"newData\":{{\"Name\":\"{sAccname}\",\"EditedBy\":\"{sUserName}\",\"EditedDate\":\"{DateTime.Now}\",\"CompanyName\":\"{InventoryPlus.Library.Utility.Instance.yjc(SelectedItem)}\"}}}}");
								}
							}
							catch { }
						}


                  // Update
                  RepositoryServiceRouter.Instance.SaveHeads(true, "", SelectedItem, objData.ToString());
					}
					catch (Exception ex)
					{
						throw ex;
					}

					SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Constants.SyncModule.Traders, Constants.SyncOperations.Update, "");
				}
			}
         #endregion Update


         #region Delete
         if (saveType == 7)
		   {
			   if (this.SelectedItem != null)
			   {
					try
					{
						SelectedItem.Modifier = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
						SelectedItem.ModifyDate = DateTime.Now;
						// The head is not removed. IsDeleted is set and the same update path as
						// saveType 4 saves it.
						SelectedItem.IsDeleted = true;

						if (GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
						{
							string sAccname = SelectedItem.Name;

							try
							{
								if (UserType == Constants.UserTypes.Employee)
								{
									string sUserName = PropertySettings.Instance.Employee_Single_User_Login ? PropertySettings.Instance.Employee_Single_User.UserName : PropertySettings.Instance.Employee_Master_User.UserName;
                           objData.Append($"{{\"oldData\":{{\"Id\":\"{SelectedItem.Id}\",\"Name\":\"{SelectedItem.Name}\"}},\"newData\":{{\"Name\":\"{sAccname}\",\"DeletedBy\":\"{sUserName}\",\"DeletedDate\":\"{DateTime.Now}\",\"CompanyName\":\"{InventoryPlus.Library.Utility.Instance.yjc(SelectedItem)}\"}}}}");
								}
								else
								{
									string sUserName = PropertySettings.Instance.UserInformation.Login;
                           objData.Append($"{{\"oldData\":{{\"Id\":\"{SelectedItem.Id}\",\"Name\":\"{SelectedItem.Name}\"}},\"newData\":{{\"Name\":\"{sAccname}\",\"DeletedBy\":\"{sUserName}\",\"DeletedDate\":\"{DateTime.Now}\",\"CompanyName\":\"{InventoryPlus.Library.Utility.Instance.yjc(SelectedItem)}\"}}}}");
								}
							}
							catch { }
						}

                  RepositoryServiceRouter.Instance.SaveHeads(true, "", SelectedItem, objData.ToString());
					}
					catch (Exception ex)
					{
						throw ex;
					}

					SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Constants.SyncModule.Traders, Constants.SyncOperations.Delete, "");
				}
			}
			#endregion Delete

			return SelectedItem;
		}

      public async Task BulkImport(List<Heads> objImport)
		{
			try
			{
				// One connection serves every row. Each row has its own try block, so a failing
				// row is logged and the loop moves on to the next.
				using (IDbConnection dbCon = InventoryPlus.Service.ServiceFactory.BusinessData.DBHelper())
				{
					dbCon.Open();
					DateTime cDate = DateTime.Now;
					long iRows = 1;
					// The default log tag is replaced with an ADM or EMP suffix for developer and
					// employee users.
					string iMethod = nameof(this.BulkImport) + "-Purchaser";
					foreach (Heads itmImport in objImport)
					{
						try
						{
							if (this.UserType == Constants.UserTypes.Developer)
							{
								itmImport.CompanyName = PropertySettings.Instance.UserInformation.EntName;
								iMethod = nameof(this.BulkImport) + "-" + "ADM";
							}

							if (this.UserType == Constants.UserTypes.Employee)
							{
								itmImport.CompanyName = PropertySettings.Instance.Employee_Multiuser_Name;
								iMethod = nameof(this.BulkImport) + "-" + "EMP";
							}

							itmImport.Modifier = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
							itmImport.ModifyDate = cDate;

							// A row matches an existing head when the upper-cased names are equal
							// and the company names match ignoring case. The match is made against
							// TranderColl, so onLoad must have filled it first.
							if (this.TranderColl.Count(s => Converter.ConverToUpperCase(s.Name) == Converter.ConverToUpperCase(itmImport.Name)
								&& string.Equals(s.CompanyName, itmImport.CompanyName, StringComparison.OrdinalIgnoreCase)) > 0)
							{
								itmImport.Id = this.TranderColl.FirstOrDefault(s => Converter.ConverToUpperCase(s.Name) == Converter.ConverToUpperCase(itmImport.Name)
									&& string.Equals(s.CompanyName, itmImport.CompanyName, StringComparison.OrdinalIgnoreCase)).Id;

								// The matched head's Id is copied onto the row so the Dapper
								// Update targets that record.
								dbCon.Update(itmImport);
							}
							else
							{
								itmImport.Id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
								itmImport.Creator = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
								itmImport.CreateDate = DateTime.Now;
								// Insert returns the new key, which replaces the Id set just
								// above.
								itmImport.Id = dbCon.Insert<long, Heads>(itmImport);
							}

							// The SQL built by yjb runs for every row after its insert or update.
							dbCon.Execute(Utility.Instance.yjb(itmImport, InventoryPlus.Library.Utility.Instance.CurrentIdentity));
							// iRows starts at 1 and rises only after a row succeeds, so the number
							// in the log is one more than the rows that have succeeded so far.
							iRows++;
						}
						catch (Exception ex)
						{
							logInv.Error(iMethod + "|Row|" + iRows + "|" + ex.ToString());
						}
					}
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}

			// Runs after the connection is disposed. Accounts are reloaded and onLoad rebuilds
			// TranderColl so the imported heads appear in the list.
			await InventoryPlus.Service.ServiceFactory.Accounting.LoadAllAccountsAsync(true);

			this.onLoad();
		}
	}
}
