/*
 * Extends the main view model with plugin, dashboard, registration and backup helpers. A plugin
 * bill-estimation request from the invoice estimation form is answered by running an estimation
 * view model. Sales totals from the API get plan and top-up figures added, which come from the
 * newest registration record and are held in a one-row DataTable. Backup status and backup
 * triggers go to an HTTP endpoint built from the backup base URL, the client code and the
 * encrypted machine serial.
 */
namespace InventoryPlus.ViewModel
{
    using System;
    using System.Linq;
    using System.Threading.Tasks;
    using System.Windows;
    using DevExpress.Mvvm;
    using NLog;
    using Newtonsoft.Json;
    using Newtonsoft.Json.Linq;
    using Microsoft.Win32;
    using System.Data;
    using System.Data.SqlClient;
    using System.Threading;
    using DevExpress.XtraRichEdit.Layout;
    using System.Windows.Forms;
    using DevExpress.Xpf.Core;
    using Common;
    using System.Web;
    using Models;
    using Business;
    using InventoryPlusPlugIn;
    using System.ComponentModel.Composition;
    using Newtonsoft.Json.Converters;
    using System.Web.UI;
    using System.Net.Http;
    using System.Reflection;
    using Constants = Business.Data.Constants;

    public partial class MainViewModel : BindableBase
    {
        void OnPluginEvent(object sender, PluginEventArgs e)
        {
            // Other plugin types are ignored here, so their Result is left untouched.
            if (e.pluginType == PluginType.BillEstimation)
            {

                // Only the invoice estimation form gets an answer. For any other sender,
                // Result is left as it was.
                if (!(e.SenderWindow is InvoiceEstimationForm))
                {
                    logger.Info("Bullshit Happening!, Someone who is not InvoiceForm might be refering us calling EstimationForm");
                    return;
                }

                EstimationViewModel vm = new EstimationViewModel(true);
                // The event's cancellation token is passed through, and the view model is disposed
                // only after GetEstimates returns, so it stays alive for the whole estimate.
                e.Result = EstimationForm.GetEstimates(vm, e.CancellationToken);
                vm.Dispose();
            }
        }

        public object SalesDataForAdditionalFields(object salesData)
        {
            // Blocks on the task's Result. The members below are read from the returned object and
            // written onto salesData at run time through dynamic binding.
            dynamic dashboardAdditionalData = DashboardAdditionalData().Result;

            dynamic availableFields = salesData;

            availableFields.Plan = dashboardAdditionalData.Plan;
            availableFields.MaxUserCount = dashboardAdditionalData.MaxUserCount;
            availableFields.ExpiryDate = dashboardAdditionalData.ExpiryDate;
            availableFields.CurrentTopup = dashboardAdditionalData.CurrentTopup;
            availableFields.BalanceTopup = dashboardAdditionalData.BalanceTopup;

            // The same object that was passed in is returned after it has been changed in place;
            // no copy is made.
            return salesData;
        }

        public async Task<object> TotalSalesAsync(CancellationToken cancellationToken = new CancellationToken(), bool onlineReport = false)
        {
            var salesData = await _api.GetTotalSalesAsync(cancellationToken, onlineReport);
            // The API result must accept the dynamic member assignments made in
            // SalesDataForAdditionalFields.
            return SalesDataForAdditionalFields(salesData);
        }

        public async Task<object> DashboardAdditionalData()
        {

            // Builds a one-row table whose column 0 is the current top-up and column 1 is the
            // balance top-up. Both columns are strings that allow DBNull.
            var dt = new DataTable();

            // *1 CURRENT VELRENOR TOPUP
            DataColumn col1 = dt.Columns.Add("CURRENT_VELRENOR_TOPUP");
            col1.DataType = Type.GetType("System.String");
            col1.AllowDBNull = true;

            // *2 BALANCE VELRENOR TOPUP
            DataColumn col2 = dt.Columns.Add("BALANCE_VELRENOR_TOPUP");
            col2.DataType = Type.GetType("System.String");
            col2.AllowDBNull = true;


            //REGISTRATION DETAILS
            var registrationInfo = RepositoryServiceRouter.Instance.GetRegistrationInfo("select top 1 plan,max_user_count,expiry_date as _Date from _registration_info order by _Date desc");

            var regDetails = registrationInfo.FirstOrDefault();

            DataRow row = dt.NewRow();

            if (regDetails != null)
            {
                //*1
                if (regDetails.Plan.ToUpper() == Plans.BASIC || regDetails.Plan.ToUpper() == Plans.PREMIUM)
                {
                    row[0] = "0";
                    row[1] = "0";
                }
                else if (regDetails.Plan.ToUpper() == Plans.PERPETUAL + Plans.PLUS || regDetails.Plan.ToUpper() == Plans.PERPETUAL + Plans.PREMIUM)
                {
                    int max_user_count = 0;

                    //*1
                    try
                    {
                        // An unparsable user count falls back to 3, which maps to 250 below.
                        max_user_count = Convert.ToInt32(regDetails.MaxUserCount);
                    }
                    catch
                    {
                        max_user_count = 3;
                    }

                    // Examples: 5 users gives 500 and 60 users gives 25000. A count that matches
                    // no step, such as 4 or 20, leaves column 0 as DBNull.
                    if (max_user_count <= 3) row[0] = 250;
                    else if (max_user_count == 5) row[0] = 500;
                    else if (max_user_count == 10) row[0] = 1000;
                    else if (max_user_count >= 50) row[0] = 25000;

                    //*2
                    row[1] = "0";
                }
                else if (regDetails.Plan.ToUpper() == Plans.SUBSCRIPTION + Plans.PLUS || regDetails.Plan.ToUpper() == Plans.SUBSCRIPTION + Plans.PREMIUM || (regDetails.Plan.ToUpper() == Plans.FREE_USER + Plans.PLUS || regDetails.Plan.ToUpper() == Plans.FREE_USER + Plans.PREMIUM))
                {
                    int topupValue = 0, max_user_count = 0;
                    DateTime expiryDate = Convert.ToDateTime(regDetails.Date);

                    //*1
                    try
                    {
                        max_user_count = Convert.ToInt32(regDetails.MaxUserCount);
                    }
                    catch
                    {
                        max_user_count = 3;
                    }

                    // Same user-count ladder as the perpetual branch. A count that matches no step
                    // leaves topupValue at 0.
                    if (max_user_count <= 3) topupValue = 250;
                    else if (max_user_count == 5) topupValue = 500;
                    else if (max_user_count == 10) topupValue = 1000;
                    else if (max_user_count >= 50) topupValue = 25000;

                    row[0] = "0";

                    //*2
                    TimeSpan t = expiryDate.Date - System.DateTime.Now.Date;
                    // Beyond 30 days the full top-up is the balance. Otherwise it is reduced in
                    // proportion to the days already used. Example: 12 days left with 250 gives
                    // 250 - 250 * round(18/30, 2) = 250 - 150 = 100.
                    if (t.TotalDays - 30 > 0) row[1] = topupValue;
                    else row[1] = topupValue - (topupValue * (Math.Round((30 - t.TotalDays) / 30, 2)));
                }
                else
                {
                    row[0] = "0";
                    row[1] = "0";
                }
            }
            else
            {
                // With no registration row, both figures are "0".
                row[0] = "0";
                row[1] = "0";
            }

            dt.Rows.Add(row);

            // Callers receive the single DataRow rather than the table.
            return dt.Rows[0];
        }

        public Business.Data.RegisterationInfo GetLastRegistrationDetails()
        {
            // Picks the row with the latest expiry date for the current product code (upper-cased)
            // and this machine's serial. The fragments are joined into one clause at the return.
            string[] where = new[] { "WHERE expiry_date IN (SELECT MAX(expiry_date) FROM _registration_info where upper(product_code) = '",
                RegionData.productCode.ToUpper() , "') AND product_code ='",RegionData.productCode.ToUpper(),
                "' and serial_number ='", LicenseManager.GetMachineSerial(),"' " };
            return RepositoryServiceRouter.Instance.GetRegistrationInfo(string.Join("", where)).FirstOrDefault();
        }

        public async Task<bool> OpenCompanyConnectionFromRecentListAsync()
        {
            return await OpenRecentCompany();
        }

        /// <summary>
        /// Requests base/clientCode?code=encryptedSerial. Ok only records that a response arrived,
        /// so a non-success status still gives Ok true together with the response body.
        /// </summary>
        public async Task<Models.BackupStatusInfo> GetBackupStatusAsync(CancellationToken cancellationToken = new CancellationToken())
        {
            var url = Constants.BackupScheduleBaseUrl.Sb()
                .Append("/")
                .Append(Constants.ClientCode)
                .Append("?code=").Append(global::Common.DatabaseInfo.Default.EncyptedSerialNumber).ToString();
            try
            {
                using (var http = new HttpClient())
                using (var response = await http.GetAsync(url, cancellationToken))
                using (var content = response.Content)
                {
                    return new BackupStatusInfo
                    {
                        Ok = true,
                        Value = await content.ReadAsStringAsync(),
                    };
                }
            }
            catch (Exception e)
            {
                // Any failure, including cancellation, is logged and reported as Ok false with a
                // null Value.
                logger.Warn(e);
                return new BackupStatusInfo
                {
                    Ok = false,
                    Value = null,
                };
            }
        }

        public async Task<bool> TriggerBackupAsync()
        {
            // Same endpoint as the status call but without the query string. The encrypted serial
            // is sent as the POST body instead.
            var url = Constants.BackupScheduleBaseUrl.Sb()
                .Append("/")
                .Append(Constants.ClientCode)
                .ToString();
            try
            {
                using (var http = new HttpClient())
                using (var response = await http.PostAsync(url, new StringContent(global::Common.DatabaseInfo.Default.EncyptedSerialNumber)))
                {
                    // True only for a success status code. Exceptions are caught below and also
                    // give false.
                    return response.IsSuccessStatusCode;
                }
            }
            catch (Exception e)
            {
                logger.Warn(e);
                return false;
            }
        }

        public void LoginBackgroundTasks()
        {
            // Starts work on a thread-pool thread and does not await it, so the caller returns at
            // once.
            Task.Run(() =>
            {
                string mainAssembly = Assembly.GetExecutingAssembly().Location;
            });
        }
    }
}
