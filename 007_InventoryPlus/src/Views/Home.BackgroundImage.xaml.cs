/*
 * Picks a random image file from an "Images" folder beside the executing assembly and paints it as
 * the main grid's background. The folder scan runs on a worker thread and the brush is built on
 * the UI dispatcher. Nested helper classes hold a Home owner plus per-step state (token, byte
 * arrays, dashboard values, folder path) for re-encoding and showing the company logo, refreshing
 * dashboard views, and opening the image folder or falling back to file selection. Most steps
 * return early in design mode or after cancellation, and failures are logged or turned into null
 * or false rather than thrown.
 */
#nullable enable
using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Dialogs;
using Newtonsoft.Json;
using System.IO;
using System.Reflection;
using System.Diagnostics;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.Animation;
using LocalResources;
using DevExpress.Xpf.Core;
using InventoryPlus.Models;
using BackupStatusInfo = InventoryPlus.Models.BackupStatusInfo;
using System.Drawing.Text;
using System.Windows.Media.Effects;
using Common;
using NLog;
using DevExpress.Xpf.Controls;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Home.xaml
    /// </summary>
    public partial class Home : Page, IDisposable
    {
        public async Task SetImageBackgroundAsync(CancellationToken cancellationToken)
        {
            if (isDesignMode)
                return;

            try
            {
                // The scan and the random pick run on the thread pool so disk access does not
                // block the UI; a null result covers cancellation, a missing folder, no matching
                // files and any exception alike.
                var selectedFilePath = await Task.Run(() =>
                {
                    if (cancellationToken.IsCancellationRequested || isDesignMode)
                        return null;

                    try
                    {
                        // The folder is resolved from the directory of the executing assembly's
                        // file, not the working directory, so an assembly at C:\App\Inventory.exe
                        // looks in C:\App\Images.
                        var backgroundDirectory = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Images");
                        if (Directory.Exists(backgroundDirectory) == false)
                            return null;

                        // Matching lowercases each extension, so "Photo.JPG" qualifies; only files
                        // directly in the folder are considered, not subfolders.
                        var supportedExtensions = new[]
                        {
                            ".jpg",
                            ".jpeg",
                            ".png",
                            ".bmp",
                            ".gif"
                        };

                        //CHECK FOR FILE EXISTENCE IN LIST
                        var imageFiles = Directory.GetFiles(backgroundDirectory, "*.*", SearchOption.TopDirectoryOnly).Where(s => supportedExtensions.Contains(Path.GetExtension(s).ToLower())).ToList();
                        if (imageFiles.Any() is false)
                            return null;

                        //SET RANDOM IMAGE AS BACKGROUND
                        var random = new Random();
                        // The upper bound of Random.Next is exclusive, so with three files the
                        // index is 0, 1 or 2 and never out of range.
                        return imageFiles[random.Next(0, imageFiles.Count)];
                    }
                    catch
                    {
                        return null;
                    }
                }, cancellationToken).ConfigureAwait(false);

                // Cancellation and design mode are checked again because the token may fire during
                // the scan; after ConfigureAwait(false) this code may be off the UI thread, which
                // is why the grid is touched only through the Dispatcher.
                if (string.IsNullOrEmpty(selectedFilePath) || cancellationToken.IsCancellationRequested || isDesignMode)
                    return;

                // Awaiting the operation's Task waits until the queued lambda has run; exceptions
                // thrown inside it are caught and logged there rather than reaching the outer
                // handlers.
                await Dispatcher.BeginInvoke(new Action(() =>
                {
                    if (isDesignMode || grdMainContent == null)
                        return;

                    try
                    {
                        // Set the ImageBrush as the background of UiMainContent
                        if (grdMainContent.Background is ImageBrush)
                            grdMainContent.Background = null;

                        var bitmap = new BitmapImage();
                        bitmap.BeginInit();
                        // OnLoad decodes the whole file during EndInit so the file is not kept
                        // open, and Freeze makes the bitmap immutable before it goes into the
                        // brush.
                        bitmap.CacheOption = BitmapCacheOption.OnLoad;
                        bitmap.UriSource = new Uri(selectedFilePath);
                        bitmap.EndInit();
                        bitmap.Freeze();

                        var imageBrush = new ImageBrush(bitmap);

                        grdMainContent.Background = imageBrush;
                    }
                    catch (Exception ex)
                    {
                        log.Error("Error while applying image background" + ex.Message);
                    }
                })).Task.ConfigureAwait(false);
            }
            catch (OperationCanceledException)
            {
            }
            catch (Exception ex)
            {
                log.Error("Error while loading image background" + ex.Message);
            }
        }

        private sealed partial class CancelContext
        {
            /// <summary>
            /// Only turns the deferred indicator on when the owner reports loading; nothing here
            /// turns it off again.
            /// </summary>
            internal void SetWaitIndicator()
            {
                if (Owner.isDesignMode || Owner.dxWait == null)
                    return;

                if (Owner.IsLoading())
                    Owner.dxWait.DeferedVisibility = true;
            }

            /// <summary>
            /// Runs the dashboard refresh and the version, status-file and backup-location displays
            /// in this fixed order, skipping all of them once cancellation is requested.
            /// </summary>
            internal void ProcessMenuAction()
            {
                if (cancellationToken.IsCancellationRequested || Owner.isDesignMode)
                    return;

                Owner.RefreshDashboard();
                Owner.ShowAppVersion();
                Owner.ShowStatusFileLocation();
                Owner.ShowBackupLocation();
            }

            internal async Task LoadDataAsync()
            {
                if (cancellationToken.IsCancellationRequested || Owner.isDesignMode)
                    return;

                try
                {
                    var currentCompany = DataProvider.Session.Company;
                    var logo = currentCompany?.logo;

                    // InitializeAsync is awaited only when the session has a company with a logo;
                    // CancelPendingWorkAsync follows either way unless an earlier call throws, in
                    // which case the error is logged.
                    if (logo != null)
                        await Owner.InitializeAsync(cancellationToken).ConfigureAwait(false);

                    await Owner.CancelPendingWorkAsync(cancellationToken).ConfigureAwait(false);
                }
                catch (OperationCanceledException)
                {
                }
                catch (Exception ex)
                {
                    log.Error("Error in loading data" + ex.Message);
                }
            }
        }

        private sealed class LogoContext
        {
            public CancellationToken cancellationToken;
            public Home Owner;
            public byte[] logoData;
            public byte[] imageBytes;

            /// <summary>
            /// The bytes are decoded with System.Drawing and re-saved as JPEG; null comes back on
            /// cancellation or when logoData cannot be read as an image.
            /// </summary>
            internal byte[]? ConvertLogoToPng()
            {
                if (cancellationToken.IsCancellationRequested || Owner.isDesignMode)
                    return null;

                try
                {
                    using (System.IO.MemoryStream str = new System.IO.MemoryStream(logoData))
                    using (System.Drawing.Image image = System.Drawing.Image.FromStream(str))
                    using (var ms = DataProvider.MemoryStream())
                    {
                        image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);
                        return ms.ToArray();
                    }
                }
                catch
                {
                    return null;
                }
            }

            internal void ApplyCompanyLogo()
            {
                if (Owner.isDesignMode || Owner.imgCompanyLogo is null)
                    return;

                try
                {
                    // The previous source is cleared before the new bitmap is built, so if
                    // decoding fails the logo stays empty rather than stale.
                    var oldImage = Owner.imgCompanyLogo.Source as BitmapImage;
                    if (oldImage is not null)
                        Owner.imgCompanyLogo.Source = null;

                    // Create a MemoryStream from byte[]
                    using (System.IO.MemoryStream ms = new System.IO.MemoryStream(imageBytes))
                    {
                        // Create the BitmapImage and set the properties
                        BitmapImage _image = new BitmapImage();
                        _image.BeginInit();
                        _image.CacheOption = BitmapCacheOption.OnLoad; // Load the whole image in memory
                        // OnLoad is required here because the MemoryStream is disposed when the
                        // using block ends; the bitmap must copy all pixels during EndInit.
                        _image.StreamSource = ms;
                        _image.EndInit();
                        _image.Freeze(); // Freeze for cross-thread usage

                        // Set the BitmapImage as the source for the Image
                        Owner.imgCompanyLogo.Source = _image;
                    }
                }
                catch (Exception ex)
                {
                    log.Error("Error in loading logo" + ex.Message);
                }
            }
        }

        private sealed class DashboardData
        {
            public object salesData;
            public BackupStatusInfo backupStatus;
            public Home Owner;

            internal void RefreshSalesView()
            {
                if (Owner.isDesignMode)
                    return;

                try
                {
                    // The cast to dynamic makes the choice of UpdateSalesData overload happen at
                    // run time from salesData's actual type; if binding fails, the exception is
                    // logged and UpdateBackupStatus is skipped.
                    Owner.UpdateSalesData((dynamic)salesData);
                    Owner.UpdateBackupStatus(backupStatus);
                }
                catch (Exception ex)
                {
                    log.Error("Error while adjust sale backups" + ex.Message);
                }
            }
        }

        private sealed class BackgroundImageContext
        {
            public Home Owner;
            public string backgroundImagePath;
            public bool hasImages;

            /// <summary>
            /// Reports whether backgroundImagePath holds at least one top-level file with a
            /// supported extension; a missing folder or any I/O error yields false.
            /// </summary>
            internal bool HasValidBackgroundImages()
            {
                try
                {
                    if (Directory.Exists(backgroundImagePath) == false)
                        return false;

                    var supportedExtensions = new[]
                    {
                        ".jpg",
                        ".jpeg",
                        ".png",
                        ".bmp",
                        ".gif"
                    };

                    return Directory.GetFiles(backgroundImagePath, "*.*", SearchOption.TopDirectoryOnly).Any(s => supportedExtensions.Contains(Path.GetExtension(s).ToLower()));
                }
                catch
                {
                    return false;
                }
            }

            internal void OpenBackgroundSource()
            {
                if (Owner.isDesignMode)
                    return;

                try
                {
                    // When images exist the folder is handed to the shell with the "open" verb;
                    // otherwise the owner's file-selection handler runs so the user can pick one.
                    if (hasImages)
                    {
                        var startInfo = new ProcessStartInfo();
                        startInfo.FileName = backgroundImagePath;
                        startInfo.UseShellExecute = true;
                        startInfo.Verb = "open";
                        Process.Start(startInfo);
                    }
                    else
                    {
                        Owner.OnSelectFileClick();
                    }
                }
                catch (Exception ex)
                {
                    log.Error("Error while opening background images" + ex.Message);
                }
            }
        }
    }
}
