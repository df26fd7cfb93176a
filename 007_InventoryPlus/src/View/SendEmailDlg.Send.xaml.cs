using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.IO;
using System.IO.Compression;

using NLog;

using DevExpress.Xpf.Core;

using InventoryPlus.Library;


namespace InventoryPlus.View
{
    public partial class SendEmailDlg : ThemedWindow
    {
        #region Members
        private async void BtnSend_Click(object sender, RoutedEventArgs e)
        {
            // While IncludeSystemInfo is true every button click is ignored, including close.
            if (IncludeSystemInfo)
                return;

            UiHelper.BeginBusyCheck();

            Button btn = sender as Button;

            try
            {
                // The clicked button's Content text selects the action, so renaming a label breaks
                // its branch.
                string str = btn.Content?.ToString();

                if (str == "Key++")
                {
                    await this.SendSupportPackageAsync();
                }
                else if (str == "Conso")
                {
                    this.Close();
                }
                else if (str == "Stat")
                {
                    this.AttachFiles();
                }
                else if (str == "Export")
                {
                    await this.ExportAttachmentsAsync();
                }
                else if (str == "Remote")
                {
                    this.OpenRemoteAssistant();
                }
            }
            catch (Exception ex)
            {
                // Every failing action, not only sending, reports through the email error message.
                this.ShowMessage(General.STR_ERROR, $"{General.STR_ERROR_MSG_EMAIL_ERROR}. {ex.JMessage()}");
            }
        }

        private async Task TestConnectionAsync()
        {
            try
            {
                // The label can be null, so each update is guarded and the check still runs
                // without it.
                if (ticketIdLabel != null)
                {
                    ticketIdLabel.Content = "Checking connection...";
                    ticketIdLabel.Foreground = new SolidColorBrush(Colors.Orange);
                }

                // The one second pause keeps the checking text visible before the result replaces
                // it.
                await Task.Delay(1000);

                bool isRegistered = await this.CheckRegistrationAsync();

                if (ticketIdLabel != null)
                {
                    if (isRegistered)
                    {
                        ticketIdLabel.Content = "Connected";
                        ticketIdLabel.Foreground = new SolidColorBrush(Colors.Green);
                    }
                    else
                    {
                        ticketIdLabel.Content = "Not registered";
                        ticketIdLabel.Foreground = new SolidColorBrush(Colors.Red);
                    }
                }
            }
            catch (Exception)
            {
                if (ticketIdLabel != null)
                {
                    ticketIdLabel.Content = "Connection failed";
                    ticketIdLabel.Foreground = new SolidColorBrush(Colors.DarkRed);
                }
            }
        }
        #endregion

        #region ASyncMethods
        private async Task ZipAttachmentsAsync(string zipFileName)
        {
            // An existing archive from an earlier send is removed before rebuilding.
            if (File.Exists(zipFileName)) File.Delete(zipFileName);

            // A single attachment with no error logs, present on disk and below MAX_ZIPFILE_SIZE,
            // is not zipped; the zip path then holds only a marker text.
            if(AttachmentColl.Count == 1)
            {
                if (Attachments.Count == 0)
                {
                    MailAttachment command = AttachmentColl.First();
                    string _fullName = Path.Combine(command.Path, command.Filename);
                    if (File.Exists(_fullName) == true && new FileInfo(_fullName).Length < TweakManager.MAX_ZIPFILE_SIZE)
                    {
                        File.WriteAllText(zipFileName, "Image needs no Zip");
                        return;
                    }

                }
            }
            using (FileStream _fsCommon = new FileStream(zipFileName, FileMode.Create))
            using (ZipArchive _zipArchive = new ZipArchive(_fsCommon, ZipArchiveMode.Create))
            {
                // Attachments found on disk are read from file; otherwise their in-memory bytes
                // are used, and entries with neither are skipped.
                foreach (MailAttachment _attachment in AttachmentColl)
                {
                    string _fullName = Path.Combine(_attachment.Path, _attachment.Filename);

                    if (File.Exists(_fullName) == true)
                    {
                        // Entries are named by file name only, so two attachments with the same
                        // name from different folders both get that name.
                        ZipArchiveEntry _zip = _zipArchive.CreateEntry(_attachment.Filename, CompressionLevel.Optimal);
                        using (Stream _stream = _zip.Open())
                        {
                            using (FileStream _fileStream = File.OpenRead(_fullName))
                                await _fileStream.CopyToAsync(_stream);
                        }
                    }
                    else if(_attachment.DataByte != null)
                    {
                        ZipArchiveEntry _zip = _zipArchive.CreateEntry(_attachment.Filename, CompressionLevel.Optimal);
                        using (Stream _stream = _zip.Open())
                            await _stream.WriteAsync(_attachment.DataByte, 0, _attachment.DataByte.Length);
                    }
                }

                List<MailAttachment>.Enumerator _enumer = Attachments.GetEnumerator();
                while (_enumer.MoveNext() == true)
                {
                    MailAttachment _mailAttachment = _enumer.Current;
                    if (_mailAttachment.DataByte == null)
                        continue;

                    // Error logs go under an Errorlog folder inside the archive; logs without
                    // bytes are skipped.
                    ZipArchiveEntry _zip = _zipArchive.CreateEntry($"Errorlog/{_mailAttachment.Filename}", CompressionLevel.Optimal);
                    using (Stream _stream = _zip.Open())
                        await _stream.WriteAsync(_mailAttachment.DataByte, 0, _mailAttachment.DataByte.Length);
                }
            }
        }

        private async Task SendSupportPackageAsync()
        {
            // The Support folder sits next to the running executable, so it must be writable.
            string folder = Path.Combine(Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName), "Support");

            Directory.CreateDirectory(folder);

            string messageFile = Path.Combine(folder, string.Concat("Message_", SystemInfo, ".txt"));

            string messageBody = txtMessage.Text;

            // Recent files must be added before zipping so they land in the archive.
            this.AddRecentFileAttachments();

            string zipFile = Path.Combine(folder, string.Concat("Support_", SystemInfo, ".zip"));

            await this.ZipAttachmentsAsync(zipFile);

            // The archive is mailed before it is packed again with the message file.
            await this.SendEmailAsync(zipFile, messageBody);

            await this.SendZippedMessageAsync(zipFile, messageFile);
        }
        #endregion
    }
}
