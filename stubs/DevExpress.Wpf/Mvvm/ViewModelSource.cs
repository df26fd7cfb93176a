// Stand-in for DevExpress.Mvvm.POCO.ViewModelSource (DevExpress MVVM Framework), written from the calls in
// 007_InventoryPlus: makes the view model through the given factory (no generated proxy class).
using System;
using System.Linq.Expressions;

namespace DevExpress.Mvvm.POCO
{
    public static class ViewModelSource
    {
        public static T Create<T>() where T : class, new() => new T();

        public static T Create<T>(Expression<Func<T>> constructorExpression) where T : class
        {
            return constructorExpression.Compile()();
        }
    }
}
