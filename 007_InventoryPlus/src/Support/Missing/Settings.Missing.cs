// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Properties.Settings   sites: 
namespace InventoryPlus.Properties {
partial class Settings {
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("2000-01-01")] public System.DateTime BackupNotificationDate { get => (System.DateTime)this["BackupNotificationDate"]; set => this["BackupNotificationDate"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string CompanyName { get => (string)this["CompanyName"]; set => this["CompanyName"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("0")] public Business.Data.Constants.DataBaseType DataBase_Type { get => (Business.Data.Constants.DataBaseType)this["DataBase_Type"]; set => this["DataBase_Type"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string DBConnectionString { get => (string)this["DBConnectionString"]; set => this["DBConnectionString"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("False")] public bool Does_BackupNotification { get => (bool)this["Does_BackupNotification"]; set => this["Does_BackupNotification"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string Language { get => (string)this["Language"]; set => this["Language"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string Last_LoggedIn_User { get => (string)this["Last_LoggedIn_User"]; set => this["Last_LoggedIn_User"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("2000-01-01")] public System.DateTime lastBackUp { get => (System.DateTime)this["lastBackUp"]; set => this["lastBackUp"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("2000-01-01")] public System.DateTime lastLogin { get => (System.DateTime)this["lastLogin"]; set => this["lastLogin"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string Themes { get => (string)this["Themes"]; set => this["Themes"] = value; }
    [System.Configuration.UserScopedSetting][System.Configuration.DefaultSettingValue("")] public string TransferPath { get => (string)this["TransferPath"]; set => this["TransferPath"] = value; }
}
}
