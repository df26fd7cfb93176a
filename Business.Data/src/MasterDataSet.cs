// The master data of the open company, as RepositoryService.GetMasterdata reads it; the other names its callers use for
// the same lists point at the ones it fills.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class MasterDataSet
    {
        [Dapper.NotMapped] public Business.Data.Backup_details BackupDetails { get => Backup_details; set => Backup_details = value; }
        public Business.Data.Backup_details Backup_details { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Branch_Info> BranchInfo { get => Branch_Info; set => Branch_Info = value; }
        [Dapper.NotMapped] public List<Business.Data.Branch_Info> branch_info { get => Branch_Info; set => Branch_Info = value; }
        public List<Business.Data.Branch_Info> Branch_Info { get; set; } = new List<Business.Data.Branch_Info>();
        [Dapper.NotMapped] public Business.Data.Backup_details CBackupdetails { get => Backup_details; set => Backup_details = value; }
        [Dapper.NotMapped] public List<Business.Data.Custom_field_master> CCustom_field_masterColl { get => Custom_field_master; set => Custom_field_master = value; }
        [Dapper.NotMapped] public Business.Data.Email_Settings CEmail_Settings { get => Email_Settings; set => Email_Settings = value; }
        [Dapper.NotMapped] public List<Business.Data.Price_Informations> CPriceInformationsColl { get => Price_Informations; set => Price_Informations = value; }
        [Dapper.NotMapped] public List<Business.Data.Reports_Info> CReports_InfoColl { get => Reports_Info; set => Reports_Info = value; }
        [Dapper.NotMapped] public Business.Data.SMS_Settings CSMS_Settings { get => SMS_Settings; set => SMS_Settings = value; }
        [Dapper.NotMapped] public List<Business.Data.Tax_Informations> CTaxInformationsColl { get => Tax_Informations; set => Tax_Informations = value; }
        [Dapper.NotMapped] public Business.Data.company CompanySettings { get => company; set => company = value; }
        [Dapper.NotMapped] public List<Business.Data.Custom_field_master> CustomFieldMaster { get => Custom_field_master; set => Custom_field_master = value; }
        public List<Business.Data.Custom_field_master> Custom_field_master { get; set; } = new List<Business.Data.Custom_field_master>();
        [Dapper.NotMapped] public Business.Data.defaults DefaultSettings { get => defaults; set => defaults = value; }
        [Dapper.NotMapped] public Business.Data.Email_Settings EmailSettings { get => Email_Settings; set => Email_Settings = value; }
        public Business.Data.Email_Settings Email_Settings { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Label_Info> LabelInfo { get => Label_Info; set => Label_Info = value; }
        [Dapper.NotMapped] public List<Business.Data.Label_Info> LabelInfos { get => Label_Info; set => Label_Info = value; }
        public List<Business.Data.Label_Info> Label_Info { get; set; } = new List<Business.Data.Label_Info>();
        [Dapper.NotMapped] public List<Business.Data.Layout_Info> LayoutInfo { get => Layout_Info; set => Layout_Info = value; }
        [Dapper.NotMapped] public List<Business.Data.Layout_Info> LayoutInfos { get => Layout_Info; set => Layout_Info = value; }
        public List<Business.Data.Layout_Info> Layout_Info { get; set; } = new List<Business.Data.Layout_Info>();
        [Dapper.NotMapped] public List<Business.Data.Layout_Info> Layout_Infos { get => Layout_Info; set => Layout_Info = value; }
        public List<Business.Data.Locations> Locations { get; set; } = new List<Business.Data.Locations>();
        [Dapper.NotMapped] public List<Business.Data.Locations> locations { get => Locations; set => Locations = value; }
        [Dapper.NotMapped] public List<Business.Data.Payment_mode> PaymentMode { get => Payment_modes; set => Payment_modes = value; }
        [Dapper.NotMapped] public List<Business.Data.Payment_mode> PaymentModes { get => Payment_modes; set => Payment_modes = value; }
        [Dapper.NotMapped] public List<Business.Data.Payment_mode> Payment_Mode { get => Payment_modes; set => Payment_modes = value; }
        [Dapper.NotMapped] public List<Business.Data.Payment_mode> payment_mode { get => Payment_modes; set => Payment_modes = value; }
        public List<Business.Data.Payment_mode> Payment_modes { get; set; } = new List<Business.Data.Payment_mode>();
        [Dapper.NotMapped] public List<Business.Data.Price_Informations> PriceInformations { get => Price_Informations; set => Price_Informations = value; }
        [Dapper.NotMapped] public List<Business.Data.Price_Informations> Price_Info { get => Price_Informations; set => Price_Informations = value; }
        public List<Business.Data.Price_Informations> Price_Informations { get; set; } = new List<Business.Data.Price_Informations>();
        [Dapper.NotMapped] public List<Business.Data.Reports_Info> ReportsInfo { get => Reports_Info; set => Reports_Info = value; }
        public List<Business.Data.Reports_Info> Reports_Info { get; set; } = new List<Business.Data.Reports_Info>();
        [Dapper.NotMapped] public Business.Data.SMS_Settings SMSSettings { get => SMS_Settings; set => SMS_Settings = value; }
        [Dapper.NotMapped] public Business.Data.SMS_Settings SmsSettings { get => SMS_Settings; set => SMS_Settings = value; }
        public Business.Data.SMS_Settings SMS_Settings { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Sync_Module> SyncModules { get => Sync_Module; set => Sync_Module = value; }
        public List<Business.Data.Sync_Module> Sync_Module { get; set; } = new List<Business.Data.Sync_Module>();
        public List<Business.Data.SystemParameter> SystemParameters { get; set; } = new List<Business.Data.SystemParameter>();
        [Dapper.NotMapped] public List<Business.Data.Tax_Informations> TaxInformations { get => Tax_Informations; set => Tax_Informations = value; }
        public List<Business.Data.Tax_Informations> Tax_Informations { get; set; } = new List<Business.Data.Tax_Informations>();
        public List<Business.Data.Heads> banks { get; set; }
        public long branchId { get; set; }
        public Business.Data.company company { get; set; }
        public Business.Data.defaults defaults { get; set; }
        [Dapper.NotMapped] public List<Business.Data.SystemParameter> system_parameter { get => SystemParameters; set => SystemParameters = value; }
    }
}
