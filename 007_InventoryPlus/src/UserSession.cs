/*
 * Carries a logged-in user's id, branch, default location, contact, culture, theme, printer and
 * role names, all set through its constructor.
 */
using Business.Data;
using DevExpress.Xpo;



internal partial class UserSession
{
    public long Id { get; set; }
    public string Username { get; set; }
    public string Email { get; set; }
    public string LocalCulture { get; set; }
    public string SelectedTheme { get; set; }
    public string Printer { get; set; }

    public long Default_Loc_Id { get; set; }
    public long Branch_Id { get; set; }
    public string[] Roles { get; set; }

    /// <summary>
    /// localTheme is stored in SelectedTheme and localPrinter in Printer. Roles is kept as given,
    /// so it stays null when the caller passes null.
    /// </summary>
    public UserSession(long UserId, long branch_Id, long loc_id, string username, string email, string localCulture, string localTheme, string localPrinter, string[] roles)
    {
        Id = UserId;
        Default_Loc_Id = loc_id;
        Branch_Id = branch_Id;
        Printer = localPrinter;
        Roles = roles;
        SelectedTheme = localTheme;
        Username = username;
        LocalCulture = localCulture;
        Email = email;
    }
}
