// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.ItemsUnits   sites: 
namespace InventoryPlus.Views {
partial class ItemsUnits {
    internal ViewModel2Group ViewModel2 { get; set; } = new ViewModel2Group();   // ItemsUnits.xaml.cs:108, ItemsUnits.xaml.cs:137, ItemsUnits.xaml.cs:167
    public partial class ViewModel2Group {
        public SaveStatusGroup SaveStatus { get; set; } = new SaveStatusGroup();
        public partial class SaveStatusGroup {
            public dynamic CREATE { get; set; }
            public dynamic DELETE { get; set; }
            public dynamic UPDATE { get; set; }
        }
    }
}
}
