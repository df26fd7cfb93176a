/*
 * Declares the WCF service contract for the repository. Every member is an exposed operation, and
 * each declares Exception as its fault detail, so a generated client sees service failures as
 * FaultException<Exception>. Most reads take a query string from the caller and return typed rows,
 * a scalar, a DataSet or a Task of rows. Most writes send an entity in one request together with a
 * delete query and a follow-up query string. InventoryItemAction, declared after the contract, is
 * a plain enum of four change kinds, several of which have alias names.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using System.Security.Authentication;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Data;
using Business.Data;

namespace InventoryPlus.Service
{
    /// <summary>
    /// WCF keys operations by name, and every method name here is distinct. Adding an overload of
    /// an existing method therefore needs its own Name on the OperationContract. Renaming a method
    /// or a parameter changes the message that already-generated proxies send, so both sides must
    /// be updated together.
    /// </summary>
    [ServiceContract]
    public interface IRepositoryService
    {
        #region CONNECTIVIITY
        /// <summary>
        /// The four operations in this group each take an id string as their first argument.
        /// AddClient and GetRegId hand a string back to the caller for that id.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        string AddClient(string id);

        /// <summary>
        /// Although this returns void, it is not marked IsOneWay. The caller still waits for the
        /// reply, and a service failure still reaches it as a fault. UpdateClient also carries the
        /// address, port and online flag in the same call.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        void UpdateClient(string id,string IPAddress, int Port, bool IsOnline);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        void DeleteClient(string id);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        string GetRegId(string id);

        #endregion
        /// <summary>
        /// The query travels as raw text with no separate parameter list, so any values must
        /// already be embedded in the string by the caller. The same holds for every operation
        /// below that takes a selectQuery or Query string.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool Execute(string query);

        /// <summary>
        /// The result is typed as long, so callers read whatever the service returns through that
        /// single numeric type.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        long ExecuteScalar(string query);

        /// <summary>
        /// QueryReturnLongValue and QueryLong have identical signatures yet are separate
        /// operations. A change to one does not carry over to the other.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<long> QueryReturnLongValue(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<decimal> QueryDecimalValue(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<long> QueryLong(string selectQuery);

        /// <summary>
        /// Returning a Task makes an operation asynchronous only on the implementing side. On the
        /// wire it is an ordinary request-reply exchange, so a client may call it through either a
        /// synchronous or an asynchronous proxy method.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<string>> QueryAsyc(string selectQuery);

        /// <summary>
        /// Returns a single long for the given select text rather than the rows themselves.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        long RecordCount(string selectQuery);


        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Users> GetUsers(string query);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.UsersRole> GetUsersRole(string query);

        /// <summary>
        /// Looks up a single Items entity by a long key. GetItemByIds below takes a sequence of
        /// keys in one request, despite its parameter being named Id.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Items GetItemById(long Id);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Items> GetItemByIds(IEnumerable<long> Id);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Heads GetHeadById(long Id);

        /// <summary>
        /// The whole Items entity, not just its key, is serialized into the request alongside
        /// priceId. Larger item objects therefore make this call heavier.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Item_rates GetItemRate(Items itm, long priceId);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Item_uom> GetItemUom(string Query);

        /// <summary>
        /// The options default is bound at compile time only for callers that use this interface
        /// type directly. A proxy generated from the service metadata does not carry C# default
        /// values, so those callers must pass options explicitly. The same applies to GetStockByQty
        /// and AuditTrialSave. purchaseWhere, salesWhere and limit are further string fragments
        /// sent alongside the selected item and the caller's current ledger lines.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        List<Business.Data.Sales_Ledger> GetStockByBatch(long branchId, Business.Data.Items selectedItem, List<Business.Data.Sales_Ledger> selectedSalesItems, string purchaseWhere, string salesWhere, string limit, string options="");

        [OperationContract]
        [FaultContract(typeof(Exception))]
        decimal GetStockByQty(long branchId, Business.Data.Items selectedItem, string options="");

        /// <summary>
        /// Takes the branch and the full Items entity and returns a List rather than an
        /// IEnumerable, like GetStockByBatch.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        List<Business.Data.Sales_Ledger> GetBatchInSalesInvoice(long branchId, Business.Data.Items selectedItem);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Sales_header> GetSales_Header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Sales_Ledger> GetSales_Ledger(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Sales_payment> GetSales_Payment(string selectQuery);

        /// <summary>
        /// An async counterpart taking the same selectQuery shape as the synchronous readers around
        /// it. Whether a reader is Task-based affects only the implementation, not the message.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Heads>> GetHeadsAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Heads_groups> GetHeads_groups(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Items>> GetItemsAsyc(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Item_rates>> GetItemRatesAsyc(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Items>> QueryItemsAsyc(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Estimation_header> GetEstimation_header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Estimation_details> GetEstimation_details(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Custom_field_master> GetCustom_field_master(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<WorkOrder_header> GetWorkOrder_header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Stock_register_header> GetStock_register_header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Stock_register> GetStock_register(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Discount_Items> GetDiscount_Items(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Item_Bundle>> GetItem_BundleAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Item_Bundle_Details> GetItem_Bundle_Details(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.defaults> Getdefaults(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.company> Getcompany(string selectQuery);

        #region Data Exchange
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.FileTemplate> GetFileTemplate(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.FileTemplateDetails> GetFileTemplateDetails(string selectQuery);
        #endregion

        #region Invoice Summery Report
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.InvoiceSummaryReport> GetInvoiceSummaryReport(string selectQuery);
        #endregion

        #region GET LIST
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Purchase_header> GetPurchase_header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Purchase_invoice> GetPurchase_invoice(string selectQuery);

        /// <summary>
        /// Delete text, header entity and follow-up text all arrive in one request. Many save
        /// operations below repeat this argument shape.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool PurchaseSave(string deleteQuery, Purchase_header purchaseHeader, string postPurchaseQuery);

        /// <summary>
        /// Both ledger balance operations take the full Heads entity. This one narrows the result
        /// by branchId, while GetLedgerBalanceForAllBranches takes no branch at all.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        General_Ledger GetLedgerBalance(Heads head, long branchId);


        [OperationContract]
        [FaultContract(typeof(Exception))]
        General_Ledger GetLedgerBalanceForAllBranches(Heads head);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<General_Ledger> GetGeneral_Ledger(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Invoice_BillWise_payment> GetInvoice_payment(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Item_Category> GetItem_Category(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Branch_Info> GetBranch_Info(string selectQuery);

        /// <summary>
        /// Every save operation in this contract that takes an IsEdit flag returns a long instead
        /// of a bool. Callers of those operations therefore receive a number back rather than a
        /// plain success flag.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveItems(bool IsEdit, string deleteQuery, Items productDetails, string postExecutionQuery);

        /// <summary>
        /// The SaveNew and Update pairs for item bundles, stock journals and stock verifications
        /// differ in one respect. Only the Update form also carries a deleteQuery ahead of the
        /// entity.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveNewItemBundle(Item_Bundle productDetails, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool UpdateItemBundle(string deleteQuery, Item_Bundle productDetails, string postExecutionQuery);

        /// <summary>
        /// Stock journals and stock verifications both travel as Stock_register_header. The choice
        /// of operation, not the type, distinguishes them.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveNewStockJournal(Stock_register_header stockJournal, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool UpdateStockJournal(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery);
        #region STOCK REGISTER
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Stock_Register_Ledger> GetStock_Register_Ledger(string selectQuery);
        #endregion

        #region BOM
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<BOM_Header> GetBOM_Header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<BOM_Details> GetBOM_Details(string selectQuery);
        #endregion

        /// <summary>
        /// Same argument shape as SaveNewStockJournal, using the same header type.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveNewStockVerification(Stock_register_header stockJournal, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool UpdateStockVerification(string deleteQuery, Stock_register_header stockJournal, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<WorkOrder_Settings> GetWorkOrder_Settings(string selectQuery);

        /// <summary>
        /// Takes only the settings entity, with no delete or follow-up query, unlike most saves
        /// here.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveWorkOrder_Settings(WorkOrder_Settings saveOrderSettings);

        #endregion

        #region SAVE
        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveEstimation(bool IsEdit, string deleteQuery, Estimation_header estimationHeader, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveHeads(bool IsEdit, string deleteQuery, Heads head, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveCustomerMaster(bool IsEdit, string deleteQuery, Customer_Master CustomerMaster, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<PO_header> GetPO_header(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<PO_invoice> GetPO_invoice(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SavePurchaseOrder(bool IsEdit, string deleteQuery, PO_header poHeader, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveWorkOrder(bool IsEdit, string deleteQuery, WorkOrder_header workOrderHeader, string postExecutionQuery);

        /// <summary>
        /// Follows the IsEdit save shape and adds a second flag, IsMaterialIn, ahead of the delete
        /// query. Both flags travel with the header in the same request.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveMaterialMovement(bool IsEdit, bool IsMaterialIn, string deleteQuery, Stock_register_header header, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveBOM(bool IsEdit, string deleteQuery, BOM_Header BOMHeader, string postExecutionQuery);
        #endregion

        #region GENERAL

        /// <summary>
        /// Has no parameters and returns a short. That makes it the smallest round trip the
        /// contract offers, and any channel failure still surfaces as a fault like in other
        /// operations.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        short Echo();

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Brokerage>> GetBrokerageAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Customer_Master>> GetCustomerMasterAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Service_Schedule>> GetServiceScheduleAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveBrokerage(bool IsEdit, string deleteQuery, Brokerage selectedBrokerage, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Discount_Coupon>> GetDiscount_CouponAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveDiscountCoupon(bool IsEdit, string deleteQuery, Discount_Coupon selectedCoupon, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Item_groups>> GetItem_groupsAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveItemGroups(bool IsEdit, string deleteQuery, Item_groups selectedItemGroups, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveItemCategory(bool IsEdit, string deleteQuery, Item_Category selectedItemCategory, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Unit_type>> GetUnit_typeAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveUnitType(bool IsEdit, string deleteQuery, Unit_type selectedUnitType, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveUser(bool IsEdit, string deleteQuery, Users selectedUsers, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Branch_Locations> GetBranch_Locations(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Locations> GetLocations(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveLocations(bool IsEdit, string deleteQuery, Locations selectedLocation, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveBranchInfo(bool IsEdit, string deleteQuery, Branch_Info selectedBranchInfo, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Business.Data.cashbook GetAccountOB(string selectQuery);

        /// <summary>
        /// These two dataset operations take only a branchId and return a typed dataset as a Task.
        /// No query text comes from the caller.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<Business.Data.MasterDataSet> GetMasterDataSetAsync(long branchId);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<Business.Data.BusinessDataSet> GetBusinessMasterDataSetAsync(long branchId);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Layout_Info> GetLayoutInfo(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Business.Data.company_Info GetCompanyHeader(string selectQuery);

        /// <summary>
        /// GetReportCollectionByType and GetReportCollectionById share a signature shape: an int
        /// in, a List of ChoiceList out. Only the operation name tells the service which lookup is
        /// meant.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        List<Business.Data.ChoiceList> GetReportCollectionByType(int reportType);
        [OperationContract]
        [FaultContract(typeof(Exception))]
        List<Business.Data.ChoiceList> GetReportCollectionById(int reportId);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Reports_Info> GetReportsInfo(string selectQuery);
        #region Prepaird Report
        [OperationContract]
        [FaultContract(typeof(Exception))]
        List<Business.Data.FieldList> GetFieldList(string selectQuery);
        #endregion

        #region BackupDetails
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Business.Data.Backup_details GetBackupDetails(string selectQuery);
        #endregion
        /// <summary>
        /// A DataSet is serialized together with its schema. The reply therefore grows with both
        /// the rows and the columns the query selects.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        DataSet GetDBSet(string selectQuery);


        /// <summary>
        /// Takes the layout entity plus a type string that travels with it.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveLayoutInfo(Business.Data.Layout_Info layoutInfo, string type);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Price_Informations>> GetPriceInformationsAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Tax_Informations>> GetTaxInformationsAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.SMS_Settings> GetSMS_Settings(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Email_Settings> GetEmail_Settings(string selectQuery);

        #region Save Sales Invoice Auto Generated
        /// <summary>
        /// Unlike SavePurchaseOrder, which sends only the header, this sends the PO_header and a
        /// separate list of PO_invoice lines in the same request, between the delete and follow-up
        /// queries.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveAutoGeneratedInvoice(string deleteQuery, PO_header POHeader, List<PO_invoice> POInvoiceColl, string postPOQuery);
        #endregion


        /// <summary>
        /// The report saves use an int saveType in place of an IsEdit flag. SaveReportMoreInfo
        /// returns a long, while SaveReportInfo returns a bool.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveReportInfo(int saveType, string deleteQuery, Business.Data.Reports_Info SelectedReportsInfo, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        long SaveReportMoreInfo(int saveType, string deleteQuery, Business.Data.Reports_Info_More SelectedReportsMoreInfo, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<Business.Data.Reports_Info_More> GetReportsMoreColl(string selectQuery);

        /// <summary>
        /// Here versionType comes last, after the follow-up query, rather than first like saveType
        /// in the neighbouring report saves.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveReportVersion(string deleteQuery, Business.Data.Reports_Info rpt, string postExecutionQuery, int versionType);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveSalesQuicklink(int saveType, string deleteQuery, Business.Data.sales_quicklink SelectedSalesQuicklink, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<sales_quicklink>> Getsales_quicklinkAsync(string selectQuery);
        #region Registration
        [OperationContract]
        [FaultContract(typeof(Exception))]
        IEnumerable<RegisterationInfo> GetRegistrationInfo(string selectQuery);
        #endregion

        #region Save Settings Information
        [OperationContract]
        [FaultContract(typeof(Exception))]
        Task<IEnumerable<Payment_mode>> GetPaymentModeAsync(string selectQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveCompany(string deleteQuery, Business.Data.company Company, string postExecutionQuery);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveDefaults(string deleteQuery, Business.Data.defaults Defaults, string postExecutionQuery);

        /// <summary>
        /// Takes only the defaults entity, with no delete or follow-up query, unlike SaveDefaults
        /// above.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveRunningSerialDefaults(Business.Data.defaults itm);

        /// <summary>
        /// The argument order differs from the other saves. The int type and a single query string
        /// come before the entity, and there is no follow-up query.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveBackupDetails(int type, string query, Business.Data.Backup_details BackupDetails);


        /// <summary>
        /// Sends a whole list of SystemParameter entries in one request, between the delete and
        /// follow-up queries.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveSystemParameter(string deleteQuery, List<Business.Data.SystemParameter> SystemParameter, string postExecutionQuery);

        /// <summary>
        /// The AuditOperations type from Constants is part of the message, so client and service
        /// must agree on its members. descrition defaults to an empty string only for direct
        /// callers of this interface.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool AuditTrialSave(string shortNote, Constants.AuditOperations auditOperation, string descrition="");

        /// <summary>
        /// Price, tax and payment mode saves take an int saveType and the entity, with no query
        /// strings at all.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SavePriceInformationMaster(int saveType, Business.Data.Price_Informations selectedPriceInformations);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveTaxInformationMaster(int saveType, Business.Data.Tax_Informations selectedTaxInformations);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveEmailSettings(Business.Data.Email_Settings emailSettings);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveSMSSettings(Business.Data.SMS_Settings smsSettings);

        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SavePaymentMode(int saveType, Business.Data.Payment_mode selectedSalesPaymentMode);

        #region CUSTOM FIELD
        /// <summary>
        /// Sends the full list of custom field entries in one call, with no delete or follow-up
        /// query.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveCustomField(List<Business.Data.Custom_field_master> customfieldmasterColl);
        #endregion
        #region Data Exchange
        /// <summary>
        /// The template header and its detail list arrive together, with saveType last.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveFileTemplateInfo(Business.Data.FileTemplate fileTemplate, List<Business.Data.FileTemplateDetails> templateDetails, int saveType);
        #endregion

        #region Label
        /// <summary>
        /// Sends the whole label list in one request.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveLabelInfo(List<Label_Info> labelInfo);

        /// <summary>
        /// Takes only a DateTime period and returns a bool.
        /// </summary>
        [OperationContract]
        [FaultContract(typeof(Exception))]
        bool SaveFinancialYear(DateTime period);
        #endregion
        #endregion
        #endregion

    }

    /// <summary>
    /// Only four distinct values exist, 0 to 3, because each alias shares a value with one of them.
    /// A switch can hold just one case label per value, so writing both case Added and case ADD
    /// does not compile. ToString on an aliased value may produce either of its names, so the text
    /// form is not a dependable key.
    /// </summary>
    public enum InventoryItemAction
    {
        /// <summary>
        /// Zero is the default of the enum, so an unset field or array slot of this type reads as
        /// Added. ADD and Insert are equal to it.
        /// </summary>
        Added = 0,
        /// <summary>
        /// Updated is the one value with no alias name.
        /// </summary>
        Updated = 1,
        Deleted = 2,
        /// <summary>
        /// Refresh and Loaded are the same value, so code comparing against either matches both.
        /// </summary>
        Refresh = 3,
        // the same actions under the names other callers use
        ADD = Added, Insert = Added, DELETE = Deleted, Loaded = Refresh
    }         
}
