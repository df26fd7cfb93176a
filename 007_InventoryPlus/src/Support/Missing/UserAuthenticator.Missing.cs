// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:UserAuthenticator   sites: 
partial class UserAuthenticator {
    // exists? Authenticate
    public void Authenticate() { }   // MainWindow.InitialLoading.cs:207
    // signs the user out of this run's principal (after a password change; before switching the financial year)
    public void Logout() => (System.Threading.Thread.CurrentPrincipal as CustomPrincipal)?.Logout();   // UsersPassword_Change.xaml.cs:57
    public void LogOut() => Logout();   // MainWindow.LoginAndYearSwitch.xaml.cs:80
    // the users query: every user; the password is checked afterwards, in Authenticate
    public string userWithoutPass() => "SELECT * FROM Users";   // UserAuthenticator.cs:17
}
