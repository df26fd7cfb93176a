/*
 * Gathers troubleshooting material and manages attachments for the email dialog.
 * GenerateDiagnosticsReport builds a plain-text snapshot of OS, machine, runtime, application,
 * registration and process data. AddRecentFileAttachments fills the Attachments collection with
 * recent .log and .txt files from a Logs folder beside the executable. Files the user picks go
 * through AddAttachment, which checks them against a 50 MB per-file limit and a 25 MB total limit
 * before adding them to AttachmentColl, the collection that the size helpers and the summary text
 * read. SetProgressMessage and HideProgress set the same four pieces of UI state to opposite
 * values, so each undoes the other.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using Common;
using Utility=InventoryPlus.Library.Utility;

namespace InventoryPlus.View
{
    /// <summary>
    /// Interaction logic for SendEmailDlg.xaml
    /// </summary>
    public partial class SendEmailDlg : ThemedWindow
    {
        /// <summary>
        /// Builds a diagnostics report for troubleshooting email issues
        /// </summary>
        /// <returns></returns>
        private string GenerateDiagnosticsReport()
        {
            // The whole report is built inside one try block, so a failure in any section keeps
            // the lines already appended and adds a single error line after them instead of losing
            // the report.
            StringBuilder sb = new StringBuilder();
            try
            {
                sb.AppendLine("============ SYSTEM & EMAIL DIAGNOSTICS ============");
                // SystemInfo and Timestamp are the dialog's own values, so the report can be
                // matched to the file details that UpdateFileDetails shows.
                sb.AppendLine("Reference: " + SystemInfo);
                sb.AppendLine($"Timestamp: {Timestamp}");
                sb.AppendLine($"Generated: {DateTime.Now}");
                sb.AppendLine();

                // Operating System
                sb.AppendLine("--- Operating System ---");
                sb.AppendLine($"OS Version: {Environment.OSVersion}");
                sb.AppendLine($"Platform: {Environment.OSVersion.Platform}");
                sb.AppendLine($"Version: {Environment.OSVersion.Version}");
                sb.AppendLine("Service Pack: " + Environment.OSVersion.ServicePack);
                sb.AppendLine($"Is 64-bit OS: {Environment.Is64BitOperatingSystem}");
                sb.AppendLine($"Is 64-bit Process: {Environment.Is64BitProcess}");
                sb.AppendLine();

                // Machine Details
                sb.AppendLine("--- Machine Details ---");
                sb.AppendLine($"Machine Name: {Environment.MachineName}");
                sb.AppendLine("User Name: " + Environment.UserName);
                sb.AppendLine("User Domain: " + Environment.UserDomainName);
                sb.AppendLine($"Processor Count: {Environment.ProcessorCount}");
                // Integer division truncates to whole megabytes. For example, 157,286,400 bytes
                // gives 150 MB, and anything under 1 MB shows as 0 MB.
                sb.AppendLine($"Working Set Memory: {Environment.WorkingSet / 1024 / 1024} MB");
                sb.AppendLine("System Directory: " + Environment.SystemDirectory);
                sb.AppendLine("Logical Drives: " + string.Join(", ", Environment.GetLogicalDrives()));
                sb.AppendLine();

                // Runtime
                sb.AppendLine("--- .NET Runtime ---");
                sb.AppendLine($"CLR Version: {Environment.Version}");
                sb.AppendLine("Image Runtime Version: " + Assembly.GetExecutingAssembly().ImageRuntimeVersion);
                sb.AppendLine();

                // Application
                sb.AppendLine("--- Application ---");
                Assembly assembly = Assembly.GetExecutingAssembly();
                sb.AppendLine($"App Version: {assembly.GetName().Version}");
                sb.AppendLine("Application: " + assembly.Location);
                sb.AppendLine("Current Directory: " + Environment.CurrentDirectory);
                sb.AppendLine("Base Directory: " + AppDomain.CurrentDomain.BaseDirectory);

                // The Database line is left out when the helper reports a null or empty path.
                string databasePath = InvPlusDbHelper.Instance.DatabasePath;
                if (!string.IsNullOrEmpty(databasePath))
                {
                    sb.AppendLine("Database: " + databasePath);
                }
                sb.AppendLine();

                // Registration Status
                if (Utility.Instance.IsRegistered && Utility.Instance.Registration != null)
                {
                    // This section appears only when both the registered flag is set and a
                    // registration object exists; otherwise the report goes straight to process
                    // details.
                    var regInfo = Utility.Instance.Registration;
                    sb.AppendLine("--- Registration Status ---");
                    sb.AppendLine($"Business Entity: {regInfo.BusinessEntity}");
                    sb.AppendLine($"Registration Email: {regInfo.Email}");
                    // RegistrationType is cast to int before the text lookup, so the lookup works
                    // on the underlying numeric value.
                    sb.AppendLine($"Registration Type: {GetSupportTypeText((int)regInfo.RegistrationType)}");
                    sb.AppendLine($"First Registration: {regInfo.FRegDat}");
                    sb.AppendLine($"Expiry Date: {regInfo.EndDat}");

                    DateTime? expdt = regInfo.EndDat;
                    // The value stays 0 when there is no expiry date, so "0" can mean either no
                    // date or expiry today.
                    int daysRemaining = 0;
                    if (expdt.HasValue)
                    {
                        TimeSpan remaining = expdt.Value - DateTime.Now;
                        // TimeSpan.Days truncates toward zero. An expiry 36 hours ahead gives 1,
                        // and a date already past gives a negative count.
                        daysRemaining = remaining.Days;
                    }
                    sb.AppendLine($"Days Remaining: {daysRemaining}");

                    // The recipient addresses are listed only when email is enabled in the
                    // registration.
                    if (regInfo.IsEmailEnabled)
                    {
                        sb.AppendLine($"Email To: {regInfo.EmailTo}");
                        sb.AppendLine($"Email CC: {regInfo.Emailcc}");
                    }
                    sb.AppendLine();
                }

                // Process Details
                sb.AppendLine("--- Process Details ---");
                // These figures come from the current process object, while the Machine Details
                // line reads Environment.WorkingSet; both are converted with the same truncating
                // division.
                System.Diagnostics.Process process = System.Diagnostics.Process.GetCurrentProcess();
                sb.AppendLine($"Process Working Set: {process.WorkingSet64 / 1024 / 1024} MB");
                sb.AppendLine($"Private Memory: {process.PrivateMemorySize64 / 1024 / 1024} MB");
                sb.AppendLine($"Virtual Memory: {process.VirtualMemorySize64 / 1024 / 1024} MB");
                sb.AppendLine();
            }
            catch (Exception ex)
            {
                sb.AppendLine("Error gathering system info: " + UtilityFunctions.GetExtendedMessage(ex));
            }

            return sb.ToString();
        }

        /// <summary>
        /// Generates a unique name from the current time and a random number
        /// </summary>
        /// <returns></returns>
        private string GenerateRandomName()
        {
            Random random = new Random();
            // Random.Next excludes its upper bound, so the suffix ranges from 1000 to 9998. The
            // result looks like Diagnostics_<date>_<time>_4821, with seconds resolution on the
            // time part.
            return string.Format("Diagnostics_{0:yyyyMMdd_HHmmss}_{1}", DateTime.Now, random.Next(1000, 9999));
        }

        /// <summary>
        /// Attaches the most recent log files from the application's log folder
        /// </summary>
        private void AddRecentFileAttachments()
        {
            try
            {
                // The Logs folder is resolved next to the executing assembly, not next to the
                // current directory.
                string folder = Path.Combine(Directory.GetParent(Assembly.GetExecutingAssembly().Location).FullName, "Logs");
                if (!Directory.Exists(folder))
                {
                    // When the folder has to be created, it is empty, so the method returns
                    // without touching the existing Attachments.
                    Directory.CreateDirectory(folder);
                    return;
                }
                // Attachments is cleared before any listing is done. If the listing below throws,
                // the method returns with the collection left empty.
                Attachments.Clear();

                List<FileInfo> files = new List<FileInfo>();
                try
                {
                    // The .log files are filtered through CanAttachFile and the .txt files through
                    // CanAttachFileInfo, each applied to the FileInfo built for the path.
                    files.AddRange(Directory.GetFiles(folder, "*.log").Select(f => UtilityFunctions.GetFileInfo(f)).Where(CanAttachFile));
                    files.AddRange(Directory.GetFiles(folder, "*.txt").Select(f => UtilityFunctions.GetFileInfo(f)).Where(CanAttachFileInfo));
                }
                catch (Exception)
                {
                    return;
                }

                // The newest 10 files by creation time are taken from the combined .log and .txt
                // list, so either type can fill all ten places.
                List<FileInfo> recentFiles = files.OrderByDescending(fi => fi.CreationTime).Take(10).ToList();
                long totalSize = 0;
                foreach (FileInfo file in recentFiles)
                {
                    try
                    {
                        // Any file over 1 MB is skipped rather than truncated.
                        if (file.Length > 1024 * 1024)
                        {
                            continue;
                        }

                        // The running total is capped at 10 MB. A file that would pass the cap is
                        // skipped with continue, so smaller files later in the list can still be
                        // added.
                        if (totalSize + file.Length > 10 * 1024 * 1024)
                        {
                            continue;
                        }

                        byte[] data;
                        try
                        {
                            data = UtilityFunctions.GetFileBytes(file.FullName);
                        }
                        catch (Exception)
                        {
                            // An unreadable file is skipped so the remaining recent files can
                            // still be attached.
                            continue;
                        }

                        Attachments.Add(new MailAttachment(data, file.Name, file.Extension));
                        // The total grows only after a successful add, so skipped files don't
                        // count toward the 10 MB cap.
                        totalSize += file.Length;
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Validates if appending a file would exceed the 25MB SMTP size limit
        /// </summary>
        /// <param name="additionalFileSize">Size of the file to be added</param>
        /// <returns>True if the appended attachments stay within 25MB, False if they would exceed the limit</returns>
        private bool WouldExceedSizeLimit(long additionalFileSize = 0)
        {
            // Only AttachmentColl is measured here, through GetAttachmentsTotalSize; the
            // Attachments collection is not included.
            const long maxSmtpSize = 25 * 1024 * 1024; // 25MB in bytes
            long currentSizeInBytes = GetAttachmentsTotalSize();
            long totalSizeInBytes   = currentSizeInBytes + additionalFileSize;

            // The method returns true when the combined size stays at or under 25 MB and false
            // when it goes over. Callers therefore reject on false. For example, 20 MB already
            // attached plus a 6 MB file gives 26 MB, so it returns false.
            return totalSizeInBytes > maxSmtpSize
                ? false
                : true;
        }

        /// <summary>
        /// Calculates the current total size of all attachments in bytes
        /// </summary>
        /// <returns>Total size in bytes</returns>
        private long GetAttachmentsTotalSize()
        {
            // A null DataByte counts as zero bytes instead of throwing.
            return AttachmentColl.Sum(a => a.DataByte?.Length ?? 0);
        }

        /// <summary>
        /// Gets the total size of current attachments plus recipient attachments in bytes
        /// </summary>
        /// <returns>Total size in bytes</returns>
        private long GetCombinedAttachmentSize()
        {
            // This sums the dialog's own AttachmentColl together with the Attachments collection
            // filled by AddRecentFileAttachments.
            long attachmentSize = AttachmentColl.Sum(a => a.DataByte?.Length ?? 0);
            long recipientAttachmentSize = Attachments.Sum(a => a.DataByte?.Length ?? 0);
            return attachmentSize + recipientAttachmentSize;
        }

        /// <summary>
        /// Formats bytes to a human-readable string (KB or MB)
        /// </summary>
        /// <param name="sizeInBytes">Size in bytes</param>
        /// <returns>Formatted size string</returns>
        private string FormatFileSize(long sizeInBytes)
        {
            const long oneMB = 1024 * 1024;
            const long oneKB = 1024;

            // The thresholds use binary units. For example, 1,536 bytes gives "1.50 KB", 1,048,576
            // gives "1.00 MB" and 500 gives "500 bytes".
            if (sizeInBytes >= oneMB)
            {
                return $"{sizeInBytes / 1024.0 / 1024.0:F2} MB";
            }
            else if (sizeInBytes >= oneKB)
            {
                return $"{sizeInBytes / 1024.0:F2} KB";
            }
            else
            {
                return $"{sizeInBytes} bytes";
            }
        }

        /// <summary>
        /// Adds a file attachment to the email with validation
        /// </summary>
        /// <param name="filePath">Full path to the file to attach</param>
        private void AddAttachment(string filePath)
        {
            try
            {
                // Get file info from path
                var fileInfo = UtilityFunctions.GetFileInfo(filePath);

                // Validate individual file size (50 MB limit)
                const long maxIndividualFileSize = 50 * 1024 * 1024;
                // The per-file check runs first, so a file over 50 MB is reported as too large
                // before the total-size check runs.
                if (fileInfo.Length > maxIndividualFileSize)
                {
                    string message = $"The file '{fileInfo.Name}' exceeds the maximum allowed file size.\n\n" +
                                     $"File size: {FormatFileSize(fileInfo.Length)}\n" +
                                     $"Maximum allowed: {FormatFileSize(maxIndividualFileSize)}\n\n" +
                                     $"Please select a smaller file.";

                    ShowMessage("FILE TOO LARGE", message);
                    return;
                }

                // Validate SMTP attachment size (25 MB SMTP limit)
                if (!WouldExceedSizeLimit(fileInfo.Length))
                {
                    // The total is recomputed here only to fill in the message. It is the same
                    // value WouldExceedSizeLimit used, not including the new file.
                    long currentTotalSize       = GetAttachmentsTotalSize();
                    const long maxSmtpSize      = 25 * 1024 * 1024;
                    string message              = $"Cannot add attachment '{fileInfo.Name}'.\n\n" +
                                                  $"File size: {FormatFileSize(fileInfo.Length)}\n" +
                                                  $"Current total attachments: {FormatFileSize(currentTotalSize)}\n" +
                                                  $"Maximum allowed: {FormatFileSize(maxSmtpSize)}\n\n" +
                                                  $"Please remove other attachments or select a smaller file.";

                    ShowMessage("ATTACHMENT SIZE LIMIT", message);
                    return;
                }

                // Check for duplicate filename in the MailAttachment model
                bool duplicate = AttachmentColl.Any(screenedAttachment => screenedAttachment.FileName == fileInfo.Name);
                // Names are compared with ==, which is an ordinal, case-sensitive match, so names
                // that differ only in case both stay attached.
                if (duplicate)
                {
                    // ask before replacing the attachment with the same filename
                    if (MessageBox.Show($"A file named '{fileInfo.Name}' is already attached.\n\nDo you want to replace it?", "DUPLICATE ATTACHMENT", MessageBoxButton.YesNo, MessageBoxImage.Question) != MessageBoxResult.Yes)
                    {
                        // Any answer other than Yes leaves the existing attachment untouched and
                        // adds nothing.
                        return;
                    }

                    // Only the first attachment with a matching name is removed before the new
                    // file is added.
                    MailAttachment sameFileAttachment = AttachmentColl.FirstOrDefault(attachment => attachment.FileName == fileInfo.Name);
                    if (sameFileAttachment != null)
                    {
                        AttachmentColl.Remove(sameFileAttachment);
                    }
                }

                // Read file bytes using centralized utility
                byte[] fileBytes = UtilityFunctions.GetFileBytes(filePath);

                // Add to UI collection (bound to DataGridControl)
                AttachmentColl.Add(new MailAttachment(fileBytes, fileInfo.Name, fileInfo.Extension));
                // The full path, not just the file name, is added to SubjectOptions.
                SubjectOptions.Add(filePath);
                // The summary is refreshed after the add, so its count and size include the new
                // file.
                UpdateAttachmentSummary();

                long totalSizeInBytes = GetAttachmentsTotalSize();
                ReportStatus($"Attachment added: {fileInfo.Name} ({FormatFileSize(fileInfo.Length)})");
                // A warning is reported once the total passes 20 MB, which is 5 MB short of the 25
                // MB limit. For example, a 21 MB total triggers the warning without blocking the
                // add.
                if (totalSizeInBytes > (20 * 1024 * 1024))
                {
                    ReportError($"Total attachment size {FormatFileSize(totalSizeInBytes)} is approaching the limit of {FormatFileSize(25 * 1024 * 1024)}");
                }
            }
            catch (Exception ex)
            {
                // Any exception from reading file info or bytes ends up here as a message box, so
                // a failed add never leaves the dialog.
                ShowMessage("ATTACHMENT FAILED", $"Failed to add attachment: {UtilityFunctions.GetExtendedMessage(ex)}");
            }
        }

        /// <summary>
        /// Validates that a file is accessible and not in use by another application
        /// </summary>
        /// <param name="filePath">The full file path to check</param>
        /// <returns>True if file is accessible, false otherwise</returns>
        private bool IsFileLocked(string filePath)
        {
            // The method returns true when the file can be opened for reading while others may
            // still read it, and false when the open throws for any reason, whether sharing,
            // permissions or a missing path.
            try
            {
                // Try to open file with share mode to check if it's locked
                using (var stream = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    // Return true if file can be opened with share access
                    return true;
                }
            }
            catch
            {
                // File is locked or inaccessible
                return false;
            }
        }

        /// <summary>
        /// Sets the summary text from AttachmentColl, giving the count plus a formatted total size,
        /// and does nothing when the text element is not available.
        /// </summary>
        private void UpdateAttachmentSummary()
        {
            if (attachmentSummaryText == null)
            {
                return;
            }

            // A null collection counts as zero, so it shows "No attachments" instead of throwing.
            int count = AttachmentColl?.Count ?? 0;
            long totalSize = GetAttachmentsTotalSize();
            if (count == 0)
            {
                attachmentSummaryText.Text = "No attachments";
                return;
            }

            // One attachment gets singular wording, for example "1 attachment (2.00 MB)", while
            // three give "3 attachments (...)".
            if (count == 1)
            {
                attachmentSummaryText.Text = "1 attachment (" + FormatFileSize(totalSize) + ")";
            }
            else
            {
                attachmentSummaryText.Text = string.Format("{0} attachments ({1})", count, FormatFileSize(totalSize));
            }
        }

        /// <summary>
        /// Shows progress indicator with message
        /// </summary>
        private void SetProgressMessage(string message)
        {
            if (progressPanel != null)
            {
                progressPanel.Visibility = Visibility.Visible;
            }

            // tbLastProgress is looked up by name at run time, and a missing element is simply
            // skipped.
            TextBlock tbLastProgress = FindName("tbLastProgress") as TextBlock;
            if (tbLastProgress != null)
            {
                tbLastProgress.Text = message;
            }

            if (progressIndicator != null)
            {
                progressIndicator.IsSplashScreenShown = true;
            }
            // IncludeSystemInfo is set to true while progress is shown; HideProgress sets it back
            // to false.
            IncludeSystemInfo = true;

            if (btnSendEmail != null)
            {
                // The send button stays disabled until HideProgress runs, so every path that shows
                // progress must reach HideProgress to make sending possible again.
                btnSendEmail.IsEnabled = false;
            }
        }

        /// <summary>
        /// Hides progress indicator
        /// </summary>
        private void HideProgress()
        {
            if (progressPanel != null)
            {
                progressPanel.Visibility = Visibility.Collapsed;
            }

            if (progressIndicator != null)
            {
                progressIndicator.IsSplashScreenShown = false;
            }
            IncludeSystemInfo = false;

            if (btnSendEmail != null)
            {
                btnSendEmail.IsEnabled = true;
            }
        }

        /// <summary>
        /// Shows SystemInfo as the file name and Timestamp as the creation line, then refreshes the
        /// attachment summary. These are the same values that head the diagnostics report.
        /// </summary>
        private void UpdateFileDetails()
        {
            if (fileNameText != null)
            {
                fileNameText.Text = "File: " + SystemInfo;
            }

            if (attachmentCountLabel != null)
            {
                // attachmentCountLabel is used here for the creation timestamp, while the
                // attachment count itself appears in the summary text.
                attachmentCountLabel.Text = string.Format("Created: {0}", Timestamp);
            }

            UpdateAttachmentSummary();
        }
    }
}
