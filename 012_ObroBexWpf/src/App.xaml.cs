/*
 * Starts the WPF app: the constructor reads an encoded settings file, checks the SQL Server
 * connection, builds the DI container, shows a splash screen and then the login window, and sets
 * Turkish captions for DevExpress message boxes and grids. OnStartup then enforces a single
 * running instance through a named mutex and can offer to kill an instance that is already
 * running. The shared Stopwatch is started in the constructor and stopped by the splash window's
 * first render, which gives the startup time shown in the main window title. Unhandled dispatcher
 * errors are shown in an alert instead of ending the process.
 */
using DevExpress.Mvvm;
using DevExpress.Mvvm.UI;
using DevExpress.Utils.Localization;
using DevExpress.Utils.Localization.Internal;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Localization;
using Microsoft.Extensions.DependencyInjection;
using Newtonsoft.Json;
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Threading;

namespace ObroBex.Wpf
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        public Genel Genel;
        /// <summary>
        /// Held in a static field so the owned mutex stays reachable, and so held, for the life of
        /// the process.
        /// </summary>
        private static Mutex mutex;

        public static Stopwatch Timer;

        protected override void OnStartup(StartupEventArgs e)
        {
            bool createdNew;
            // createdNew is false when another process already holds a mutex with this name. The
            // string must match the one used at the retry below.
            mutex = new Mutex(true, "OBROBEX-195d9d1e-58d3-4bb5-ad1a-81f898033e0d", out createdNew);

            if (!createdNew)
            {
                var currentProcess = Process.GetCurrentProcess();
                // Only processes with the same process name other than this one count as the
                // running instance.
                var runningProcesses = Process.GetProcessesByName(currentProcess.ProcessName)
                    .Where(p => p.Id != currentProcess.Id)
                    .ToArray();

                if (runningProcesses.Length > 0)
                {
                    var result = MessageBox.Show(
                        "Uygulama zaten çalışıyor. Arka plandaki uygulamayı kapatıp yenisini açmak ister misiniz?",
                        "Uygulama Zaten Çalışıyor",
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Question);

                    if (result == MessageBoxResult.Yes)
                    {
                        foreach (var process in runningProcesses)
                        {
                            try
                            {
                                process.Kill();
                                // Each kill waits up to 5 seconds for exit. A failed kill is
                                // ignored, and the second mutex check below detects that case.
                                process.WaitForExit(5000); // 5 saniye bekle
                            }
                            catch (Exception)
                            {
                            }
                        }

                        // Mutex'i tekrar oluşturmayı dene
                        mutex?.Dispose(); // Önce mevcut mutex'i temizle
                        // Our own handle is closed first so that, once the killed processes are
                        // gone, no handle keeps the kernel object alive and this call can report
                        // createdNew as true.
                        mutex = new Mutex(true, "OBROBEX-195d9d1e-58d3-4bb5-ad1a-81f898033e0d", out createdNew);

                        if (!createdNew)
                        {
                            MessageBox.Show(
                                "Uygulama kapatılamadı. Lütfen manuel olarak kapatıp tekrar deneyin.",
                                "Hata",
                                MessageBoxButton.OK,
                                MessageBoxImage.Error);
                            Current.Shutdown();
                            return;
                        }
                    }
                    else
                    {
                        Current.Shutdown();
                        return;
                    }
                }
                else
                {
                    // The mutex is held but no other process has this name, so there is nothing to
                    // offer to kill.
                    MessageBox.Show("Uygulama zaten çalışıyor.");
                    Current.Shutdown();
                    return;
                }
            }

            // Runs after the constructor, which has already shown the login screen with the same
            // culture.
            var culture = new CultureInfo("tr-TR");
            Thread.CurrentThread.CurrentCulture = culture;
            Thread.CurrentThread.CurrentUICulture = culture;
        }


        /// <summary>
        /// Transient registration means each GetRequiredService call creates a new window.
        /// </summary>
        private static void ConfigureServices(IServiceCollection services)
        {        
            services.AddTransient<LoginScreen>();
            services.AddTransient<Window1>();
        }
        public App()
        {
            // Started first so the elapsed time includes config loading and the database check.
            Timer = Stopwatch.StartNew();

            ApplicationThemeHelper.ApplicationThemeName = Theme.Office2019Colorful.Name;

            Thread.CurrentThread.CurrentCulture = new CultureInfo("tr-TR");
            Thread.CurrentThread.CurrentUICulture = new CultureInfo("tr-TR");


            Genel = new Genel();
            // The settings file must sit next to the executable. It holds Base64 text that is
            // decoded before JSON deserialization as MConfigClass.
            var path = AppDomain.CurrentDomain.BaseDirectory + "/MConfig.cfg";


            if (File.Exists(path))
            {
                // İlk olarak dosyayı okuyup deserialize et
                using (var reader = new StreamReader(path))
                {
                    var text = reader.ReadToEnd();
                    JsonConvert.DeserializeObject<BaseClass.MConfigClass>(Base64Prosess.Base64Decode(text));
                }
            }
            else
            {
                BaseClass.MConfigClass.SqlServer = null;
                JalmevexMessageBox.Alert("MConfig.cfg Dosyası Bulunamadı..");
                Environment.ExitCode = 110;
                // Shutdown does not end the constructor. MConfigClass.SqlServer is null, so the block below
                // is skipped.
                Shutdown();
            }

            // The null server name from the missing-file branch also lands here, so none of the
            // steps below run after that shutdown.
            if (BaseClass.MConfigClass.SqlServer != null)
            {
                // Can take up to the 10 second connect timeout set in TestConnection before the
                // alert appears.
                if (!TestConnection())
                {
                    JalmevexMessageBox.Alert("Veritabanı Bağlantı Hatası");
                    Environment.ExitCode = 110;
                    Shutdown();
                }
                else
                {
                    // DI servisleri oluştur
                    var services = new ServiceCollection();
                    ConfigureServices(services);
                    Genel.ServiceProvider = services.BuildServiceProvider();

                    // The splash is created before the login window is shown.
                    Test_SplashScreenManager_GeneratedInAppFluentSplashScreen();

                    // LoginScreen'i DI'den al
                    var loginScreen = Genel.ServiceProvider.GetRequiredService<LoginScreen>();
                    loginScreen.Show();
                }

                // These localizers are set whenever a server name is configured, even after a
                // failed connection test.
                XtraLocalizer<DXMessageBoxStringId>.SetActiveLocalizerProvider(new DefaultActiveLocalizerProvider<DXMessageBoxStringId>(new CustomDXMEssageBoxLocalizeer()));

                // Localizasyonu ayarlayın
                XtraLocalizer<GridControlStringId>.Active = new TurkishGridLocalizer();
            }
        }

        public static void Test_SplashScreenManager_GeneratedInAppFluentSplashScreen()
        {
            Test_SplashScreenManagerCore(() => new SplashScreen());
        }
        /// <summary>
        /// The factory runs inside SplashScreenManager.Create, so the window is built by the
        /// manager when it shows the splash.
        /// </summary>
        public static void Test_SplashScreenManagerCore(Func<Window> splashScreenFactory)
        {
            var splashViewModel = new DXSplashScreenViewModel { Title = "SplashScreen Test", Subtitle = null };
            SplashScreenManager.Create(() =>
            {
                var res = splashScreenFactory();
                // The first render of the splash stops the startup Stopwatch. For example, 1234
                // elapsed ms gives the title "SplashScreen Startup Time: 1234 ms".
                res.ContentRendered += (s, e) =>
                {
                    Timer.Stop();
                    // Posted through the application dispatcher, so MainWindow is changed on the
                    // UI thread whatever thread renders the splash.
                    Application.Current.Dispatcher.InvokeAsync(() => Application.Current.MainWindow.Title = string.Format("SplashScreen Startup Time: {0} ms", Timer.ElapsedMilliseconds));
                };
                return res;
            }, splashViewModel)
            .ShowOnStartup(true);
        }
        public class CustomDXMEssageBoxLocalizeer : DXMessageBoxLocalizer
        {
            protected override void PopulateStringTable()
            {
                // The base table is filled first and only these four button captions are replaced.
                // All other message box strings keep their defaults.
                base.PopulateStringTable();
                AddString(DevExpress.Xpf.Core.DXMessageBoxStringId.Ok, "Tamam");
                AddString(DevExpress.Xpf.Core.DXMessageBoxStringId.Cancel, "İptal");
                AddString(DevExpress.Xpf.Core.DXMessageBoxStringId.No, "Hayır");
                AddString(DevExpress.Xpf.Core.DXMessageBoxStringId.Yes, "Evet");
            }
        }

        private void App_DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            // An error thrown while a page loads its list would leave the topmost loading window
            // shown over the alert, so it is hidden first.
            Genel.LoadingPanelClose();
            // Builds outer and inner messages. With no inner exception, the "Inner Exception:"
            // header is followed by empty text.
            string message = $"{e.Exception?.Message}\n\nInner Exception:\n{e.Exception?.InnerException?.Message}";
            JalmevexMessageBox.Alert(message);

            // Marks the exception handled so the application keeps running after the alert.
            e.Handled = true;
        }
        private bool TestConnection()
        {
            var connectionStringBuilder = new SqlConnectionStringBuilder();
            connectionStringBuilder.DataSource = BaseClass.MConfigClass.SqlServer;
            connectionStringBuilder.InitialCatalog = BaseClass.MConfigClass.Database;
            // All four values come from the static MConfigClass members loaded from the settings
            // file.
            connectionStringBuilder.PersistSecurityInfo = true;
            connectionStringBuilder.UserID = BaseClass.MConfigClass.Username;
            connectionStringBuilder.Password = BaseClass.MConfigClass.Password;
            connectionStringBuilder.MultipleActiveResultSets = true;
            // Value in seconds, which bounds how long an unreachable server blocks startup.
            connectionStringBuilder.ConnectTimeout = 10;

            var connectionString = connectionStringBuilder.ConnectionString;

            using (var con = new SqlConnection(connectionString))
            {
                try
                {
                    con.Open();
                    return true; // Bağlantı başarılı
                }
                catch (Exception)
                {
                    // Any failure while opening maps to false, and the using block disposes the
                    // connection on both paths.
                    return false; // Bağlantı başarısız
                }
            }
        }
    }
}
