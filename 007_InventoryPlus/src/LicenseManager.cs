/*
 * Works out a stable machine identifier from hardware and registry sources, and talks to a
 * licensing server over plain query-string requests. GetMachineSerial tries several sources in
 * order, cleans each with NormalizeSerial, and caches the first usable one in SerialNumber; later
 * calls return that cached value directly. AuthenticateUser stores AuthToken, which the
 * activation, verification and code requests send with them. IsLicenseValid, GetMembershipType and
 * CanUseFeature read the shared Utility instance to apply trial limits and membership tiers. Every
 * server call blocks on the async fetch through .Result.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Management;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using Business.Data;
using Microsoft.Win32;
using NLog;
using static Business.Data.Constants;

/// <summary>
/// Static holder for the machine serial cache, the session token and the licensing helpers, so all
/// callers share one copy of that state.
/// </summary>
internal static class LicenseManager
{
    private const string MacSalt = "MAC_SALT_PLACEHOLDER";
    private const string HashSalt = "HASH_SALT_PLACEHOLDER";
    /// <summary>
    /// Trial limit: IsLicenseValid counts a trial as violated once the record count goes above
    /// this, so 100 records are still allowed and 101 are not.
    /// </summary>
    private const int MaxTrialRecords = 100;

    public static IList<InvPlusClientsInfo> ClientList;
    /// <summary>
    /// Backing field for SerialNumber; once it is set to a non-blank value, GetMachineSerial
    /// returns it without probing hardware again.
    /// </summary>
    private static string _serialNumber;
    /// <summary>
    /// Set to empty at the start of AuthenticateUser and filled from a successful login reply; the
    /// activation, verification and code requests pass it to FetchTextAsync.
    /// </summary>
    public static string AuthToken;
    /// <summary>
    /// Lock object that lets only one thread at a time run the hardware probing in
    /// GetMachineSerial.
    /// </summary>
    private static readonly object SyncRoot = new object();

    /// <summary>
    /// Native Windows check for an internet connection; its flags output is received by
    /// IsInternetConnected but not used there.
    /// </summary>
    [DllImport("wininet.dll")]
    private extern static bool InternetGetConnectedState(out int Description, int ReservedValue);

    public static string SerialNumber
    {
        get { return LicenseManager._serialNumber; }
        set { LicenseManager._serialNumber = value; }
    }

    #region Generate SerialKey

    /// <summary>
    /// Sources are tried in this order: cached value, WMI product UUID, BIOS serial, then baseboard
    /// serial, Windows ProductId and a CPU hash, and last a salted MD5 of a MAC address. A source
    /// is only tried if the ones before it gave nothing usable.
    /// </summary>
    public static string GetMachineSerial()
    {
        string macSerial = null;
        if (!string.IsNullOrWhiteSpace(SerialNumber))
        {
            return SerialNumber;
        }

        // The cache check above runs outside the lock, so two threads can both get here; the blank
        // checks inside let the second thread reuse what the first one found.
        lock (SyncRoot)
        {
            try
            {
                if (string.IsNullOrWhiteSpace(NormalizeSerial(SerialNumber)))
                {
                    foreach (ManagementObject o in new ManagementObjectSearcher("SELECT UUID FROM Win32_ComputerSystemProduct").Get())
                    {
                        // The UUID has its dashes removed and is uppercased before normalizing, so
                        // a known placeholder UUID becomes empty and the BIOS query runs next.
                        SerialNumber = o.GetPropertyValue("UUID")?.ToString().Replace("-", "").Trim().ToUpper();
                        SerialNumber = NormalizeSerial(SerialNumber);
                        break;
                    }
                }
            }
            catch { }
            try
            {
                if (string.IsNullOrWhiteSpace(SerialNumber))
                {
                    foreach (ManagementObject o in new ManagementObjectSearcher(new SelectQuery("SELECT SerialNumber FROM Win32_BIOS")).Get())
                    {
                        var serial = o.Properties["SerialNumber"].Value?.ToString().Trim();
                        if (string.IsNullOrWhiteSpace(serial))
                            break;
                        SerialNumber = serial.ToUpper();
                        SerialNumber = NormalizeSerial(SerialNumber);
                        break;
                    }
                }
            }
            catch { }

            // A result of six characters or fewer, or an empty one, counts as unreliable and sends
            // the search on to the board, ProductId and CPU sources.
            if (string.IsNullOrWhiteSpace(SerialNumber) || SerialNumber.Length <= 6)
            {
                try
                {
                    var serial = GetBoardSerial();
                    if (serial == null)
                    {
                        serial = GetPCIdRegistry();

                        if (serial == null)
                        {
                            serial = GetCPUInfo();
                        }

                    }

                    SerialNumber = serial;
                    // NormalizeSerial turns a null result into an empty string, so calling ToUpper
                    // here cannot hit a null.
                    SerialNumber = NormalizeSerial(SerialNumber).ToUpper();
                }
                catch { }
            }
        }

        try
        {
            // The length is checked after normalizing, so a value that only becomes four
            // characters or shorter once cleaned still falls back to the MAC hash.
            if (string.IsNullOrWhiteSpace(SerialNumber) || NormalizeSerial(SerialNumber).Length <= 4)
            {
                macSerial = GetMACSerial();
                SerialNumber = GetMD5Hash(MacSalt + macSerial).ToUpper();
                log.Trace($"The Server license key was empty the calculated serial was {SerialNumber} from {macSerial}");
            }
        }
        catch
        {
            // If the MAC fallback throws, the registry MachineId is returned without being stored,
            // so the next call probes the hardware again.
            return GetRegistryMachineGuid();
        }
        return SerialNumber;
    }

    /// <summary>
    /// Returns the MAC address of the first suitable adapter as plain uppercase hex, e.g. bytes 00
    /// 1A 2B 3C 4D 5E give "001A2B3C4D5E". Returns an empty string when no adapter qualifies.
    /// </summary>
    private static string GetMACSerial()
    {
        string macAddresses = "";
        PhysicalAddress address = null;
        try
        {
            var allNics = NetworkInterface.GetAllNetworkInterfaces();
            var nics = NetworkInterface.GetAllNetworkInterfaces();
            // OrderByDescending on a bool puts true first, so an Ethernet adapter wins over a
            // Wi-Fi one.
            address = nics.Where(IsValidAdapter)
                          .OrderByDescending(n => n.NetworkInterfaceType == NetworkInterfaceType.Ethernet)
                          .Select(n => n.GetPhysicalAddress())
                          .FirstOrDefault();

            if (address != null)
            {
                foreach (byte x in address.GetAddressBytes())
                {
                    macAddresses += string.Format("{0}", x.ToString("X2"));
                }
            }

            // The count covers every interface, including ones IsValidAdapter rejects, such as
            // loopback. With more than two, the registry MachineId replaces the MAC text that was
            // just built.
            if (allNics.Count() > 2)
            {
                return GetRegistryMachineGuid();
            }
        }
        catch
        { }
        // If an exception occurs, this returns whatever hex was built before it, possibly an empty
        // string.
        return macAddresses;

    }

    /// <summary>
    /// Accepts only Ethernet and Wi-Fi adapters. Names and descriptions are uppercased before
    /// matching, so "Virtual", "VIRTUAL" and "virtual" are all rejected.
    /// </summary>
    private static bool IsValidAdapter(NetworkInterface n)
    {
        if (n.NetworkInterfaceType != NetworkInterfaceType.Ethernet && n.NetworkInterfaceType != NetworkInterfaceType.Wireless80211)
        {
            return false;
        }

        var description = n.Description.ToUpper();
        var name = n.Name.ToUpper();
        if (description.Contains("HYPER-V"))
        {
            return false;
        }
        if (name.Contains("VIRTUAL") || name.Contains("PSEUDO"))
        {
            return false;
        }
        if (description.Contains("VIRTUAL") || description.Contains("PSEUDO"))
        {
            return false;
        }
        return !description.Contains("BLUETOOTH");
    }

    /// <summary>
    /// Reads the Windows ProductId from the 64-bit registry view, so a 32-bit process does not get
    /// the redirected node; returns null if the value is missing, blank or cannot be read.
    /// </summary>
    private static string GetPCIdRegistry()
    {
        string x64Path = @"SOFTWARE\Microsoft\Windows NT\CurrentVersion";
        try
        {
            using (var hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
            using (var key = hklm.OpenSubKey(x64Path))
            {
                string serial = key?.GetValue("ProductId")?.ToString();
                if (!string.IsNullOrWhiteSpace(serial))
                {
                    log.Trace($"ProductId serial  : {serial}");
                    return serial;
                }
            }
        }
        catch (Exception ex)
        {
            log.Error(ex, "Error in getting the System Serial");
        }
        return null;
    }

    /// <summary>
    /// Returns null for blank serials and for the filler values that contain "O.E.M" or "?", so the
    /// caller moves on to the next source.
    /// </summary>
    private static string GetBoardSerial()
    {
        try
        {
            var board = new ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BaseBoard").Get().OfType<ManagementObject>().FirstOrDefault();
            var serial = board?.GetPropertyValue("SerialNumber")?.ToString();
            if (string.IsNullOrWhiteSpace(serial) || serial.Contains("O.E.M") || serial.Contains("?"))
            {
                return null;
            }

            log.Trace($"BaseBoard serial  : {serial}");
            return serial;
        }
        catch (Exception ex)
        {
            log.Error(ex, "Error in getting the BaseBoard serial");
        }
        return null;
    }

    /// <summary>
    /// Combines processor id and manufacturer as "CPU" + id + "_" + manufacturer and hashes the
    /// result. Needs both parts; if either is blank it returns null.
    /// </summary>
    private static string GetCPUInfo()
    {
        try
        {
            var processor = new ManagementObjectSearcher("SELECT ProcessorId FROM Win32_Processor").Get().OfType<ManagementObject>().FirstOrDefault();
            var serial = processor?.GetPropertyValue("ProcessorId")?.ToString();

            // get information about the processor
            var manufacturerInfo = new ManagementObjectSearcher("SELECT Manufacturer FROM Win32_Processor").Get().OfType<ManagementObject>().FirstOrDefault();
            var manufacturer = manufacturerInfo?.GetPropertyValue("Manufacturer")?.ToString();
            if (string.IsNullOrWhiteSpace(serial) || string.IsNullOrWhiteSpace(manufacturer))
            {
                return null;
            }

            var serialNumber = "CPU" + serial + "_" + manufacturer;
            log.Trace($"CPUID serial  : {serialNumber}");
            return GetSHA256Hash(serialNumber);
        }
        catch (Exception ex)
        {
            log.Error(ex, "Error in getting the CPUID");
        }
        return null;
    }

    /// <summary>
    /// BitConverter.ToString gives dash-separated uppercase pairs, so a 32-byte SHA-256 becomes 95
    /// characters such as "0A-1B-…". If hashing throws, it uses the MD5 letter-hex form instead,
    /// without the salt.
    /// </summary>
    private static string GetSHA256Hash(string input)
    {
        string hash;
        try
        {
            using (var sha256 = SHA256.Create())
            {
                byte[] byteSerial = Encoding.UTF8.GetBytes(input + HashSalt);
                hash = BitConverter.ToString(sha256.ComputeHash(byteSerial));
            }
        }
        catch
        {
            hash = GetMD5Hash(input);
        }
        return hash;
    }

    /// <summary>
    /// Any serial that contains an excluded entry (checked on its uppercased form) becomes empty,
    /// which the callers treat as "try the next source". Otherwise "Z" and lowercase "w" and "y"
    /// are removed and surrounding spaces trimmed.
    /// </summary>
    public static string NormalizeSerial(string serial)
    {
        if (string.IsNullOrWhiteSpace(serial) || GetExcludedSerials().Count(s => serial.ToUpper().Contains(s)) > 0)
        {
            return "";
        }

        serial = serial.Replace("Z", string.Empty);
        return serial.Trim().Replace("w", "").Replace("y", "");
    }

    /// <summary>
    /// Chooses the SQMClient path by process bitness. Returns "" when the key is missing and null
    /// when the MachineId value is missing; otherwise it strips braces, dashes and spaces.
    /// </summary>
    public static string GetRegistryMachineGuid()
    {
        string machineId = "";
        string registryPath = @"SOFTWARE\Wow6432Node\Microsoft\SQMClient";
        if (Environment.Is64BitProcess)
        {
            registryPath = @"SOFTWARE\Microsoft\SQMClient";
        }

        RegistryKey key = Registry.LocalMachine.OpenSubKey(registryPath);
        if (key == null)
        {
            return machineId;
        }

        machineId = key.GetValue("MachineId")?.ToString();
        if (machineId == null)
        {
            return machineId;
        }

        machineId = machineId.Replace("{", string.Empty).Replace("}", "").Replace("-", "").Replace(" ", "");
        return machineId;
    }

    /// <summary>
    /// Fills the shared list on first use and returns the same list instance after that; callers
    /// only read it.
    /// </summary>
    private static List<string> GetExcludedSerials()
    {
        if (ExcludedSerials.Count() == 0)
        {
            ExcludedSerials.Add("EXCLUDED_SERIAL_01");
            ExcludedSerials.Add("EXCLUDED_SERIAL_02");
            ExcludedSerials.Add("EXCLUDED_SERIAL_03");
            ExcludedSerials.Add("EXCLUDED_SERIAL_04");
            ExcludedSerials.Add("EXCLUDED_SERIAL_05");
            ExcludedSerials.Add("EXCLUDED_SERIAL_06");
            ExcludedSerials.Add("EXCLUDED_SERIAL_07");
            ExcludedSerials.Add("EXCLUDED_SERIAL_08");
            ExcludedSerials.Add("EXCLUDED_SERIAL_09");
            ExcludedSerials.Add("EXCLUDED_SERIAL_10");
            ExcludedSerials.Add("EXCLUDED_SERIAL_11");
            ExcludedSerials.Add("EXCLUDED_SERIAL_12");
            ExcludedSerials.Add("EXCLUDED_SERIAL_13");
            ExcludedSerials.Add("EXCLUDED_SERIAL_14");
            ExcludedSerials.Add("EXCLUDED_SERIAL_15");
            ExcludedSerials.Add("EXCLUDED_SERIAL_16");
            ExcludedSerials.Add("EXCLUDED_SERIAL_17");
            ExcludedSerials.Add("EXCLUDED_SERIAL_18");
            ExcludedSerials.Add("EXCLUDED_SERIAL_19");
            ExcludedSerials.Add("EXCLUDED_SERIAL_20");
            ExcludedSerials.Add("EXCLUDED_SERIAL_21");
            ExcludedSerials.Add("EXCLUDED_SERIAL_22");
            ExcludedSerials.Add("EXCLUDED_SERIAL_23");
            ExcludedSerials.Add("EXCLUDED_SERIAL_24");
            ExcludedSerials.Add("EXCLUDED_SERIAL_25");
            ExcludedSerials.Add("EXCLUDED_SERIAL_26");
            ExcludedSerials.Add("EXCLUDED_SERIAL_27");
            ExcludedSerials.Add("EXCLUDED_SERIAL_28");
            ExcludedSerials.Add("EXCLUDED_SERIAL_29");
            ExcludedSerials.Add("EXCLUDED_SERIAL_30");
            ExcludedSerials.Add("EXCLUDED_SERIAL_31");
            ExcludedSerials.Add("EXCLUDED_SERIAL_32");
            ExcludedSerials.Add("EXCLUDED_SERIAL_33");
            ExcludedSerials.Add("EXCLUDED_SERIAL_34");
            ExcludedSerials.Add("EXCLUDED_SERIAL_35");
            ExcludedSerials.Add("EXCLUDED_SERIAL_36");
            ExcludedSerials.Add("EXCLUDED_SERIAL_37");
            ExcludedSerials.Add("EXCLUDED_SERIAL_38");
            ExcludedSerials.Add("EXCLUDED_SERIAL_39");
        }
        return ExcludedSerials;
    }

    #endregion

    #region  Activation Key 

    /// <summary>
    ///     Converts the parameter string into the hash version.
    ///     The hash function used is MD5.
    /// </summary>
    /// <param name="input"></param>
    /// <returns></returns>
    private static string GetMD5Hash(string input)
    {
        // Encoding.Default is the system code page, so non-ASCII input can hash differently on
        // machines with different locales.
        var md5CryptoServiceProvider = new MD5CryptoServiceProvider();
        var tempValues = Encoding.Default.GetBytes(input);
        return ToHex(md5CryptoServiceProvider.ComputeHash(tempValues));
    }

    /// <summary>
    /// Writes each byte low nibble first and uses the letters 'q' to 'v' for 10 to 15. For example,
    /// 0x3C gives a=12 → 's' and x=3 → '3', so "s3". A "y" goes after every fourth byte except the
    /// last, so 16 MD5 bytes become 32 characters plus 3 separators.
    /// </summary>
    private static string ToHex(IList<byte> bt)
    {
        var thisReturn = string.Empty;

        for (var i = 0; i < bt.Count; i++)
        {
            var b = bt[i];
            var a = b & 0x0f;
            var x = (b >> 0x04) & 0x0f;
            if (a > 9)
            {
                thisReturn += ((char)(a - 10 + 'q')).ToString(CultureInfo.InvariantCulture);
            }
            else
            {
                thisReturn += a.ToString(CultureInfo.InvariantCulture);
            }

            if (x > 9)
            {
                thisReturn += ((char)(x - 10 + 'q')).ToString(CultureInfo.InvariantCulture);
            }
            else
            {
                thisReturn += x.ToString(CultureInfo.InvariantCulture);
            }

            if (i + 1 != bt.Count && (i + 1) % 4 == 0)
            {
                thisReturn += "y";
            }
        }
        return thisReturn;
    }

    #endregion

    #region Membership and Product validation methods

    /// <summary>
    /// Returns false for registered installs. Otherwise it returns true, after sending a report,
    /// when the record count is above MaxTrialRecords or when the login date or server time is more
    /// than one day ahead of the local clock.
    /// </summary>
    public static bool IsLicenseValid()
    {
        if (InventoryPlus.Library.Utility.Instance.IsRegistered)
        {
            return false;
        }

        DateTime? today = DateTime.Now;
        bool violated = InventoryPlus.Library.Utility.Instance.CountRecords() > MaxTrialRecords;
        if (!violated)
        {
            if (!today.HasValue)
            {
                return false;
            }

            // Adding one day allows small clock differences; only a local clock more than 24 hours
            // behind the stored login date or the server counts as a violation.
            violated = DateTime.Now.AddDays(1) < InventoryPlus.Library.Utility.Instance.LoginDate ||
                       DateTime.Now.AddDays(1) < InventoryPlus.Library.Utility.Instance.GetServerTime(false);
        }

        if (!violated)
        {
            return false;
        }

        // The report includes the machine serial, so on a first call this can start the full
        // hardware probe.
        CrashReporter.SendData(TextCodec.EncodeWithKey("TrialViolation") + "|Date=" + Convert.ToString(DateTime.Now) + "|Serial=" + GetMachineSerial());
        return true;
    }

    /// <summary>
    /// Base URL for every licensing request, read from the LicensingServerUrl app setting with a
    /// local default when it is not configured.
    /// </summary>
    public static string AppName
    {
        get
        {
            return System.Configuration.ConfigurationManager.AppSettings["LicensingServerUrl"] ?? "http://127.0.0.1/licensing/api.php";
        }
    }

    /// <summary>
    /// Sends the credentials without a token. A reply containing "OK" is read as pipe-separated,
    /// and its second field becomes AuthToken, e.g. "OK|abc123" stores "abc123". The raw reply is
    /// returned for the caller to interpret.
    /// </summary>
    public static string AuthenticateUser(string usreName, string password)
    {
        AuthToken = "";
        string request = AppName + "?ret=_Login&UserName=" + EncodeQueryValue(usreName) + "&Password=" + EncodeQueryValue(password);
        string response = InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, "").Result;
        if (response.Contains("OK"))
        {
            AuthToken = response.Split(new[] { '|' })[1];
        }
        return response;
    }

    /// <summary>
    /// The PC serial in the query comes from the cached SerialNumber property, so GetMachineSerial
    /// should run first or it may be sent empty.
    /// </summary>
    public static string BuildActivationRequest(string usreName, string password, string Serial)
    {
        string request = AppName + "?ret=_Activate&UserName=" + EncodeQueryValue(usreName) + "&Password=" + EncodeQueryValue(password) + "&PCSerialKey=" + EncodeQueryValue(SerialNumber);
        return InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, AuthToken).Result;
    }

    /// <summary>
    /// Adds the running assembly's version to the query so the server receives it with the serial.
    /// </summary>
    public static string BuildVerificationRequest(string Salt, string RegistrationId, string Serial, string SupportType)
    {
        string version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
        string request = AppName + "?ret=_Verify&Salt=" + EncodeQueryValue(Salt) + "&RegistrationId=" + EncodeQueryValue(RegistrationId) + "&SupportType=" + EncodeQueryValue(SupportType) + "&SerialKey=" + EncodeQueryValue(Serial) + "&Version=" + EncodeQueryValue(version);
        return InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, AuthToken).Result;
    }

    /// <summary>
    /// Builds the query from the stored Registration, so Registration must not be null when this is
    /// called.
    /// </summary>
    public static string BuildActivationCodeRequest(string code, string Serial)
    {
        string request = AppName + "?ret=_Code&UserName=" + EncodeQueryValue(InventoryPlus.Library.Utility.Instance.Registration.UserName) +
                         "&SerialKey=" + EncodeQueryValue(InventoryPlus.Library.Utility.Instance.Registration.SerialKey) +
                         "&Code=" + EncodeQueryValue(code) +
                         "&MembershipType=" + EncodeQueryValue(InventoryPlus.Library.Utility.Instance.Registration.MembershipType.ToString()) +
                         "&PCSerialKey=" + EncodeQueryValue(Serial);
        return InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, AuthToken).Result;
    }

    /// <summary>
    /// Sent without AuthToken; any failure, including a null Registration or a network error,
    /// returns an empty string.
    /// </summary>
    public static string BuildStatusRequest()
    {
        string response = "";
        try
        {
            string request = AppName + "?ret=_Status&UserName=" + EncodeQueryValue(InventoryPlus.Library.Utility.Instance.Registration.UserName) +
                             "&SerialKey=" + EncodeQueryValue(InventoryPlus.Library.Utility.Instance.Registration.SerialKey);
            response = InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, "").Result;
        }
        catch (Exception)
        {
        }
        return response;
    }

    /// <summary>
    /// "appcast.xml" is appended directly, so AppCastURL must already end with a path separator.
    /// Errors return an empty string.
    /// </summary>
    public static string FetchAppCast(string AppCastURL)
    {
        string response = "";
        string request = AppCastURL + "appcast.xml";
        try
        {
            response = InventoryPlus.Library.Utility.Instance.FetchTextAsync(request, "").Result;
        }
        catch (Exception)
        {
        }
        return response;
    }

    /// <summary>
    /// Folds the stored codes into three tiers: 1 or 4 → 1, 2 or 5 → 2, 3 or 6 → 3. Unregistered
    /// installs get 0, and any other code gives null.
    /// </summary>
    public static MembershipType? GetMembershipType()
    {
        if (InventoryPlus.Library.Utility.Instance.Registration == null || !InventoryPlus.Library.Utility.Instance.IsRegistered)
        {
            return (MembershipType)0;
        }

        long registeredType = InventoryPlus.Library.Utility.Instance.Registration.MembershipType;
        if (registeredType == 1 || registeredType == 4)
        {
            return (MembershipType)1;
        }
        if (registeredType == 2 || registeredType == 5)
        {
            return (MembershipType)2;
        }
        if (registeredType == 3 || registeredType == 6)
        {
            return (MembershipType)3;
        }
        return null;
    }

    /// <summary>
    /// Unregistered installs, installs with visual plugins, and a request for tier 0 are always
    /// allowed. Otherwise a registered code allows its own tier and every lower one, e.g. code 5
    /// allows requests 1 and 2 but not 3.
    /// </summary>
    public static bool CanUseFeature(MembershipType memberType)
    {
        if (!InventoryPlus.Library.Utility.Instance.IsRegistered)
        {
            return true;
        }
        if (InventoryPlus.Library.Utility.Instance.HasVisualPlugins || memberType == 0)
        {
            return true;
        }
        if (InventoryPlus.Library.Utility.Instance.Registration == null || !InventoryPlus.Library.Utility.Instance.IsRegistered)
        {
            return false;
        }

        long registeredType = InventoryPlus.Library.Utility.Instance.Registration.MembershipType;
        int requested = (int)memberType;
        if (registeredType == 1 && requested == 1)
        {
            return true;
        }
        if (registeredType == 2 && (requested == 1 || requested == 2))
        {
            return true;
        }
        if (registeredType == 3 && (requested == 1 || requested == 2 || requested == 3))
        {
            return true;
        }
        if (registeredType == 4 && requested == 1)
        {
            return true;
        }
        if (registeredType == 5 && (requested == 1 || requested == 2))
        {
            return true;
        }
        if (registeredType == 6 && (requested == 1 || requested == 2 || requested == 3))
        {
            return true;
        }
        return false;
    }

    public static bool IsInternetConnected()
    {
        int description;
        return InternetGetConnectedState(out description, 0);
    }

    /// <summary>
    /// Null becomes an empty value; anything else is percent-escaped, so characters like '&amp;' or
    /// '=' in a password cannot split the query.
    /// </summary>
    private static string EncodeQueryValue(string value)
    {
        return value == null ? string.Empty : Uri.EscapeDataString(value);
    }

    #endregion

    /// <summary>
    /// Logger shared by every method in this class.
    /// </summary>
    private static NLog.Logger log = NLog.LogManager.GetCurrentClassLogger();
    /// <summary>
    /// Starts empty; GetExcludedSerials fills it the first time it is called.
    /// </summary>
    private static List<string> ExcludedSerials = new List<string>();
}
