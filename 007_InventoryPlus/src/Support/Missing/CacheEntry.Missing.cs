// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.MasterDataService.CacheEntry   sites: 
namespace InventoryPlus.Service {
partial class MasterDataService {
partial class CacheEntry {
    // the parts of the cached set the getters read (null while nothing is cached)
    public System.Collections.Generic.List<Business.Data.Branch_Info> Branch_Info => MasterData?.branch_info;   // MasterDataService.cs:412, MasterDataService.cs:414
    public int CacheSize { get; set; }   // MasterDataService.cs:131
    public Business.Data.company Company => MasterData?.company;   // MasterDataService.cs:240, MasterDataService.cs:242
    public DatabaseSettingsGroup DatabaseSettings => MasterData == null ? null : new DatabaseSettingsGroup { Config = MasterData.defaults, SystemParameters = MasterData.system_parameter };   // MasterDataService.cs:282, MasterDataService.cs:286, MasterDataService.cs:326
    public partial class DatabaseSettingsGroup {
        public object Config { get; set; }
        public System.Collections.Generic.List<Business.Data.SystemParameter> SystemParameters { get; set; }
    }
    public System.Collections.Generic.List<Business.Data.Locations> Locations => MasterData?.locations;   // MasterDataService.cs:454, MasterDataService.cs:456
    public System.Collections.Generic.List<Business.Data.Payment_mode> Payment_Modes => MasterData?.payment_mode;   // MasterDataService.cs:370, MasterDataService.cs:372
    // keeps the loaded set as the cache, fresh from now
    public void SetMasterData(Business.Data.MasterDataSet masterData, System.Threading.CancellationToken cancellationToken) {   // MasterDataService.cs:158
        cancellationToken.ThrowIfCancellationRequested();
        MasterData = masterData;
        CachedAt = System.DateTime.Now;
    }
}
}
}
