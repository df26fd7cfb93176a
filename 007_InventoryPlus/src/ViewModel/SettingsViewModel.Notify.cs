using System;
using System.Linq.Expressions;

namespace InventoryPlus.ViewModel
{
    public partial class SettingsViewModel
    {
        /// <summary>The change notification the setters raise as RaisePropertyChanged(x => x.Property).</summary>
        protected void RaisePropertyChanged<TProperty>(Expression<Func<SettingsViewModel, TProperty>> property)
            => RaisePropertyChanged(((MemberExpression)property.Body).Member.Name);
    }
}
