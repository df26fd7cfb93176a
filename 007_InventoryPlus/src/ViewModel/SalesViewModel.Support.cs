using System.Runtime.CompilerServices;
using DevExpress.Mvvm;

namespace InventoryPlus.ViewModel
{
    /// <summary>What the outlined helpers of SalesViewModel.PrintAndReset.cs need from the view model.</summary>
    public partial class SalesViewModel : BindableBase
    {
        /// <summary>Raises the change notice of the named property (for the helpers outside the class).</summary>
        internal void RaisePropertyChangedByName(string propertyName)
        {
            RaisePropertyChanged(propertyName);
        }

        /// <summary>The dynamic call sites SalesViewModel.PrintAndReset.cs creates once and reuses.</summary>
        private static class DynamicCallSites
        {
            public static CallSite<System.Action<CallSite, SalesViewModel, object, object>> AssignOwnerSite;
            public static CallSite<System.Func<CallSite, object, object>> ObjectReadSite;
            public static CallSite<System.Func<CallSite, object, object>> ObjectWriteSite;
        }
    }
}
