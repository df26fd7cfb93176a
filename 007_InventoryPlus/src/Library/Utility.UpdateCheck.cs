/*
 * Three async helpers on the shared Utility class: one deletes or moves reports older than a
 * configured number of months, one sends an HTTP GET and returns the body text, and one compares
 * the running assembly's version with a fetched version and shows a toast when a newer one exists.
 * Archival logs its errors and swallows them. The HTTP helper logs its errors and rethrows them.
 * The update check turns any exception into a false result.
 */
using System;
using System.Configuration;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Media;
using DevExpress.Mvvm;
using DevExpress.Mvvm.POCO;
using DevExpress.Mvvm.UI;
using DevExpress.Xpf.Core;
using InventoryPlus.GeneralSettings;
using LocalResources;

namespace InventoryPlus.Library {
    internal partial class Utility : BindableBase {
        /// <summary>
        /// The month count is read from settings before the background task starts. The task then
        /// builds a date filter and passes it to the repository router.
        /// </summary>
        static async Task ArchiveOldReportsAsync (bool isStartup) {
            var reportArchivalInMonths = PropertySettings.Instance.DefaultCurrencyScale;
            await Task.Factory.StartNew (() => {
                try {
                    // Example: a value of 6 on 15 March gives a cutoff of 15 September of the
                    // previous year; only the Date part is put into the filter text.
                    var archivalDate = DateTime.Now.AddMonths (-reportArchivalInMonths);
                    RepositoryServiceRouter.Instance.Execute ($"p.ReportDate < '{archivalDate.Date}'");
                } catch (Exception ex) {
                    // Errors are logged and not rethrown, so the caller's await always completes
                    // normally.
                    logger.Error (ex, LabelResources.ErrorInArchival);
                }
            });
        }
        static async Task<string> Get (string accessToken, string url) {
            System.Net.Http.HttpClientHandler handler = null;
            // This sets the process-wide protocol for ServicePointManager connections to TLS 1.2
            // before the client is created.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
            handler = new System.Net.Http.HttpClientHandler () { AllowAutoRedirect = true };
            using (var httpClient = new System.Net.Http.HttpClient (handler)) {
                httpClient.DefaultRequestHeaders.Add ("User-Agent", "ExclusiveInventoryScout");
                {
                    var header = httpClient.DefaultRequestHeaders;
                    // No-cache, no-store and must-revalidate stop a stored copy from being served,
                    // so each request gets current data.
                    var cache = new System.Net.Http.Headers.CacheControlHeaderValue ();

                    cache.NoCache = true;
                    cache.NoStore = true;
                    cache.MustRevalidate = true;

                    header.CacheControl = cache;
                }

                // The token is sent as given, with no scheme prefix, and only when it is
                // non-empty.
                if (!string.IsNullOrEmpty (accessToken))
                    httpClient.DefaultRequestHeaders.Add ("Authorization", $"{accessToken}");
                httpClient.DefaultRequestHeaders.Add ("ApiKey", "<API_KEY>");

                try {
                    var response = await httpClient.GetAsync (url).ConfigureAwait(false);

                    // A status outside the 2xx range throws HttpRequestException, which the first
                    // catch handles.
                    response.EnsureSuccessStatusCode ();

                    var jsonString = await response.Content.ReadAsStringAsync ().ConfigureAwait (false);
                    logger.Info (jsonString);
                    return jsonString;

                } catch (System.Net.Http.HttpRequestException httpEx) {
                    // Both catch blocks log a localized message and rethrow, so callers still see
                    // the failure.
                    logger.Error (httpEx, string.Format (LabelResources.ErrorInHttp , httpEx.Message));
                    throw httpEx;

                } catch (Exception ex) {
                    logger.Error (ex, string.Format (LabelResources.ErrorInHttpSendingReceiving , ex.Message));
                    throw ex;

                }
            }
        }
        async Task<bool> CheckForUpdates (System.Reflection.Assembly mainAssembly) {
            try {
                await Task.Factory.StartNew (() => {
                    string newVersion = null;

                    Version myVersion = mainAssembly.GetName ().Version;

                    newVersion = LicenseManager.FetchAppCast (Convert.ToString (ConfigurationManager.AppSettings["AutoUpdateApiUri"]));

                    // The toast is shown only for a non-empty version string that parses and is
                    // greater than the running version. For example, "2.1.0" against a running
                    // 2.0.5 shows it, while "2.0.5" does not; text that does not parse throws
                    // inside the task.
                    if (Convert.ToString (newVersion).Length > 0 && new Version (newVersion) > myVersion && NotificationManager.Instance.NotificationService != null) {
                        // Position and template are set only on the concrete NotificationService;
                        // other implementations keep their defaults.
                        if (NotificationManager.Instance.NotificationService is NotificationService ns) {
                            ns.CustomNotificationPosition = NotificationPosition.BottomRight;
                            var dataTemplate = Application.Current.FindResource ("styleNotificationTemplate") as DataTemplate;
                            if (dataTemplate != null) {
                                ns.CustomNotificationTemplate = dataTemplate;
                            }
                        }

                        var viewModel = ViewModelSource.Create (() => new CustomToastViewModel {
                            Width = 200,
                            Height = 150,
                            Header = LocalResources.LabelResources.UserAlertsRenamed,
                            Content = string.Format (LabelResources.AutoUpdateNotificationMessage, newVersion),
                            ImageSource = DXImageHelper.GetImageSource (@"pack://application:,,,/InventoryPlus;component/Images/tc 2 img.png"),
                            Background = new SolidColorBrush (Color.FromArgb (64, 197, 198, 199))
                        });

                        // ShowAsync is not awaited. The continuation opens the external URL only
                        // when the user activates the toast.
                        NotificationManager.Instance.NotificationService.CreateCustomNotification (viewModel).ShowAsync ().ContinueWith (task => {
                            if (task.Result == NotificationResult.Activated) {
                                LaunchExternalUrl ();
                            }
                        });
                    }
                });
                // True means the check finished without throwing, not that an update was found.
                return true;
            } catch (Exception) {
            }
            // Exceptions from the background task reach this point through the await and produce
            // false.
            return false;
        }
    }
}
