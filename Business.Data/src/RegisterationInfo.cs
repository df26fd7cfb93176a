// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class RegisterationInfo
    {
        public string AgentCode { get; set; }
        public string BusinessEntity { get; set; }
        public string CompanyRegNo { get; set; }
        public string CUSTOMER_NAME { get; set; }
        public string CertificateNo { get; set; }
        public string CompanyName { get; set; }
        [Dapper.NotMapped] public string companyname { get => CompanyName; set => CompanyName = value; }
        public Business.Data.Constants.DataBaseType DataBaseType { get; set; }
        public DateTime Date { get; set; }
        public string Email { get; set; }
        public string EmailTo { get; set; }
        public string Emailcc { get; set; }
        public DateTime EndDat { get; set; }
        public DateTime? ExpireDate { get; set; }
        public string FRegDat { get; set; }
        public int ICN { get; set; }
        public long Id { get; set; }
        public bool InMigration { get; set; }
        public bool IsAgent { get; set; }
        public bool IsEmailEnabled { get; set; }
        public bool IsThirdPartyAgent { get; set; }
        public DateTime? LicenseExpiryDateTime { get; set; }
        public string LicenseKey { get; set; }
        public string LicenseType { get; set; }
        public int MaxNumberofLicensedClients { get; set; }
        public long MaxUserCount { get; set; }
        public long MembershipType { get; set; }
        public DateTime? MemeberShipUpto { get; set; }
        public string Plan { get; set; }
        public string RegistrationCode { get; set; }
        public string RegistrationKey { get; set; }
        public string RegistrationNumber { get; set; }
        public int RegistrationType { get; set; }
        public string RowKey { get; set; }
        public string SerialKey { get; set; }
        public string Status { get; set; }
        public int SupportType { get; set; }
        public string UserName { get; set; }
        public string code { get; set; }
        public string computername { get; set; }
        public string country { get; set; }
        public long days { get; set; }
        public DateTime? fromDate { get; set; }
        public string region { get; set; }
        public DateTime? registerDate { get; set; }
        public string serialno { get; set; }
        public int system { get; set; }
        public string systemkey { get; set; }
        public DateTime? toDate { get; set; }
    }
}
