using System;
using System.Globalization;
using System.Threading.Tasks;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Library
{
    /// <summary>What start-up asks of Utility: the licence, the connection and the refreshes, plus small helpers.</summary>
    internal partial class Utility
    {
        /// <summary>
        /// Reads this machine's registration (the latest _registration_info row for this product and machine serial, as
        /// MainViewModel.GetLastRegistrationDetails finds it) and keeps it as Registration. The installation counts as
        /// registered only when the row's licence key has not expired and decodes to this machine's serial. The key is
        /// decoded through TextCodec, whose decoder is not in the repository: it refuses, so no key passes and the
        /// program runs as a trial, with LicenseManager's record, clock and membership checks in force.
        /// </summary>
        public async Task acquireLicense(MainWindow owner)
        {
            RegisterationInfo registration = null;
            try
            {
                registration = await Task.Run(() => ViewModelFactory.GetMainViewModel().GetLastRegistrationDetails());
            }
            catch (Exception ex)
            {
                logger.Warn(ex, "reading the registration");
            }
            Registration = registration;
            IsRegistered = registration != null && IsKeyForThisMachine(registration);
            // IsLicenseValid reports a broken trial (too many records or a clock set back). A trial that cannot be checked
            // (its record count query fails) counts as broken.
            bool trialBroken;
            try
            {
                trialBroken = LicenseManager.IsLicenseValid();
            }
            catch (Exception ex)
            {
                logger.Warn(ex, "checking the trial");
                trialBroken = true;
            }
            IsLicensed = IsRegistered || !trialBroken;
            logger.Info("licence: registered={0} licensed={1} window={2}", IsRegistered, IsLicensed, owner?.GetType().Name);
        }

        private static bool IsKeyForThisMachine(RegisterationInfo registration)
        {
            if (string.IsNullOrEmpty(registration.LicenseKey))
                return false;
            if (registration.LicenseExpiryDateTime.HasValue && registration.LicenseExpiryDateTime.Value < DateTime.Now)
                return false;
            try
            {
                string serial = LicenseManager.NormalizeSerial(LicenseManager.GetMachineSerial());
                return TextCodec.Decrypt(registration.LicenseKey).IndexOf(serial, StringComparison.OrdinalIgnoreCase) >= 0;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// The refresh start-up awaits: the open company's master data read into the cache (the system parameters and
        /// settings every screen reads from it), its financial year handed to the provider (008 checks financial-year files
        /// against it), then RefreshMasterData.
        /// </summary>
        public async Task RefreshAsync()
        {
            await Service.ServiceFactory.MasterData.LoadMasterDataAsync(true);
            company company = Service.ServiceFactory.MasterData.GetCompanySettings();
            InvPlusDBProvider.BranchContext.Current.Company.FiscalYearStart = company?.FiscalYearStart ?? default(DateTime);
            InvPlusDBProvider.BranchContext.Current.Company.fiscal_year = company?.fiscal_year;
            await RefreshMasterData();
        }

        /// <summary>Reloads every cached list (RefreshAllDatasAsync).</summary>
        public Task ReloadAsync() => RefreshAllDatasAsync();

        /// <summary>
        /// Makes the open company's connection ready while the splash is up. The company itself is chosen and opened by
        /// MainWindow.CheckAndOpenDatabase once the window has loaded; with none chosen yet there is nothing to connect.
        /// </summary>
        public Task ConnectDatabaseAsync() => Task.Run(() =>
        {
            if (string.IsNullOrEmpty(InvPlusDbHelper.Instance.ConfigPath))
                return;
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Open();
        });

        /// <summary>Writes the error and the caller's note to the caller's log.</summary>
        public static void Log(NLog.Logger log, Exception ex, string message) => (log ?? logger).Error(ex, message);

        public static void ShowMessageBar(object text, object caption, MessageBoxButton buttons, MessageBoxImage image)
            => DXMessageBox.Show(Convert.ToString(text), Convert.ToString(caption), buttons, image);

        public static bool IsBlank(string text) => string.IsNullOrWhiteSpace(text);

        /// <summary>A date as the company database compares dates (yyyy-MM-dd).</summary>
        public static string FormatDbDateTime(DateTime dateTime) => dateTime.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);

        /// <summary>A query parameter name put into SQL text as it is (the value goes as a parameter).</summary>
        public static string GetPlainString(string parameterName) => parameterName;

        /// <summary>The financial-year period text "from - to" of two dates.</summary>
        public string GetFinancialYearPeriod(DateTime fromDate, DateTime toDate)
            => fromDate.ToString("d", CultureInfo.CurrentCulture) + " - " + toDate.ToString("d", CultureInfo.CurrentCulture);
    }
}
