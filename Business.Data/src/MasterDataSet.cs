// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class MasterDataSet
    {
        public Business.Data.Backup_details BackupDetails { get; set; }
        public Business.Data.Backup_details Backup_details { get; set; }
        public List<Business.Data.Branch_Info> BranchInfo { get; set; } = new List<Business.Data.Branch_Info>();
        [Dapper.NotMapped] public List<Business.Data.Branch_Info> branch_info { get => Branch_Info; set => Branch_Info = value; }
        public List<Business.Data.Branch_Info> Branch_Info { get; set; } = new List<Business.Data.Branch_Info>();
        public Business.Data.Backup_details CBackupdetails { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Custom_field_master> CCustom_field_masterColl { get => Custom_field_master; set => Custom_field_master = value; }
        public Business.Data.Email_Settings CEmail_Settings { get; set; }
        public List<Business.Data.Price_Informations> CPriceInformationsColl { get; set; } = new List<Business.Data.Price_Informations>();
        public List<Business.Data.Reports_Info> CReports_InfoColl { get; set; } = new List<Business.Data.Reports_Info>();
        public Business.Data.SMS_Settings CSMS_Settings { get; set; }
        public List<Business.Data.Tax_Informations> CTaxInformationsColl { get; set; } = new List<Business.Data.Tax_Informations>();
        public Business.Data.company CompanySettings { get; set; }
        public List<Business.Data.Custom_field_master> CustomFieldMaster { get; set; } = new List<Business.Data.Custom_field_master>();
        public List<Business.Data.Custom_field_master> Custom_field_master { get; set; } = new List<Business.Data.Custom_field_master>();
        public Business.Data.defaults DefaultSettings { get; set; }
        public Business.Data.Email_Settings EmailSettings { get; set; }
        public Business.Data.Email_Settings Email_Settings { get; set; }
        public List<Business.Data.Label_Info> LabelInfo { get; set; } = new List<Business.Data.Label_Info>();
        public List<Business.Data.Label_Info> LabelInfos { get; set; } = new List<Business.Data.Label_Info>();
        public List<Business.Data.Label_Info> Label_Info { get; set; } = new List<Business.Data.Label_Info>();
        public List<Business.Data.Layout_Info> LayoutInfo { get; set; } = new List<Business.Data.Layout_Info>();
        public List<Business.Data.Layout_Info> LayoutInfos { get; set; } = new List<Business.Data.Layout_Info>();
        public List<Business.Data.Layout_Info> Layout_Info { get; set; } = new List<Business.Data.Layout_Info>();
        public List<Business.Data.Layout_Info> Layout_Infos { get; set; } = new List<Business.Data.Layout_Info>();
        public List<Business.Data.Locations> Locations { get; set; } = new List<Business.Data.Locations>();
        [Dapper.NotMapped] public List<Business.Data.Locations> locations { get => Locations; set => Locations = value; }
        public List<Business.Data.Payment_mode> PaymentMode { get; set; } = new List<Business.Data.Payment_mode>();
        public List<Business.Data.Payment_mode> PaymentModes { get; set; } = new List<Business.Data.Payment_mode>();
        public List<Business.Data.Payment_mode> Payment_Mode { get; set; } = new List<Business.Data.Payment_mode>();
        [Dapper.NotMapped] public List<Business.Data.Payment_mode> payment_mode { get => Payment_modes; set => Payment_modes = value; }
        public List<Business.Data.Payment_mode> Payment_modes { get; set; } = new List<Business.Data.Payment_mode>();
        public List<Business.Data.Price_Informations> PriceInformations { get; set; } = new List<Business.Data.Price_Informations>();
        public List<Business.Data.Price_Informations> Price_Info { get; set; } = new List<Business.Data.Price_Informations>();
        public List<Business.Data.Price_Informations> Price_Informations { get; set; } = new List<Business.Data.Price_Informations>();
        public List<Business.Data.Reports_Info> ReportsInfo { get; set; } = new List<Business.Data.Reports_Info>();
        public List<Business.Data.Reports_Info> Reports_Info { get; set; } = new List<Business.Data.Reports_Info>();
        public Business.Data.SMS_Settings SMSSettings { get; set; }
        [Dapper.NotMapped] public Business.Data.SMS_Settings SmsSettings { get => SMSSettings; set => SMSSettings = value; }
        public Business.Data.SMS_Settings SMS_Settings { get; set; }
        public List<Business.Data.Sync_Module> SyncModules { get; set; } = new List<Business.Data.Sync_Module>();
        public List<Business.Data.Sync_Module> Sync_Module { get; set; } = new List<Business.Data.Sync_Module>();
        public List<Business.Data.SystemParameter> SystemParameters { get; set; } = new List<Business.Data.SystemParameter>();
        public List<Business.Data.Tax_Informations> TaxInformations { get; set; } = new List<Business.Data.Tax_Informations>();
        public List<Business.Data.Tax_Informations> Tax_Informations { get; set; } = new List<Business.Data.Tax_Informations>();
        public List<Business.Data.Heads> banks { get; set; }
        public long branchId { get; set; }
        public Business.Data.company company { get; set; }
        public Business.Data.defaults defaults { get; set; }
        [Dapper.NotMapped] public List<Business.Data.SystemParameter> system_parameter { get => SystemParameters; set => SystemParameters = value; }
    }
}
