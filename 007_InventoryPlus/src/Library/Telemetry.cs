/*
 * Wraps one static Application Insights client that records events and exceptions, tagged with app
 * version, session, OS, registration or trial details and the software serial. The client is built
 * when the class is first touched, so registration state and company settings must already be
 * loaded by then; anything missing at that moment stays absent for the whole run. Enabled gates
 * only TrackEvent and TrackException.
 */
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace InventoryPlus.Library
{
    static class Telemetry
    {
        // Configure Application Insights, set basic properties of app state
        private const string TelemetryKey = "<instrumentation-key>"; // key of app
        private static TelemetryClient _telemetry = GetAppInsightsClient();
        public static bool Enabled { get; set; } = true; // property to turn off telemetry

        private static TelemetryClient GetAppInsightsClient()
        {
            var configuration = new Microsoft.ApplicationInsights.Extensibility.TelemetryConfiguration();
            configuration.InstrumentationKey = TelemetryKey;
            configuration.TelemetryChannel = new Microsoft.ApplicationInsights.WindowsServer.TelemetryChannel.ServerTelemetryChannel();
            // With a debugger attached, developer mode sends items immediately rather than
            // batching them.
            configuration.TelemetryChannel.DeveloperMode = Debugger.IsAttached;

            var client = new TelemetryClient(configuration);
            client.Context.Component.Version = Assembly.GetEntryAssembly().GetName().Version.ToString();
            // Each run gets a new random session id, because the client is built only once.
            client.Context.Session.Id = Guid.NewGuid().ToString();
            // The default user id is the hash of the user name joined to the machine name;
            // registered copies overwrite it below with the registration id.
            client.Context.User.Id = (Environment.UserName + Environment.MachineName).GetHashCode().ToString();
            client.Context.Device.OperatingSystem = Environment.OSVersion.ToString();
            
            if (Utility.Instance.IsRegistered && Utility.Instance.RegisterSupport != null)
            {
                client.Context.User.Id = Utility.Instance.RegisterSupport.RegistrationId;

                // Global properties go out with every item this client sends; registered copies
                // are marked IsTrial 0 and carry the registration id.
                client.Context.GlobalProperties.Add("IsTrial", "0");
                client.Context.GlobalProperties.Add("RegistrationID", client.Context.User.Id);
            }
            else
            {
                client.Context.GlobalProperties.Add("IsTrial", "1");
                // Email, phone and trial start date are added only when company settings are
                // loaded and the value is present; the date is sent as day-month-year.
                if (Business.Data.Common.GlobalProperty.Instance.CompanySettings != null)
                {
                    if (!String.IsNullOrWhiteSpace(Business.Data.Common.GlobalProperty.Instance.CompanySettings.email))
                    {
                        client.Context.GlobalProperties.Add("Email", Business.Data.Common.GlobalProperty.Instance.CompanySettings.email);
                    }
                    if (!String.IsNullOrWhiteSpace(Business.Data.Common.GlobalProperty.Instance.CompanySettings.phone))
                    {
                        client.Context.GlobalProperties.Add("Phone", Business.Data.Common.GlobalProperty.Instance.CompanySettings.phone);
                    }
                }
                if (Business.Data.Common.GlobalProperty.Instance.CompanySettings != null)
                {
                    if (Business.Data.Common.GlobalProperty.Instance.CompanySettings.TrialFromDate.HasValue)
                    {
                        client.Context.GlobalProperties.Add("TrialFrom", Business.Data.Common.GlobalProperty.Instance.CompanySettings.TrialFromDate.Value.ToString("dd-MM-yyyy"));
                    }
                }
            }

            String Software_Serial = RegisterInventoryPlus.getSerial();
            client.Context.GlobalProperties.Add("Software Serial", Software_Serial);
            // Only a serial exactly 39 characters long also gets the temporary serial attached;
            // the serial itself doubles as the device id.
            if (Software_Serial.Length == 39)
            {
                client.Context.GlobalProperties.Add("Temp Serial", RegisterInventoryPlus.GetTempSerial());
            }
            client.Context.Device.Id = Software_Serial;

            return client;
        }

        public static void SetUser(string user)
        {
            // Sets the authenticated user id on the shared context, so it applies to items sent
            // afterward, whether or not Enabled is set.
            _telemetry.Context.User.AuthenticatedUserId = user;
        }

        // Enable app tracking
        public static void TrackEvent(string key, IDictionary<string, string> properties = null, IDictionary<string, double> metrics = null)
        {
            if (Enabled)
                _telemetry.TrackEvent(key, properties, metrics);
        }

        // Track an exception in app, flush immediately
        public static void TrackException(Exception ex)
        {
            // A null exception or disabled telemetry sends nothing and skips the flush.
            if (ex != null && Enabled)
            {
                _telemetry.TrackException(new ExceptionTelemetry(ex));
                Flush(); //Makes sure it is sent to the cloud immediately
            }
        }

        // Flush to cloud
        internal static void Flush()
        {
            // Flush runs even when Enabled is false, sending anything already queued.
            _telemetry.Flush();
        }
    }
}
