// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:UserAuthenticator   sites: 
partial class UserAuthenticator {
    // exists? Authenticate
    public void Authenticate() { }   // MainWindow.3.cs:192
    public void Logout() { }   // UsersPassword_Change.xaml.cs:57
    public void LogOut() { }   // MainWindow.6.xaml.cs:80
    public string userWithoutPass() => default;   // UserAuthenticator.cs:17
}
