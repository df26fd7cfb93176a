/*
 * Sends a support message with one file to a web endpoint as a multipart form post, and also
 * offers helpers that capture the screen in the background and test whether the network is
 * reachable. SendEmailAsync first checks that the zip file exists. It then builds the message body
 * from the subject, RegistrationInfo and SystemInfo, and picks which file to upload and its
 * content type. The response or any error is handed to a ResponseHandler or ExceptionHandler owned
 * by this window. That handler is run through the Dispatcher because the network awaits may resume
 * off the UI thread.
 */
#pragma warning disable CS1591

using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using InventoryPlus.Library;

namespace InventoryPlus.View {
    
    
    /// <summary>
    /// SendEmailDlg
    /// </summary>
    public partial class SendEmailDlg : DevExpress.Xpf.Core.ThemedWindow, System.Windows.Markup.IComponentConnector, System.Windows.Markup.IStyleConnector {
        #region Styles
        #endregion

        /// <summary>
        /// If zipFileName does not exist, an error is shown and nothing is posted. A null
        /// enhancedMessage is sent as an empty field.
        /// </summary>
        private async Task SendEmailAsync(string zipFileName, string enhancedMessage) {
            if (!File.Exists(zipFileName)) {
                ShowError(new FileNotFoundException(ResourceTable.GetString(45255), zipFileName));
                return;
            }

            // The resource defaults apply only when the text box itself is null. A box holding an
            // empty string sends an empty value.
            string fromEmail = txtFromEmail?.Text ?? ResourceTable.GetString(45272);
            string subject = txtSubject?.Text ?? ResourceTable.GetString(53038);
            // The body always keeps this fixed order: subject, registration info, then system
            // info, each joined by a resource separator.
            string body = string.Concat(
                subject,
                ResourceTable.GetString(53054),
                RegistrationInfo,
                ResourceTable.GetString(53052),
                SystemInfo,
                ResourceTable.GetString(53001));
            string url = ResourceTable.GetString(53023);
            // These defaults send the zip file with the default content type unless the
            // single-attachment case below replaces them.
            string filePath = zipFileName;
            string fileName = Path.GetFileName(zipFileName);
            string contentType = ResourceTable.GetString(53007);

            // Only exactly one attachment replaces the zip. With zero attachments, or two or more,
            // the zip is still sent.
            if (AttachmentColl.Count == 1) {
                MailAttachment attachment = AttachmentColl.First();
                string attachmentPath = Path.Combine(attachment.Path, attachment.Filename);
                // The attachment must exist and be strictly smaller than the decoded size limit.
                // Otherwise the zip and its default content type stay in place.
                if (File.Exists(attachmentPath) && new FileInfo(attachmentPath).Length < ConstantProvider.DecodeInt(83)) {
                    filePath = attachmentPath;
                    fileName = attachment.Filename;
                    // Path.GetExtension keeps the leading dot, and the result is lowercased before
                    // it is compared with each resource string in turn.
                    string extension = Path.GetExtension(attachment.Filename).ToLower();
                    if (extension == ResourceTable.GetString(53084) || extension == ResourceTable.GetString(53159)) {
                        contentType = ResourceTable.GetString(53162);
                    } else if (extension == ResourceTable.GetString(53175) || extension == ResourceTable.GetString(53178)) {
                        contentType = ResourceTable.GetString(53180);
                    } else if (extension == ResourceTable.GetString(53129)) {
                        contentType = ResourceTable.GetString(53132);
                    } else if (extension == ResourceTable.GetString(53146)) {
                        contentType = ResourceTable.GetString(53149);
                    } else if (extension == ResourceTable.GetString(53227)) {
                        contentType = ResourceTable.GetString(53230);
                    } else if (extension == ResourceTable.GetString(53236)) {
                        contentType = ResourceTable.GetString(53247);
                    } else if (extension == ResourceTable.GetString(53199)) {
                        contentType = ResourceTable.GetString(53202);
                    } else if (extension == ResourceTable.GetString(52775)) {
                        contentType = ResourceTable.GetString(52777);
                    } else if (extension == ResourceTable.GetString(52849)) {
                        contentType = ResourceTable.GetString(52852);
                    } else if (extension == ResourceTable.GetString(52819)) {
                        contentType = ResourceTable.GetString(52821);
                    } else if (extension == ResourceTable.GetString(52891)) {
                        contentType = ResourceTable.GetString(52894);
                    } else {
                        // Any extension that matches none of the listed entries gets this fallback
                        // content type.
                        contentType = ResourceTable.GetString(52965);
                    }
                }
            }

            try {
                // A file deleted after the existence checks makes OpenRead throw here, and the
                // general catch below reports it. The using blocks keep the stream open until the
                // post has finished reading it.
                using (FileStream stream = File.OpenRead(filePath))
                using (HttpClient client = new HttpClient { Timeout = TimeSpan.FromMinutes(ConstantProvider.DecodeDouble(16)) })
                using (MultipartFormDataContent content = new MultipartFormDataContent()) {
                    client.DefaultRequestHeaders.Accept.ParseAdd(ResourceTable.GetString(52988));
                    content.Add(new StringContent(fromEmail, Encoding.UTF8), ResourceTable.GetString(52514));
                    content.Add(new StringContent(body, Encoding.UTF8), ResourceTable.GetString(52517));
                    content.Add(new StringContent(enhancedMessage ?? string.Empty, Encoding.UTF8), ResourceTable.GetString(52525));

                    StreamContent fileContent = new StreamContent(stream);
                    fileContent.Headers.ContentType = new MediaTypeHeaderValue(contentType);
                    content.Add(fileContent, ResourceTable.GetString(52533), fileName);

                    ResponseHandler handler = new ResponseHandler();
                    handler.Owner = this;
                    // Because of ConfigureAwait(false), the code after this await may run on a
                    // thread-pool thread, so every UI step below goes through
                    // Dispatcher.InvokeAsync.
                    handler.response = await client.PostAsync(url, content).ConfigureAwait(false);
                    using (handler.response) {
                        // The response text is read before the status is checked, so both the
                        // success handler and the error handler receive it.
                        handler.responseString = await handler.response.Content.ReadAsStringAsync().ConfigureAwait(false);
                        if (handler.response.IsSuccessStatusCode) {
                            await Dispatcher.InvokeAsync(handler.ShowResponse);
                        } else {
                            await Dispatcher.InvokeAsync(handler.ShowHttpError);
                        }
                    }
                }
            } catch (OperationCanceledException) {
                // An HttpClient timeout surfaces as an OperationCanceledException, so it lands
                // here instead of in the general handler. This catch must stay before the one for
                // Exception.
                await Dispatcher.InvokeAsync(ReportLoadError);
            } catch (Exception ex) {
                ExceptionHandler handler = new ExceptionHandler();
                handler.Owner = this;
                handler.Error = ex;
                await Dispatcher.InvokeAsync(handler.ReportError);
            }
        }

        private async Task<string> CaptureScreenAsync() {
            // Moves CaptureScreenToFile onto the thread pool so the UI thread is not blocked, and
            // returns whatever string it produces.
            return await Task.Run(() => CaptureScreenToFile());
        }

        /// <summary>
        /// Returns true only when the request succeeds and returns non-empty text. Any exception,
        /// including a network failure, returns false.
        /// </summary>
        private static async Task<bool> CheckConnectionAsync() {
            try {
                using (WebClient client = new WebClient()) {
                    // The header is set before the download starts, so it is sent with the
                    // request.
                    client.Headers.Add(ResourceTable.GetString(52482), ResourceTable.GetString(52495));
                    string url = ResourceTable.GetString(52580);
                    string result = await client.DownloadStringTaskAsync(url);
                    return !string.IsNullOrEmpty(result);
                }
            } catch {
                return false;
            }
        }
    }
}

#pragma warning restore CS1591
