/*
 * Runs a user-management screen. At construction it loads every user, the access-right roles,
 * installed cultures, two security-question lists and the app themes. The selected user is the
 * shared state: setting SelectedItem rebuilds RoleColl and flags the roles that user holds, and
 * InsertUser or UpdateUser later read those flags back into the user's role list. SaveUser sends
 * the form to insert, update or soft delete and then resets it with NewUser. Each write sends SQL
 * text through RepositoryServiceRouter, queues a sync entry, may add an audit row and patches
 * UsersColl in memory. Separate methods sign a user in by name and password and change one user's
 * password, language or theme by id.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Web;
using DevExpress.Mvvm;
using NLog;
using InventoryPlus.Library;
using InventoryPlus.GeneralSettings;
using Common.Utilities;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Models;
using DevExpress.Mvvm.DataAnnotations;
using DevExpress.Xpf.Core.Serialization;
using System.Globalization;
using DevExpress.Xpf.Grid;
using Dapper;

#endregion

namespace InventoryPlus.ViewModel
{
    public class UsersViewModel : BindableBase
    {
        /// <summary>
        /// Shared logger. Each write method logs the exception with its details before rethrowing
        /// it.
        /// </summary>
        private static NLog.Logger log = NLog.LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Module number written into every AuditTrail row this class inserts. AuditTrial is the
        /// only reader.
        /// </summary>
        private const int UsersAuditModule = 14;
        #region Private Methods
        /// <summary>
        /// Rebuilds RoleColl from the AccessRights enum, which replaces any flags set earlier. It
        /// then sets IsEnabled on each entry whose name matches a role in the selected user's list,
        /// so the checkboxes mirror that user. InsertUser and UpdateUser read these flags back, so
        /// this must run whenever the selection changes.
        /// </summary>
        private void UpdateRoles()
        {
            LoadUserRole();

            // A user with a null or empty role list leaves RoleColl exactly as LoadUserRole built
            // it.
            if (selectedItem.UsersRole != null && selectedItem.UsersRole.Count > 0)
            {
                foreach (UsersRole item in selectedItem.UsersRole)
                {
                    if (item != null)
                    {
                        // Matching is by the role's name string, not by EnumId. A stored role
                        // whose name matches no enum member is ignored.
                        var role = RoleColl.Where(r => r.AccessRights == item.AccessRights).FirstOrDefault();
                        if (role != null)
                            role.IsEnabled = true;
                    }
                }
            }
        }
        #endregion

        #region Public Constructors
        /// <summary>
        /// Creating the view model immediately runs the user and role queries through OnLoad.
        /// </summary>
        public UsersViewModel()
        {
            this.OnLoad();
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Drives whether deleting is offered. The SelectedItem setter sets it true once a saved
        /// user (Id above zero) is picked, and OnLoad resets it to false.
        /// </summary>
        private bool deleteBtnEnable = false;
        public bool isDeleteBtnEnable
        {
            get
            {
                return deleteBtnEnable;
            }
            set
            {
                deleteBtnEnable = value;
                this.RaisePropertyChanged(() => this.isDeleteBtnEnable);
            }
        }

        /// <summary>
        /// List shown to the view. Insert, update and delete patch it by Id instead of reloading it
        /// from the repository.
        /// </summary>
        private ObservableCollection<Users> usersColl;
        public ObservableCollection<Users> UsersColl
        {
            get
            {
                return usersColl;
            }
            set
            {
                usersColl = value;
                this.RaisePropertyChanged(() => this.UsersColl);
            }
        }

        private Users selectedItem;
        public virtual Users SelectedItem
        {
            get
            {
                return selectedItem;
            }
            // A null value is ignored and the previous selection stays. Any other value is stored,
            // but only a saved user (Id above zero) triggers the extra steps. That user is
            // replaced by its DeepClone result, enables delete and rebuilds the roles. An unsaved
            // user with Id 0 is stored as passed. This setter never raises SelectedItem itself, so
            // callers such as NewUser do that.
            set
            {
                if (value == null) return;

                selectedItem = value;
                if (selectedItem.Id > 0)
                {
                    selectedItem = value.DeepClone();
                    isDeleteBtnEnable = true;
                    UpdateRoles();
                    // RoleColl and ThemeColl have setters that raise no notice, so the view is
                    // told here after UpdateRoles replaces RoleColl.
                    this.RaisePropertyChanged(() => this.RoleColl);
                    this.RaisePropertyChanged(() => this.LangColl);
                    this.RaisePropertyChanged(() => this.ThemeColl);
                }
            }
        }

        private ObservableCollection<UsersRole> roleColl;
        /// <summary>
        /// The setter raises no property change. Code that replaces this collection raises RoleColl
        /// itself, as SelectedItem and NewUser do.
        /// </summary>
        public ObservableCollection<UsersRole> RoleColl
        {
            get
            {
                return roleColl;
            }
            set
            {
                roleColl = value;
            }
        }
        /// <summary>
        /// Keyed by culture name, with the culture's native name as the value. LoadLanguage fills
        /// it.
        /// </summary>
        private Dictionary<string, string> langColl;
        public Dictionary<string, string> LangColl
        {
            get
            {
                return langColl;
            }
            set
            {
                langColl = value;
                this.RaisePropertyChanged(() => this.LangColl);
            }
        }

        /// <summary>
        /// The two question lists both use keys 1 to 6, but each key maps to a different question
        /// in each list.
        /// </summary>
        private Dictionary<int, string> securityQuestions1;
        public Dictionary<int, string> SecurityQuestions1
        {
            get
            {
                return securityQuestions1;
            }
            set
            {
                securityQuestions1 = value;
                this.RaisePropertyChanged(() => this.SecurityQuestions1);
            }
        }
        private Dictionary<int, string> securityQuestions2;
        public Dictionary<int, string> SecurityQuestions2
        {
            get
            {
                return securityQuestions2;
            }
            set
            {
                securityQuestions2 = value;
                this.RaisePropertyChanged(() => this.SecurityQuestions2);
            }
        }
        /// <summary>
        /// Language code given to users created by NewUser. Nothing in this class assigns it, so it
        /// stays null unless set from outside.
        /// </summary>
        private string defaultlanguage;
        public string DefaultLanguage
        {
            get
            {
                return defaultlanguage;
            }
            set
            {
                defaultlanguage = value;
            }
        }

        private Dictionary<string, string> themeColl;
        public Dictionary<string, string> ThemeColl
        {
            get
            {
                return themeColl;
            }
            set
            {
                themeColl = value;
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Roles, languages and questions are filled before the user query. Each user's role list
        /// is loaded only when the current identity holds the UserModule right; otherwise users
        /// keep whatever UsersRole GetUsers returned.
        /// </summary>
        public void OnLoad()
        {
            isDeleteBtnEnable = false;

            LoadUserRole();
            LoadLanguage();
            LoadSecurityQuestions();

            // An empty filter string is passed here. The other callers put a WHERE clause in the
            // same argument.
            UsersColl = new ObservableCollection<Users>(RepositoryServiceRouter.Instance.GetUsers("").ToList<Users>());

            if (AccessControlService.Instance.IsGranted(AccessRights.UserModule) == true)
            {
                // Runs one GetUsersRole query per user, so 40 users cost 40 extra queries.
                foreach (Users item in UsersColl)
                    item.UsersRole = RepositoryServiceRouter.Instance.GetUsersRole("WHERE UserID = " + item.Id).ToList();
            }

            this.ThemeColl = InventoryPlus.Library.Utility.Instance.GetAppTheme();
        }
        /// <summary>
        /// Builds the culture-name to native-name map. Names already present and the empty name are
        /// skipped, and an exception for one culture skips only that culture.
        /// </summary>
        private void LoadLanguage()
        {
            LangColl = new Dictionary<string, string>();

            // The flags combine specific cultures with installed Win32 cultures, so one name can
            // appear twice. ContainsKey keeps the first occurrence.
            foreach (var item in CultureInfo.GetCultures(CultureTypes.SpecificCultures | CultureTypes.InstalledWin32Cultures))
            {
                try
                {
                    if (!LangColl.ContainsKey(item.Name))
                        if (item.Name != "")
                            LangColl.Add(item.Name, item.NativeName);
                }
                catch (Exception ex)
                {
                }
            }
        }
        /// <summary>
        /// Creates one UsersRole per AccessRights member, storing its name and integer value,
        /// sorted by name rather than by value. ToList runs the query once, so RoleColl holds fixed
        /// objects whose IsEnabled flags UpdateRoles and the view then change.
        /// </summary>
        private void LoadUserRole()
        {
            var roles = Enum.GetValues(typeof(AccessRights)).Cast<AccessRights>()
                           .Select(role => new UsersRole
                           {
                               AccessRights = role.ToString(),
                               EnumId = (int)role
                           }).OrderBy(s => s.AccessRights);
            RoleColl = new ObservableCollection<UsersRole>(roles.ToList());
        }

        /// <summary>
        /// Both dictionaries are rebuilt from scratch on each call and both are raised afterwards.
        /// </summary>
        public void LoadSecurityQuestions()
        {
            SecurityQuestions1 = new Dictionary<int, string>();

            SecurityQuestions1.Add(1, "Which was the first company that you have worked for?");
            SecurityQuestions1.Add(2, "What was the first company that you work for?");
            SecurityQuestions1.Add(3, "What was your sibling's nickname?");
            SecurityQuestions1.Add(4, "In what city or town did your mother and father meet?");
            SecurityQuestions1.Add(5, "What is your best friend's dream car?");
            SecurityQuestions1.Add(6, "What is the name of your favorite fictional character?");

            SecurityQuestions2 = new Dictionary<int, string>();

            SecurityQuestions2.Add(1, "Who is your favorite actor, musician, or artist?");
            SecurityQuestions2.Add(2, "What is the name of your first pet?");
            SecurityQuestions2.Add(3, "What was your favorite place to visit as a child?");
            SecurityQuestions2.Add(4, "What's your favorite color?");
            SecurityQuestions2.Add(5, "In what city or town did your parents meet?");
            SecurityQuestions2.Add(6, "What is your favorite holiday?");

            this.RaisePropertyChanged(() => this.SecurityQuestions1);
            this.RaisePropertyChanged(() => this.SecurityQuestions2);
        }
        /// <summary>
        /// Roles are attached after the setter has run. The setter's UpdateRoles pass therefore
        /// used whatever UsersRole the GetUsers result carried, and RoleColl is not rebuilt from
        /// the list loaded here.
        /// </summary>
        public void GetCurrentLoggedInUser(long Id)
        {
            SelectedItem = RepositoryServiceRouter.Instance.GetUsers("WHERE Id=" + Id).FirstOrDefault();
            SelectedItem.UsersRole = RepositoryServiceRouter.Instance.GetUsersRole("WHERE UserID = " + Id).ToList();
        }
        /// <summary>
        /// Looks up the user whose Username and Password columns match the two arguments. It
        /// returns null when none match, and SelectedItem is then left unchanged. On a match the
        /// user becomes SelectedItem and gets its roles loaded. The returned object is the one the
        /// setter stored, which for a saved user is the DeepClone result.
        /// </summary>
        public Users GetUser(string name, string psw)
        {
            var user = RepositoryServiceRouter.Instance.GetUsers("WHERE Username = "+ name.Quote() + " AND Password = " + psw.Quote() + ";").FirstOrDefault();
            if (user == null) return null;
            SelectedItem = user;
            if (SelectedItem != null)
            {
                SelectedItem.UsersRole = RepositoryServiceRouter.Instance.GetUsersRole("WHERE UserID = " + SelectedItem.Id).ToList();
            }
            
            return SelectedItem;
        }

        /// <summary>
        /// Starts a blank form. The new user has Id 0, so the setter stores it without cloning and
        /// without touching the delete flag. UpdateRoles is therefore called here directly to reset
        /// RoleColl. The defaults mark the user active, set the expiry and two approval flags to 1
        /// and give a fixed theme name.
        /// </summary>
        public void NewUser()
        {
            SelectedItem = new Users()
            {
                LanguageCode = DefaultLanguage,
                Username = "",
                IsActive = 1,
                MonthlyExpiry = 1,
                ExpenseApproval = 1,
                PurchaseOrderApproval = 1,
                ThemeName = "Office2019White"
            };
            UpdateRoles();
            this.RaisePropertyChanged(() => this.SelectedItem);
            this.RaisePropertyChanged(() => this.RoleColl);
        }

        /// <summary>
        /// saveType 1 inserts, 2 updates and 3 deletes. Any other value saves nothing but still
        /// resets the form. If the chosen operation throws, the exception propagates and NewUser is
        /// skipped, so the form keeps its values.
        /// </summary>
        public void SaveUser(int saveType)
        {
            if (saveType == 1)
            {
                if (SelectedItem != null)
                    InsertUser();
            }
            else if (saveType == 2)
            {
                if (SelectedItem != null)
                    UpdateUser();
            }
            else if (saveType == 3)
            {
                if (SelectedItem != null)
                    DeleteUser();
            }
            NewUser();
        }

        /// <summary>
        /// An IsActive of 0 is forced to 1, so this path cannot create an inactive user. Creator,
        /// date and, when multiple branches are enabled, the branch are stamped before saving. The
        /// saved roles are the RoleColl entries the view left enabled.
        /// </summary>
        public void InsertUser()
        {
            try
            {
                if (SelectedItem.IsActive == 0)
                {
                    SelectedItem.IsActive = 1;
                }
                SelectedItem.CreatedBy = Utility.Instance.CurrentIdentity.Id;
                SelectedItem.CreatedDate = DateTime.Now;
                if (PropertySettings.Instance.EnableMultipleBranch)
                {
                    SelectedItem.BranchId = Utility.Instance.GetSelectedBranchId();
                }
                SelectedItem.UsersRole = RoleColl.Where(s => s.IsEnabled == true).ToList();
                // Called with false and an empty statement, whereas UpdateUser passes true
                // together with a DELETE of the old role rows. The returned value becomes the
                // user's Id.
                SelectedItem.Id = RepositoryServiceRouter.Instance.SaveUser(false, "", SelectedItem, "");
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());
                throw ex;
            }
            
            // Reached only when the save succeeded, since the catch rethrows. The list gains the
            // saved object, which now carries its new Id.
            SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Users, SyncOperations.Add, "");
            UsersColl.Add(SelectedItem);
        }

        /// <summary>
        /// Builds a statement that deletes the user's existing UsersRole rows and hands it to
        /// SaveUser with the user. Before that, the user's role list is replaced by the roles
        /// enabled in RoleColl, and each role is passed through UserHelper.UpdateUserRole with the
        /// user's Id.
        /// </summary>
        public void UpdateUser()
        {
            StringBuilder query = new StringBuilder();
            try
            {
                SelectedItem.ModifiedBy = Utility.Instance.CurrentIdentity.Id;
                SelectedItem.ModifiedDate = DateTime.Now;
                query.Append("DELETE FROM UsersRole WHERE UserID = " + SelectedItem.Id);

                SelectedItem.UsersRole = RoleColl.Where(s => s.IsEnabled == true).ToList();
                SelectedItem.UsersRole.ForEach(s => UserHelper.UpdateUserRole(s, SelectedItem.Id));

                RepositoryServiceRouter.Instance.SaveUser(true, query.ToString(), SelectedItem, "");
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());
                throw ex;
            }

            SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Users, SyncOperations.Modify, "");

            // The note takes the nickname from the UsersColl row, which still holds the old values
            // because it is replaced only afterwards. If no row matches, the note reads "Selected
            // User " with nothing after the space.
            AuditTrial(new StringBuilder("Selected User").Append(" ").Append(UsersColl.Where(s => s.Id == SelectedItem.Id).Select(s => s.Nickname).DefaultIfEmpty("").FirstOrDefault()).ToString(), (int)AuditOperation.Modified);

            // Replacement is by Id. With no matching row, Remove receives null and removes
            // nothing, but the user is still added.
            UsersColl.Remove(UsersColl.Where(s => s.Id == SelectedItem.Id).FirstOrDefault());
            UsersColl.Add(SelectedItem);
        }
        /// <summary>
        /// Soft delete: the row stays in Users and is flagged IsDeleted, with a reason, the deleter
        /// and the time. The sync, audit and list removal follow only if the UPDATE did not throw.
        /// </summary>
        public void DeleteUser()
        {
            try
            {
                string statement = @"UPDATE Users SET IsDeleted = 1 ,DeleteReason = " + "N".Quote() + ", DeletedBy = " + Utility.Instance.CurrentIdentity.Id + ", DeletedDate = "+ DateTime.Now.Quote() +" WHERE Id = " + SelectedItem.Id + " ; ";
                RepositoryServiceRouter.Instance.Execute(statement);
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());
                throw ex;
            }

            SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, SyncModule.Users, SyncOperations.Delete, "");

            // The nickname is read before the next step removes the row; in the other order the
            // note would end with an empty name.
            AuditTrial(new StringBuilder("Selected User").Append(" ").Append(UsersColl.Where(s => s.Id == SelectedItem.Id).Select(s => s.Nickname).DefaultIfEmpty("").FirstOrDefault()).ToString(), (int)AuditOperation.Deleted);

            UsersColl.Remove(UsersColl.Where(s => s.Id == SelectedItem.Id).FirstOrDefault());

        }

        /// <summary>
        /// Sets the Password column of the user with this Id, together with the modifier and time.
        /// A failed UPDATE is logged and rethrown, but a failed sync queue is swallowed so the
        /// audit still runs. The method returns true whenever it returns at all, and it changes
        /// neither SelectedItem nor UsersColl.
        /// </summary>
        public bool UpdatePassword(long Id, string newPsw)
        {
            try
            {
                string statement =
                          " UPDATE Users  SET Password = " + newPsw.Quote() + ", ModifiedBy = "
                          + Utility.Instance.CurrentIdentity.Id + ", ModifiedDate = " + DateTime.Now.Quote()
                          + " WHERE Id = " +
                          Id + "; ";
                RepositoryServiceRouter.Instance.Execute(statement);
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());
                throw ex;
            }
            try
            {
                SyncService.Instance.QueueSync(Id.ToString(), null, SyncModule.Users, SyncOperations.Modify, "");
            }
            catch { }
            AuditTrial(new StringBuilder("Selected User").Append(" ").Append(UsersColl.Where(s=>s.Id==Id).Select(s => s.Nickname).DefaultIfEmpty("").FirstOrDefault()).ToString(), (int)AuditOperation.Modified);

            return true;
        }

        /// <summary>
        /// Same sequence as UpdatePassword but for LanguageCode: the UPDATE errors are rethrown and
        /// the sync errors are swallowed. The audit note takes the nickname from UsersColl, which
        /// is not updated here.
        /// </summary>
        public bool UpdateLanguage(long Id, string newLanguage)
        {
            try
            {
                string statement =
                        " UPDATE Users  SET LanguageCode = " + newLanguage.Quote() + ", ModifiedBy = "
                        + Utility.Instance.CurrentIdentity.Id + ", ModifiedDate = " + DateTime.Now.Quote()
                        + " WHERE Id = " +
                        Id + "; ";
                RepositoryServiceRouter.Instance.Execute(statement);
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());
                throw ex;
            }
            try
            {
                SyncService.Instance.QueueSync(Id.ToString(), null, SyncModule.Users, SyncOperations.Modify, "");
            }
            catch { }
            AuditTrial(new StringBuilder("Selected User").Append(" ").Append(UsersColl.Where(s => s.Id == Id).Select(s => s.Nickname).DefaultIfEmpty("").FirstOrDefault()).ToString(), (int)AuditOperation.Modified);
            return true;
        }
        
        /// <summary>
        /// Same sequence for ThemeName. Only the database row changes; the in-memory Users objects
        /// keep their old theme name.
        /// </summary>
        public bool UpdateTheme(long Id, string newTheme)
        {
            try
            {
                string statement =
                          " UPDATE Users  SET ThemeName = " + newTheme.Quote() + ", ModifiedBy = "
                          + Utility.Instance.CurrentIdentity.Id + ", ModifiedDate = " + DateTime.Now.Quote()
                          + " WHERE Id = " +
                          Id + "; ";
                RepositoryServiceRouter.Instance.Execute(statement);
            }
            catch (Exception ex)
            {
                log.Error(ex, ex.GetExceptionDetails());

                throw ex;
            }
            try
            {
                SyncService.Instance.QueueSync(Id.ToString(), null, SyncModule.Users, SyncOperations.Modify, "");
            }
            catch { }
            AuditTrial(new StringBuilder("Selected User").Append(" ").Append(UsersColl.Where(s => s.Id == Id).Select(s => s.Nickname).DefaultIfEmpty("").FirstOrDefault()).ToString(), (int)AuditOperation.Modified);
            return true;
        }
        /// <summary>
        /// Inserts one AuditTrail row, but only when auditing is enabled in PropertySettings. The
        /// row records this class's module number, the current branch, the machine serial from
        /// GetHdIndSerialNumber, the operation code, the time, the current user and the note. Any
        /// exception while building or running the insert is swallowed, so a failed audit does not
        /// stop the calling save.
        /// </summary>
        public void AuditTrial(string shortNote, int auditOperation)
        {
            if (PropertySettings.Instance.EnableAuditTrial)
            {
                try
                {
                    string auditSql = @"INSERT INTO AuditTrail (AuditModule,  BranchId ,  MachineCode ,  AuditOperation ,  Date ,  UserId ,  ShortNote) VALUES ( "
                        + UsersAuditModule + ","
                    + Utility.Instance.CurrentBranch.Id + ","
                    + Common.Utilities.Extensions.GetHdIndSerialNumber().Quote() + ","
                    + auditOperation + ","
                    + DateTime.Now.Quote() + ","
                    + Utility.Instance.CurrentIdentity.Id + ","
                    + shortNote.Quote() +
                    "); ";

                    RepositoryServiceRouter.Instance.Execute(auditSql);
                }
                catch
                {

                }
            }
        }
        #endregion

    }


}
