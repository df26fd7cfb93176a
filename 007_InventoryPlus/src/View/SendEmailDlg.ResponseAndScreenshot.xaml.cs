/*
 * Reports the outcome of sending an email from this window and manages its attachments and
 * screenshots. A send response equal to one resource string is shown as success, with system info,
 * time, combined attachment size and counts; any other response is shown as an error.
 * SendZippedMessageAsync reads a JSON message file, builds an enhanced message from it and sends
 * it with the zip file. Any exception from those steps goes to ShowError through the Dispatcher.
 * The remove-attachment handler finds the entry by path and filename, asks for confirmation, then
 * removes it and refreshes the summary. Screen capture saves the primary screen as a JPEG in the
 * temp folder and returns its path, or null on failure.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;


namespace InventoryPlus.View
{
    public partial class SendEmailDlg : ThemedWindow
    {

        /// <summary>
        /// The success case is chosen by exact string equality with a resource value; every other
        /// response, whatever it says, takes the error path and is quoted in the message.
        /// </summary>
        private void HandleSendResponse(string response)
        {
            if (response == ResourceTable.GetString(48009))
            {
                // The success text joins ten parts in order and reports two separate counts, one
                // from AttachmentColl and one from Attachments.
                App.MsgBox(string.Concat(new string[]
                {
                    ResourceTable.GetString(48097),
                    SystemInfo,
                    ResourceTable.GetString(47651),
                    string.Format(ResourceTable.GetString(47649), DateTime.Now),
                    ResourceTable.GetString(47630),
                    FormatFileSize(GetCombinedAttachmentSize()),
                    ResourceTable.GetString(47651),
                    string.Format(ResourceTable.GetString(47715), AttachmentColl.Count),
                    string.Format(ResourceTable.GetString(47733), Attachments.Count),
                    ResourceTable.GetString(47695)
                }), ResourceTable.GetString(47476), MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            App.MsgBox(string.Concat(ResourceTable.GetString(47445), SystemInfo, ResourceTable.GetString(47508), response, ResourceTable.GetString(47593)),
                ResourceTable.GetString(47328), MessageBoxButton.OK, MessageBoxImage.Error);
        }

        /// <summary>
        /// Only ex.Message is shown, so inner exceptions and stack traces do not reach the user.
        /// </summary>
        private void ShowError(Exception ex)
        {
            App.MsgBox(string.Concat(ResourceTable.GetString(47344), SystemInfo, ResourceTable.GetString(46883), ex.Message, ResourceTable.GetString(46890)),
                ResourceTable.GetString(46650), MessageBoxButton.OK, MessageBoxImage.Exclamation);
        }

        private async Task SendZippedMessageAsync(string zipFileName, string messageFile)
        {
            try
            {
                string messageContent = File.ReadAllText(messageFile);
                // The result is dynamic, so its members are resolved only at run time; malformed
                // JSON throws here and is caught below.
                dynamic messageData = JsonConvert.DeserializeObject(messageContent);

                // Create enhanced message with all additional information
                string enhancedMessage = await CreateEnhancedMessageWithDataAsync(messageData);

                // Create API multipart form data request
                await SendEmailAsync(zipFileName, enhancedMessage);
                return;

            }
            catch (Exception ex)
            {
                // Invoking through the Dispatcher shows the message box on the window's thread,
                // whichever thread the exception surfaced on.
                Dispatcher.Invoke(() =>
                {
                    ShowError(ex);
                });
            }
        }

        // Reusable method: show themed message box
        private void ShowMessage(string title, string message)
        {
            App.MsgBox(message, title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
        }

        private void OnAttachmentActionClick(object sender, RoutedEventArgs e)
        {
            System.Windows.Controls.Button btnSender = sender as System.Windows.Controls.Button;
            // The button carries the file path in Tag and the filename in CommandParameter; a
            // missing path stops the handler before any lookup.
            string path = btnSender?.Tag?.ToString();
            string filename = btnSender?.CommandParameter?.ToString();

            if (string.IsNullOrWhiteSpace(path))
            {
                App.MsgBox("Unable to get the attachment file path.", "Attachment Menu", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // Both path and filename must match. If several entries match, only the first is
            // removed.
            MailAttachment attachment = AttachmentColl.FirstOrDefault(a => a.Path == path && a.Filename == filename);
            if (attachment == null)
            {
                ShowMessage("Attachment not found.", "Attachment Menu");
                return;
            }

            byte[] fileData = attachment.DataByte;
            // Null attachment data counts as zero bytes in the confirmation text.
            int dataSize = fileData?.Length ?? 0;

            // No is the default button, so only an explicit Yes removes the attachment.
            if (System.Windows.MessageBox.Show(
                $"Remove attachment \"{filename}\" ({FormatFileSize(dataSize)})?",
                "Confirm Remove",
                System.Windows.MessageBoxButton.YesNo,
                System.Windows.MessageBoxImage.Question,
                System.Windows.MessageBoxResult.No) == System.Windows.MessageBoxResult.Yes)
            {
                AttachmentColl.Remove(attachment);
                // The summary is refreshed after removal so that the shown totals follow the
                // collection.
                UpdateAttachmentSummary();
                ReportStatus(ResourceTable.GetString(46470) + filename);
            }
        }

        /// <summary>
        /// Gets the JPEG image encoder
        /// </summary>
        private System.Drawing.Imaging.ImageCodecInfo GetJpegCodec()
        {
            try
            {
                // Encoders are searched one by one by format GUID. Null results both when none
                // matches and when enumeration throws.
                var encoders = ImageCodecInfo.GetImageEncoders();
                foreach (var encoder in encoders)
                {
                    if (encoder.FormatID == ImageFormat.Jpeg.Guid)
                    {
                        return encoder;
                    }
                }
            }
            catch (Exception)
            {
                // If getting encoder fails, fall back to default behavior
            }
            return null;
        }

        private bool CanAttachFile(System.IO.FileInfo fi)
        {
            if (fi.Exists)
            {
                // For an existing file the result of IsFileLocked is returned unchanged; a file
                // that does not exist gives false.
                return IsFileLocked(fi.FullName);
            }
            else
                return false;
        }

        private bool CanAttachFileInfo(System.IO.FileInfo fi)
        {
            if (fi.Exists)
            {
                return IsFileLocked(fi.FullName);
            }
            else
                return false;
        }

        private void ReportLoadError()
        {
            // Wrapping the resource text in an Exception lets load errors share ShowError's layout
            // and caption.
            ShowError(new Exception(ResourceTable.GetString(46539)));
        }

        /// <summary>
        /// Captures a screenshot of the entire screen
        /// </summary>
        private string CaptureScreenToFile()
        {
            try
            {
                // Only the primary screen's bounds are used, so other monitors are not captured.
                var bounds = System.Windows.Forms.Screen.PrimaryScreen.Bounds;
                using (var bitmap = new System.Drawing.Bitmap(bounds.Width, bounds.Height))
                {
                    using (var graphics = System.Drawing.Graphics.FromImage(bitmap))
                    {
                        // Copies from the screen point at the bounds' origin into the bitmap's
                        // top-left corner.
                        graphics.CopyFromScreen(bounds.X, bounds.Y, 0, 0, bounds.Size);
                    }

                    var fileName = System.IO.Path.Combine(System.IO.Path.GetTempPath(),
                                  string.Format(ResourceTable.GetString(46553), SystemInfo, DateTime.Now));
                    var jpegEncoder = GetJpegCodec();

                    if (jpegEncoder != null)
                    {
                        // Use a specific encoder for better JPEG output
                        var encoderParams = new System.Drawing.Imaging.EncoderParameters(1);
                        // Quality takes values from 0 to 100; 80 trades some image detail for a
                        // smaller file.
                        encoderParams.Param[0] = new System.Drawing.Imaging.EncoderParameter(
                            System.Drawing.Imaging.Encoder.Quality, 80L); // 80% JPEG quality for smaller file size

                        bitmap.Save(fileName, jpegEncoder, encoderParams);
                    }
                    else
                    {
                        // Fallback to default JPEG save if encoder retrieval fails for any reason
                        bitmap.Save(fileName, System.Drawing.Imaging.ImageFormat.Jpeg);
                    }

                    // The bitmap is disposed when this returns, but the saved file stays in the
                    // temp folder.
                    return fileName;
                }
            }
            catch (Exception)
            {
                // Fallback - return null if screenshot fails
                return null;
            }
        }
    }
}
