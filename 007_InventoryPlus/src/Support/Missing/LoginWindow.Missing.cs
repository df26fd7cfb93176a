// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers).
// OWN:InventoryPlus.Views.LoginWindow   sites: LoginWindow.xaml.cs:329
namespace InventoryPlus.Views {
partial class LoginWindow {
    // the login model's error text: the messages of the exception and of its inner exceptions, one after another
    static class Model {
        internal static string GetDetailedMeesage(System.Exception ex) {   // LoginWindow.xaml.cs:329
            var text = new System.Text.StringBuilder();
            for (var e = ex; e != null; e = e.InnerException) { if (text.Length > 0) text.Append(' '); text.Append(e.Message); }
            return text.ToString();
        }
    }
}
}
