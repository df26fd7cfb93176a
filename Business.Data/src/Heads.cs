// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Heads
    {
        public long Account_Id { get; set; }
        public long AcHeadId { get; set; }
        public long Account_Number { get; set; }
        public long? ACNO { get; set; }
        public string Address { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Alias { get; set; }
        public string AliasName { get; set; }
        public decimal? Balance { get; set; }
        public decimal? BalanceAmount { get; set; }
        public string BalanceType { get; set; }
        public decimal? Balance_amt { get; set; }
        public string BankAccountNo { get; set; }
        public string BankBranchName { get; set; }
        public string BankerName { get; set; }
        public decimal? Base_balance { get; set; }
        public string Base_transaction_type { get; set; }
        public long Cash_Cust_Id { get; set; }
        public string City { get; set; }
        public string Code { get; set; }
        public string Company { get; set; }
        public long CompanyId { get; set; }
        public string CompanyName { get; set; }
        public string Contact_person { get; set; }
        [Dapper.NotMapped] public string Contact_Person { get => Contact_person; set => Contact_person = value; }
        public string Contact_type { get; set; }
        public string Country { get; set; }
        public string CouponCode { get; set; }
        public string Crdb { get; set; }
        public DateTime? CreateDate { get; set; }
        public DateTime? CreatedTimestamp { get; set; }
        public long? Createdby { get; set; }
        public long Creator { get; set; }
        public decimal? Credit_Limit { get; set; }
        public int CreditDays { get; set; }
        public decimal? Credit_amt { get; set; }
        [Dapper.NotMapped] public decimal? credit_amt { get => Credit_amt; set => Credit_amt = value; }
        public string CstNo1 { get; set; }
        public string Customer_Code { get; set; }
        public string customer_display_name { get; set; }
        [Dapper.NotMapped] public long Customer_ID { get => CustomerID; set => CustomerID = value; }
        public string CustomField1 { get; set; }
        public string CustomField10 { get; set; }
        public string CustomField5 { get; set; }
        public string CustomField8 { get; set; }
        public string CustomField9 { get; set; }
        [Dapper.NotMapped] public Business.Data.Customer_Master CustomerDetails { get; set; }
        public long CustomerID { get; set; }
        public long CustomerKey { get; set; }
        public long CustomerMasterId { get; set; }
        public decimal? Deposit_amt { get; set; }
        public string DESCRIPTION { get; set; }
        public string Dc { get; set; }
        public string Declaration { get; set; }
        public string Email { get; set; }
        public string EmailAddress { get; set; }
        public string EmailID { get; set; }
        public string Fax { get; set; }
        public int Fld10b { get; set; }
        public string Fname { get; set; }
        public long GST_Number { get; set; }
        public long Group { get; set; }
        public long GroupId { get; set; }
        public long GroupRNo { get; set; }
        public long Group_Id { get; set; }
        public string Gstno1 { get; set; }
        public string HA_Name { get; set; }
        public string HAccounttype { get; set; }
        public long HEAD_ID { get; set; }
        [Dapper.NotMapped] public long Head_Id { get; set; }
        [Dapper.NotMapped] public long Head_id { get => HEAD_ID; set => HEAD_ID = value; }
        [Dapper.NotMapped] public long head_id { get => HEAD_ID; set => HEAD_ID = value; }
        [Dapper.NotMapped] public long Head_ID { get => HEAD_ID; set => HEAD_ID = value; }
        public long HeadID { get; set; }
        [Dapper.NotMapped] public long HeadId { get => HeadID; set => HeadID = value; }
        public string HeadName { get; set; }
        [Dapper.Key] public long HeadRNo { get; set; }
        public string HeadsCode { get; set; }
        public string HeadType { get; set; }
        public string Head_Name { get; set; }
        [Dapper.NotMapped] public string head_name { get => Head_Name; set => Head_Name = value; }
        public long Head_Number { get; set; }
        public string Head_Type { get; set; }
        [Dapper.NotMapped] public long Head_type { get; set; }
        public long Head_group { get; set; }
        public long Head_type_Sub_ID { get; set; }
        public string HeadsFCs { get; set; }
        public long HeadsID { get; set; }
        public string Heads_Name { get; set; }
        public long Heads_PKey { get; set; }
        public long Heads_uid { get; set; }
        public bool IBChequeStatus { get; set; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long id { get => ID; set => ID = value; }
        public string IDCOA { get; set; }
        public string IFSCcode { get; set; }
        public long IIDProperty { get; set; }
        public string Image { get; set; }
        public string IncludeFC { get; set; }
        public long Income_Tax_NO { get; set; }
        public int Is_Blacklisted { get; set; }
        public bool Is_itmwse_sls_exp { get; set; }
        public bool IsActive { get; set; }
        [Dapper.NotMapped] public bool isActive { get => IsActive; set => IsActive = value; }
        public bool IsCreditBalance { get; set; }
        public bool IsCreditCustomer { get; set; }
        public int IsDefault { get; set; }
        public bool IsDeleted { get; set; }
        public bool IsEditable { get; set; }
        public bool IsEmpty { get; set; }
        public bool IsModified { get; set; }
        public bool Is_Interstate { get; set; }
        public bool Is_Tax_3_Applicable { get; set; }
        public int LedgerId { get; set; }
        [Dapper.NotMapped] public long LedgerID { get; set; }
        public string LedgerName { get; set; }
        public long ledger_id { get; set; }
        public decimal Loyalty_Balance { get; set; }
        public string Mobile { get; set; }
        [Dapper.NotMapped] public string MobileNo { get => Mobile_no; set => Mobile_no = value; }
        public string MobileNoForSMS { get; set; }
        public string Mobile_no { get; set; }
        public string Mobile_number { get; set; }
        public long Modifier { get; set; }
        public DateTime? ModifyDate { get; set; }
        public string Name { get; set; }
        public string NameE { get; set; }
        public string Name_in_english { get; set; }
        public string OBType { get; set; }
        public long ObjLkUId { get; set; }
        public long ObjectType { get; set; }
        public decimal? OpeningBalance { get; set; }
        public string OpeningBalanceType { get; set; }
        public long PAN_Number { get; set; }
        public string PanNo { get; set; }
        public string Parent { get; set; }
        public long Parent_Id { get; set; }
        public long PartyID { get; set; }
        public string PartyName { get; set; }
        public string Payment_Type { get; set; }
        public string Phone { get; set; }
        public string PhoneNo { get; set; }
        public string Pincode { get; set; }
        public long? PriceInformationId { get; set; }
        public string PrintName { get; set; }
        public string Print_Name { get; set; }
        public long ROW_ID { get; set; }
        public string Register { get; set; }
        public string Retailer_shortcode { get; set; }
        public decimal? ServiceTaxNo { get; set; }
        public string Ship_Address1 { get; set; }
        public string Ship_Address2 { get; set; }
        public string Ship_City { get; set; }
        public string Ship_Pincode { get; set; }
        public string Ship_State { get; set; }
        public string State { get; set; }
        public string State_Code { get; set; }
        public string Status { get; set; }
        public string Str_head_code { get; set; }
        public string Text { get; set; }
        public string TIN { get; set; }
        public string TinNo1 { get; set; }
        public string Title { get; set; }
        public string Trader_Name { get; set; }
        public DateTime? UpdatedTimestamp { get; set; }
        public long? Updatedby { get; set; }
        public string _category { get; set; }
        public long _msId { get; set; }
        public Business.Data.AddressLocation addressLocation { get; set; } = new Business.Data.AddressLocation();
        public bool bAutoGenCode { get; set; }
        public bool bIsVisible { get; set; }
        public string cCOANo { get; set; }
        public string cCOANoProperty { get; set; }
        public string cCode { get; set; }
        public string cCouponCode { get; set; }
        public decimal? cGSTINNO { get; set; }
        public long company_Id { get; set; }
        [Dapper.NotMapped] public long company_id { get => company_Id; set => company_Id = value; }
        public long? created_by { get; set; }
        public DateTime? created_date { get; set; }
        public string custom_field_1 { get; set; }
        public string custom_field_2 { get; set; }
        public string custom_field_3 { get; set; }
        public string custom_field_4 { get; set; }
        public string custom_field_5 { get; set; }
        public string custom_field_6 { get; set; }
        public string custom_field_7 { get; set; }
        public string custom_field_8 { get; set; }
        public string customerguid { get; set; }
        public decimal? debit_amt { get; set; }
        public decimal? discount_vs_loyalty { get; set; }
        public string e_mail { get; set; }
        public string fld1 { get; set; }
        public string fld2 { get; set; }
        public string fld3 { get; set; }
        public string fld4 { get; set; }
        public string fld5 { get; set; }
        public string h_desc { get; set; }
        public long h_id { get; set; }
        public bool? has_subLedger { get; set; }
        public string hdsbalance { get; set; }
        public long hdsid { get; set; }
        public string head { get; set; }
        public long head_group_id { get; set; }
        public long iMasterID1 { get; set; }
        public bool isSubHead { get; set; }
        public int isroot { get; set; }
        public long item_id { get; set; }
        public string item_name { get; set; }
        public string java_record_id { get; set; }
        public string java_record_oid { get; set; }
        public long kHeadId { get; set; }
        public long ledid { get; set; }
        public string memo { get; set; }
        public decimal? opening_balance { get; set; }
        public DateTime? ref_header_date { get; set; }
        public string ref_header_id { get; set; }
        public string ref_header_no { get; set; }
        public string ref_header_sno { get; set; }
        public string ref_no { get; set; }
        public string ref_type { get; set; }
        public string shortcut { get; set; }
        public string sno { get; set; }
        public string status_name { get; set; }
        public string type { get; set; }
        public long under { get; set; }
        public long? updated_by { get; set; }
        public DateTime? updated_date { get; set; }
    }
}
