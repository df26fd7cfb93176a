// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCBackup   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCBackup {
    // whether the backup slot (1, 2 or 3) is ticked (its check box ScheduleCheck1..3)
    internal bool IsScheduleSelected(string slot) => (FindName("ScheduleCheck" + slot) as System.Windows.Controls.CheckBox)?.IsChecked == true;   // UCBackup.xaml.cs:428, UCBackup.xaml.cs:434, UCBackup.xaml.cs:440
}
}
