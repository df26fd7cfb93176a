// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers).
// OWN:InventoryPlus.Views.ItemsImport   sites: ItemsDetail.xaml.cs:549
namespace InventoryPlus.Views {
partial class ItemsImport {
    // the window's constructor (no piece of the first commit holds one; ItemsDetail opens `new ItemsImport()`): the markup, the
    // items view model Window_Loaded and the import use, the background worker btnImport_Click runs, and Window_Loaded itself
    public ItemsImport() {   // ItemsDetail.xaml.cs:549
        InitializeComponent();
        Vm = InventoryPlus.ViewModel.ViewModelFactory.GetItemDetailsViewModel();
        DataContext = Vm;
        bckBulkImporter = new System.ComponentModel.BackgroundWorker();
        Loaded += Window_Loaded;
    }
}
}
