// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Customer_Master
    {
        public decimal? Accessable_Value { get; set; }
        public string Address { get; set; }
        public string City { get; set; }
        public string Country_name { get; set; }
        public string CustomerArea { get; set; }
        public string CustomerCity { get; set; }
        public long CustomerID { get; set; }
        public long CustomerMasterId { get; set; }
        public string CustomerMobile { get; set; }
        public string CustomerName { get; set; }
        [Dapper.NotMapped] public string customerName { get => CustomerName; set => CustomerName = value; }
        public string CUSTOMERNO { get; set; }
        public string CustomerNumber { get; set; }
        public string CustomerPIN { get; set; }
        public string CustomerPhone { get; set; }
        public long CustomerRNO { get; set; }
        public string CustomerState { get; set; }
        public string CustomerType { get; set; }
        public long Customer_Id { get; set; }
        public long Customer_Master_S { get; set; }
        public string Customer_Name { get; set; }
        [Dapper.NotMapped] public string customer_name { get => Customer_Name; set => Customer_Name = value; }
        [Dapper.NotMapped] public string Customer_name { get => Customer_Name; set => Customer_Name = value; }
        public DateTime? DateOfBirth { get; set; }
        public string DefaultCurrency { get; set; }
        public string Default_TransType { get; set; }
        public string EST_Examination_Type { get; set; }
        public string EST_Glass_Type { get; set; }
        public string EST_Glasstype_FNV { get; set; }
        public string EST_Glasstype_Hardcoat { get; set; }
        public string EST_Glasstype_Infocus { get; set; }
        public string EST_Glasstype_OthersMonoFocal { get; set; }
        public string EST_Glasstype_OthersProgessive { get; set; }
        public string EST_Glasstype_Photocopy { get; set; }
        public string EST_Model { get; set; }
        public string EST_Nature_Type { get; set; }
        public string EST_Type { get; set; }
        public string EST_Workoutype_CR_White { get; set; }
        public string EST_Workoutype_Contact_Lens { get; set; }
        public string EST_Workoutype_Contact_Lens_Trial { get; set; }
        public string EST_Workoutype_Crown { get; set; }
        public string EST_Workoutype_Infocus { get; set; }
        public string EST_Workoutype_OtherMonofocal { get; set; }
        public string EST_Workoutype_OtherProgressive { get; set; }
        public string EST_Workoutype_Photocopy { get; set; }
        public string email { get; set; }
        [Dapper.NotMapped] public string Email { get => email; set => email = value; }
        public string EmailID { get; set; }
        public static Business.Data.Customer_Master Empty { get; set; }
        public decimal? EnablesecondaryPrice { get; set; }
        public string Est_WorkOut_type { get; set; }
        public string FirstName { get; set; }
        public string FullName { get; set; }
        public string GenderSexJSON { get; set; }
        public string Gst_number { get; set; }
        public long ID { get; set; }
        public string Label { get; set; }
        public string LastName { get; set; }
        [Dapper.NotMapped] public Business.Data.Heads LedgerID { get; set; }
        public decimal? MarketProfendAmt { get; set; }
        public string Mobile { get; set; }
        public string Name { get; set; }
        public string Phone { get; set; }
        public string Photo { get; set; }
        public long RecId { get; set; }
        public string Register_No { get; set; }
        public string State_name { get; set; }
        public string cptype { get; set; }
        public string cusaddress { get; set; }
        public long cusid { get; set; }
        public string cusname { get; set; }
        public string customer_display_name { get; set; }
        public string entryuser { get; set; }
        public long head_id { get; set; }
        public long item_Id { get; set; }
        public string object_name { get; set; }
        public string operating_location { get; set; }
        public string paporcpname { get; set; }
        public string phone1 { get; set; }
    }
}
