/*
 * Builds the rows that feed a printed sales bill, one row for each line in SalesInvoice. Each row
 * carries that line's item data plus header, customer, company, broker and payment values, which
 * repeat on every row. Before the loop, a customer who is not the temporary head, has paid less
 * than the header's net amount and is not being edited gets a balance update through the master
 * data service. The debit and credit it returns are written back onto customerHead, so every row
 * prints the updated balances. SelectedSalesHeader, customerHead and SalesInvoice must be set
 * before the call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Printing;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using DevExpress.Xpo;
using InventoryPlus.Service;
using InventoryPlusPlugIn;
using ModelBase.Services;
using DevExpress.Xpf.Grid.HierarchyPresentation;
using NLog;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        public List<PrintSales_Bill> getBillDetails()
        {
            // Stays empty, and is returned empty, when SalesInvoice has no lines.
            List<PrintSales_Bill> alBillData = new List<PrintSales_Bill>();
            // Declared outside the loop and reassigned from each sales line.
            Items item = null;
            decimal balanceAmount = 0, Mrp = 0;

            // Comparing against the temporary head decides whether the balance update runs and
            // sets IsRegularCustomer on every row.
            bool isTempCustomer = customerHead == ServiceFactory.MasterData.GetTempHead();

            // Free-quantity lines are left out, so net amounts of 100 and 50 plus a free line of
            // 20 give 150.
            decimal total = SalesInvoice.Where(x => !x.IsFreeQty).Sum(y => y.Net_amt);
            // Counts every payment, receipts and non-receipts alike, and feeds the shortfall test,
            // the balance update and the printed balance.
            decimal paidTotal = SelectedSalesHeader.Sales_payment.Sum(x => x.paidamount);

            // With a net amount of 1000 and payments of 600 the test passes; full payment, a
            // temporary customer or edit mode skips the update.
            if (!isTempCustomer && paidTotal < SelectedSalesHeader.Net_amt && !IsEdit)
            {
                // Filled with a credit and a debit, then replaced by whatever the service returns.
                General_Ledger UpdateBalance = new General_Ledger();
                // Only a "Re Warehouse" contact with a positive balance takes this branch.
                if (string.Equals(customerHead.Contact_type, "Re Warehouse") && customerHead.Balance_amt > 0)
                {
                    // A balance of 800 and payments of 300 give a credit of 500.
                    UpdateBalance.Credit = customerHead.Balance_amt - paidTotal;
                    // A missing net amount counts as zero here and in the other branch.
                    UpdateBalance.Debit = SelectedSalesHeader.Net_amt ?? 0;
                }
                else
                {
                    // The paid total becomes the credit, so 300 paid gives a credit of 300.
                    UpdateBalance.Credit = paidTotal;
                    // A balance of 1500 against a net amount of 1000 gives a debit of 500.
                    UpdateBalance.Debit = customerHead.Balance_amt - (SelectedSalesHeader.Net_amt ?? 0);
                }
                // The returned object supplies the values written back below, not the one just
                // built.
                UpdateBalance = ServiceFactory.MasterData.UpdateBalance(UpdateBalance);

                // These two fields are later printed as RetailerOBBalanceAmt and RetailerOBCredit.
                customerHead.Balance_amt = UpdateBalance.Debit;
                customerHead.Credit_amt = UpdateBalance.Credit;
            }
            // Built once, and the same instance is attached to every row.
            SalesMaster salesMaster = BuildSalesInvoice();
            // Company data is read once, and its name, GST-related and contact fields fill each
            // row.
            var company = GetCompanyData();

            foreach (Sales_Ledger salesLine in SalesInvoice)
            {
                // Item data on the row (category, class, model, style, state, units, rates) is
                // read through this reference.
                item = salesLine.Items;
                string RawLogo = "", Stamp = "";
                // Location address and name are joined with nothing between them, and the result
                // also fills LocationAdd.
                string Address = string.Concat(Functions.GetLocationAddress(), Functions.GetLocationName());
                // For "VAN Sales" the TIN is looked up by the header's location; any other sales
                // type prints the fixed cash invoice value.
                string ReTinNo = SalesType == "VAN Sales" ? ServiceFactory.CompanyLocationSrv.GetRetinnoByCompanyLocationId(SelectedSalesHeader.LocationId) : ConstKeys.Cashinvno;
                string ReGstinNo = ServiceFactory.CompanyLocationSrv.GetCompanyGSTByCompanyLocationId(SelectedSalesHeader.LocationId);
                // The empty Brokerage fallback keeps the later BrokerCommissionType and
                // BrokerCommission reads from hitting a null.
                Brokerage vBroker = BrokerColl.Where(IsHeaderBrokerage).DefaultIfEmpty(new Brokerage()).FirstOrDefault();
                // No matching broker gives an empty name.
                string Brokername = BrokerColl.Where(IsHeaderBrokerageMatch).Select(x => x.Broker_name).DefaultIfEmpty("").FirstOrDefault();

                // RawLogo and Stamp are set here for every line, so their empty initial values
                // never reach a row.
                RawLogo = Functions.SetLogoPath("LogoRaw", Functions.GetLocationLogoPath());
                // A missing stamp path is passed through as an empty string.
                Stamp = Functions.SetLogoPath("LogoCompanyStamp", !string.IsNullOrEmpty(Functions.GetLocationStampPath()) ? Functions.GetLocationStampPath() : "");

                // Stays 5 when no unit type matches the header's UId.
                float? Tax_Per = 5;
                string Slmancode = "";
                // Fetches the full unit type list on every line and keeps the first entry whose Id
                // matches the header's UId.
                var unitType = ServiceFactory.Inventory.GetUnitType(false).Where(x => x.Id == SelectedSalesHeader.UId).FirstOrDefault();
                if (unitType != null)
                {
                    Slmancode = unitType.StateCode();
                    Tax_Per = unitType.TaxPertype();
                }
                // Supplies both the bank name and the bank details printed on the row.
                StateBankDetails StateBank = company.StateBankPrint();
                string PanNo = company.Pan_number;
                string ECCNo = null;


                // Starts as cash and switches to cheque only when PaymentType matches the cheque
                // constant exactly.
                string PayType = ConstKeys.Cash;

                if (string.Equals(PaymentType, ConstKeys.ChequeString))
                    PayType = ConstKeys.ChequeString;

                // The first payment mode accepted by the HasPaymentForMode predicate supplies its
                // payment type; if none is accepted, the cash or cheque value above is kept.
                PayType = ServiceFactory.MasterData.GetPaymentModes(false).Where(HasPaymentForMode).Select(x => x.Payment_type).DefaultIfEmpty(PayType).FirstOrDefault();

                // Reset on each line so a line whose item has no rates prints 0 instead of the
                // previous line's value.
                Mrp = 0;
                // Header-level and the same on every row: a net amount of 1000 with 600 paid gives
                // 400.
                balanceAmount = (SelectedSalesHeader.Net_amt ?? 0) - paidTotal;
                if (item.Item_rates.Count > 0)
                {
                    // Takes the Value of the last rate in collection order.
                    Mrp = item.Item_rates.LastOrDefault().Value;
                }

                // CBoxName takes the second '/'-separated part of the item name, so "Shirt/Box12"
                // gives "Box12" and a name without '/' gives "". discountpaid sums non-receipt
                // payments, RetailerPaidAmount sums receipt payments, and OldDiffAmt is the
                // non-free total minus non-receipt payments. MRP and WSP read LSQty and WSQty from
                // the last rate, or 0 when there are no rates. For SessionCreateUser the name
                // prefix is looked up by Create_user, while the name uses Session_id when it is
                // set and Create_user otherwise; when both ids are zero the field is empty.
                alBillData.Add(new PrintSales_Bill
                {
                    SalesMaster = salesMaster,
                    Address = Address,
                    BankDetails = StateBank.Bank,
                    Pan = PanNo,
                    Ecc = ECCNo,
                    BillNo = SelectedSalesHeader.Bill_no,
                    BillDate = SelectedSalesHeader.Bill_date,
                    PlaceofSupply = SelectedSalesHeader.place_of_supply,
                    memono = salesLine.Sales_agent,
                    companyname = salesLine.Item_name,
                    Tax_Percent = Tax_Per,
                    ItemAddInfo = item.AdditionalInfo,
                    ItemCategory = item.Category.Category_name,
                    ItemClass = item.Class.Class_name,
                    ItemMRP = Mrp,
                    ItemModel = item.Model.Model_name,
                    ItemShortCode = item.Short_code,
                    ItemStyle = item.Style.Style_name,
                    Stateid = item.StateId,
                    statename = item.State.State_name,
                    sgname = item.State.Superior_state,
                    statecode = item.State.State_code,
                    supplyLocationAdd = SelectedSalesHeader.Supply_Location != null && !string.IsNullOrEmpty(SelectedSalesHeader.Supply_Location.Address.Street1) ? SelectedSalesHeader.Supply_Location.Address.Street1.ToString() : "",
                    supplyLocationName = SelectedSalesHeader.Supply_Location != null && !string.IsNullOrEmpty(SelectedSalesHeader.Supply_Location.Address.Location_id.Location_name) ? SelectedSalesHeader.Supply_Location.Address.Location_id.Location_name.ToString() : "",
                    LocationName = LocationsColl.Where(x => x.Id == salesLine.LocationId).Select(x => x.Location_name).DefaultIfEmpty("").FirstOrDefault(),
                    Qty = salesLine.Qty,
                    SalesmanName = salesLine.Sales_agent,
                    StateShortCode = item.State.Item_short_code,
                    Superior_state = item.State.Superior_state,
                    UnitName = item.Units.Unit_name,
                    LooseQty = item.Loose_qty,
                    PerTax = item.PerTax,
                    Cocde = salesLine.Item_code,
                    HSNCode = salesLine.HSNCode,
                    GrpName = ServiceFactory.Inventory.GetItemsGroupById(item.Group_id).Group_name,
                    CashorCreditCust = Functions.GetCashorCredCustString((SelectedSalesHeader.Cashorcredcust == true)),
                    Bill_Custom_One = 0,
                    Bill_Custom_Two = 0,
                    CBoxName = salesLine.Item_name.Split('/').ElementAtOrDefault(1) ?? "",
                    ItemMasterBarCode = item.Item_Masterbarcode,
                    Loadingcharges = salesLine.Loadingcharges,
                    Rate = salesLine.Rate,
                    Remarks = salesLine.Remarks,
                    RetailerAdd = customerHead.addressLocation.Address.Street1 != null ? customerHead.addressLocation.Address.Street1.ToString() : "",
                    RetailerEmail = customerHead.Email,
                    RetailerMobileNo = customerHead.Mobile_no,
                    RetailerName = customerHead.Name,
                    RetailerOBBalanceAmt = customerHead.Balance_amt,
                    RetailerOBBalanceCrDb = customerHead.Crdb.ToString(),
                    RetailerOBCredit = customerHead.Credit_amt,
                    RetailerPhoneNo = customerHead.PhoneNo,
                    RetailerTinNo = customerHead.TinNo1,
                    RetailerCSTNo = customerHead.CstNo1,
                    RetailerGSTNo1 = customerHead.Gstno1,
                    RetailerContactPerson = customerHead.Contact_person,
                    RetailerShortCode = customerHead.Retailer_shortcode,
                    RetailerPanNo = customerHead.PanNo,
                    RetailerDeclaration = customerHead.Declaration,
                    RetailerRegisterType = customerHead.Register.ToString(),
                    RetailerBankAccountNo = customerHead.BankAccountNo,
                    RetailerBankBranchName = customerHead.BankBranchName,
                    RetailerIFSCCode = customerHead.IFSCcode,
                    RetailerBankerName = customerHead.BankerName,
                    RetailerSTax = customerHead.ServiceTaxNo,
                    adddetails1 = ConstKeys.Stamps,
                    RetailerAdd2 = customerHead.addressLocation.Address.Street2 != null ? customerHead.addressLocation.Address.Street2.ToString() : "",
                    taxamt = salesLine.Tax_amt,
                    Discount = Discount,
                    discountpaid = SelectedSalesHeader.Sales_payment.Where(x => !x.IsReceipt).Sum(y => y.paidamount),
                    TxnId = SelectedSalesHeader.TxnId,
                    RetailerPaidAmount = SelectedSalesHeader.Sales_payment.Where(x => x.IsReceipt).Sum(x => x.paidamount),
                    OldDiffAmt = total - SelectedSalesHeader.Sales_payment.Where(x => !x.IsReceipt).Sum(x => x.paidamount),
                    CGSTTaxAmt = SelectedSalesHeader.CGSTTaxAmt,
                    SGSTTaxAmt = SelectedSalesHeader.SGSTTaxAmt,

                    Returns_amount = SelectedSalesHeader.Returns_amount,
                    Discount_per = SelectedSalesHeader.Discount_per,
                    AdditionalChargesAmt = String.IsNullOrEmpty(SelectedSalesHeader.AdditionalChargesAmt.StringValue()) ? 0 : SelectedSalesHeader.AdditionalChargesAmt,
                    RoundOff = SelectedSalesHeader.RoundOff,
                    CompanyName=company.Company_name,
                    CompanyTradename=company.Trade_name,
                    CompanyGSTNo= ReGstinNo,
                    CompanyTin= ReTinNo,
                    CompanyCSTNo=company.Cst_no,
                    CompanyEMAILId=company.Email_id,
                    CompanyOwner=company.Owner,
                    TermsandConditions = company.TermsCondition,
                    CashReceived = Counter_cash_received,
                    ReturnCash = Counter_cash_returned,
                    LocationAdd = Address,
                    PrintCashInvoiceSales = ServiceFactory.Inventory.GetPackingInfo(SelectedSalesHeader),
                    CashorCreditCustbool = SelectedSalesHeader.Cashorcredcust,
                    BanDetails = StateBank.BankDetails,
                    Stamps = Stamp,
                    RawLogo = RawLogo,
                    saleparty = PayType,
                    BrokerCommissionType = vBroker.CommissionType,
                    BrokerCommission = vBroker.Commission,
                    PaidAmount = paidTotal,
                    BalanceAmount = balanceAmount,
                    IsRegularCustomer = !isTempCustomer,
                    SalesType = this.SalesType,
                    LocalLocation = SalesType == "VAN Sales",
                    IsIndent = salesLine.IsIndent,
                    INDFrom = salesLine.From_Date,
                    INDTo = salesLine.To_Date,
                    MRP = item.Item_rates.LastOrDefault()?.LSQty ?? 0,
                    WSP = item.Item_rates.LastOrDefault()?.WSQty ?? 0,
                    TxnTagNo = salesLine.TagNo,
                    GrQty = salesLine.NoofPacks,
                    IsGst = SelectedSalesHeader.IsGST,
                    IGst = SelectedSalesHeader.IGSTTaxAmt,
                    SessionCreateUser = (SelectedSalesHeader.Session_id != 0 || SelectedSalesHeader.Create_user != 0) ? ServiceFactory.GeneralManager.UserRightProfileSrv.GetUserRightById(SelectedSalesHeader.Create_user).Person.NamePrefix + "" + ServiceFactory.GeneralManager.UserRightProfileSrv.GetUserRightById(SelectedSalesHeader.Session_id != 0 ? SelectedSalesHeader.Session_id : SelectedSalesHeader.Create_user).Person.Name : "",
                    SessionUpdateUser = (SelectedSalesHeader.Session_id != 0 || SelectedSalesHeader.Modified_user != 0) ? ServiceFactory.GeneralManager.UserRightProfileSrv.GetUserRightById(SelectedSalesHeader.Session_id != 0 ? SelectedSalesHeader.Session_id : SelectedSalesHeader.Modified_user).Person.NamePrefix + "" + ServiceFactory.GeneralManager.UserRightProfileSrv.GetUserRightById(SelectedSalesHeader.Session_id != 0 ? SelectedSalesHeader.Session_id : SelectedSalesHeader.Modified_user).Person.Name : "",
                    SaleableNetAmount = SelectedSalesHeader.SaleableNetAmount,
                    SaleReturnId = SelectedSalesHeader.sales_return_id,
                    IsCopy = SelectedSalesHeader.IsCopy,
                    CompanyLatitude=company.Latitude,
                    CompanyLongitude=company.Longitude
                });
            }
            // Rows come back in the same order as the lines of SalesInvoice.
            return alBillData;
        }
      
    }
}
