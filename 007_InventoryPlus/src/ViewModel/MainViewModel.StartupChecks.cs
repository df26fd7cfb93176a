/*
 * Runs the startup checks after a company is opened. For a SQL Server database, it first runs the
 * registration check when the company's last login day differs from the current login day. It then
 * records the login through the repository service and updates the matching recent-companies
 * entry, or adds a new one. That entry gets the open time, server, port and registration flag, and
 * the collection is then exported to a file beside the executable.
 */
using Business.Data;
using Common;
using DevExpress.DataProcessing;
using DevExpress.Mvvm;
using FluentScheduler;
using InventoryPlus.Library;
using static InventoryPlus.LocalResources;
using InventoryPlus.View;
using InventoryPlus.ViewModel;
using InventoryPlusPlugIn;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using InventoryPlus.Properties;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel : BindableBase
    {
        private sealed partial class AssemblyContext
        {
            /// <summary>
            /// Reads shared state on Utility.Instance and ServiceConnectionManager.Instance, so
            /// those must already be set up for the current company and user.
            /// </summary>
            internal void RunStartupChecks()
            {
                bool flag = Settings.Default.DataBase_Type == Constants.DataBaseType.SQL_Server;
                if (flag)
                {
                    DateTime? lastLoginDate = Utility.Instance.CompanyInfo.LastLoginDate;
                    // A null LastLoginDate falls back to now, so a company with no recorded login
                    // skips the registration check when LoginDate is also today.
                    DateTime loginDate = lastLoginDate.GetValueOrDefault(DateTime.Now);
                    bool flag2 = loginDate.Date != Utility.Instance.LoginDate.Date;
                    if (flag2)
                    {
                        Utility.Instance.RunStartupRegistrationCheck(this.mainAssembly);
                    }
                }
                bool flag3 = Utility.Instance.CurrentIdentity != null;
                if (flag3)
                {
                    // Any exception from the database call, the recent-companies update or the
                    // export is caught and ignored, so startup goes on either way.
                    try
                    {
                        DateTime loginDate = Utility.Instance.LoginDate;
                        bool flag4 = Settings.Default.DataBase_Type == Constants.DataBaseType.SQL_Server;
                        if (flag4)
                        {
                            // Builds the stamp from the login date's calendar day plus the current
                            // wall-clock time. A LoginDate on some day, with now at 14:05:09,
                            // gives that day at 14:05:09 formatted as yyyy-MM-dd HH:mm:ss.
                            loginDate = loginDate.Date;
                            loginDate = loginDate.AddHours(DateTime.Now.Hour);
                            loginDate = loginDate.AddMinutes(DateTime.Now.Minute);
                            string loginStamp = loginDate.AddSeconds(DateTime.Now.Second).ToString("yyyy-MM-dd HH:mm:ss");
                            // The command text is resource strings joined with the login stamp,
                            // the company ID (given twice), the current time and the user ID, and
                            // it runs through the repository router.
                            RepositoryServiceRouter.Instance.Execute(string.Concat(new string[]
                            {
                                ResourceTable.GetString(181871),
                                loginStamp,
                                ResourceTable.GetString(181846),
                                Utility.Instance.CompanyID.ToString(),
                                ResourceTable.GetString(181931),
                                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
                                ResourceTable.GetString(181846),
                                Utility.Instance.CompanyID.ToString(),
                                ResourceTable.GetString(181901),
                                Utility.Instance.CurrentIdentity.UserID.ToString()
                            }));
                            // Finds the first entry whose Company matches Last_LoggedIn_User by an
                            // exact, case-sensitive comparison; duplicates after the first are
                            // left untouched.
                            RecentCompannies recentCompannies = this.OwnerViewModel.RecentCompanniesColl.FirstOrDefault((RecentCompannies s) => string.Equals(Settings.Default.Last_LoggedIn_User, s.Company));
                            bool flag5 = recentCompannies != null;
                            if (flag5)
                            {
                                // Unlike the stamp above, LoginDate is not truncated to midnight
                                // here, so any time it already holds is added onto.
                                DateTime openedAt = Utility.Instance.LoginDate;
                                openedAt = openedAt.AddHours(DateTime.Now.Hour);
                                openedAt = openedAt.AddMinutes(DateTime.Now.Minute);
                                recentCompannies.LastOpened = openedAt.AddSeconds(DateTime.Now.Second);
                                bool flag6 = ServiceConnectionManager.Instance.repositoryClient != null;
                                if (flag6)
                                {
                                    recentCompannies.ServerName = ServiceConnectionManager.Instance.repositoryClient.Endpoint.Address.Uri.Host.Trim();
                                    recentCompannies.Port = ServiceConnectionManager.Instance.repositoryClient.Endpoint.Address.Uri.Port.ToString();
                                }
                                bool flag7 = ServiceConnectionManager.Instance.repositoryHost != null;
                                if (flag7)
                                {
                                    // When a host exists, its first base address sets the port,
                                    // overriding the client port written just above.
                                    recentCompannies.Port = ServiceConnectionManager.Instance.repositoryHost.BaseAddresses.FirstOrDefault().Port.ToString();
                                }
                                bool flag8 = Utility.Instance.CompanyInfo.IsDemo.GetValueOrDefault(false);
                                if (!flag8)
                                {
                                    // An entry is marked registered only for a non-demo company
                                    // whose last user does not equal this resource string;
                                    // otherwise IsRegistered keeps its old value.
                                    bool flag9 = string.Equals(Settings.Default.Last_LoggedIn_User, ResourceTable.GetString(181908));
                                    if (!flag9)
                                    {
                                        recentCompannies.IsRegistered = true;
                                    }
                                }
                                // The file path is the executing assembly's directory joined
                                // directly to a resource string.
                                QBCommonUtilities.Export(this.OwnerViewModel.RecentCompanniesColl, ResourceTable.GetString(181995), Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + ResourceTable.GetString(182014));
                            }
                            else
                            {
                                // No matching entry exists, so a new one is built from the last
                                // user and the company info.
                                this.OwnerViewModel.AddtoRecentCompanniesColl(Settings.Default.Last_LoggedIn_User, Utility.Instance.CompanyInfo);
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }
    }
}
