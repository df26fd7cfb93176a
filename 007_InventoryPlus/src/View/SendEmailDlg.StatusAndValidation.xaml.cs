/*
 * Handles the send-email dialog's status messages, file attachments, the remote assistant, and
 * input checks before sending. ReportStatus and ReportError show a message on attachmentCountLabel
 * and put the earlier text back three seconds later. The remote assistant path either appends a
 * session footer to txtMessage after the dialog closes or, if the dialog cannot be started, offers
 * to append manual instructions instead. ValidateInput stops at the first failing field, shows a
 * message, focuses that field and returns false.
 */
using DevExpress.Xpf.Core;
using System;
using System.Collections.Generic;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using CsvHelper;
using Business.Data;
using InventoryPlus.Views.Others;

namespace InventoryPlus.View
{
    /// <summary>
    /// Interaction logic for SendEmailDlg.xaml
    /// </summary>
    public partial class SendEmailDlg : ThemedWindow
    {
        /// <summary>
        /// Saves the label's current text, shows the message in blue, and three seconds later puts
        /// the saved text back in white; if the label is null nothing is shown.
        /// </summary>
        private void ReportStatus(string message)
        {
            if (attachmentCountLabel != null)
            {
                string originalText = attachmentCountLabel.Text;
                attachmentCountLabel.Text = message;
                attachmentCountLabel.Foreground = System.Windows.Media.Brushes.Blue;

                // Reset after 3 seconds
                _ = Task.Delay(3000).ContinueWith(_ =>
                {
                    // The continuation runs on a thread-pool thread, so the label can only be
                    // changed by marshalling back through the window's Dispatcher.
                    Dispatcher.Invoke(() =>
                    {
                        attachmentCountLabel.Text = originalText;
                        attachmentCountLabel.Foreground = System.Windows.Media.Brushes.White;
                    });
                });
            }
        }

        // Helper method for error status
        private void ReportError(string message)
        {
            // Works like ReportStatus but shows the message in red; the saved text is put back
            // after three seconds.
            if (attachmentCountLabel != null)
            {
                string originalText = attachmentCountLabel.Text;
                attachmentCountLabel.Text = message;
                attachmentCountLabel.Foreground = System.Windows.Media.Brushes.Red;

                // Reset after 3 seconds
                _ = Task.Delay(3000).ContinueWith(_ =>
                {
                    Dispatcher.Invoke(() =>
                    {
                        attachmentCountLabel.Text = originalText;
                        attachmentCountLabel.Foreground = System.Windows.Media.Brushes.Red;
                    });
                });
            }
        }

        /// <summary>
        /// Lets the user pick several files at once, with CSV offered first in the filter, and
        /// passes each selected path to AddAttachment in selection order.
        /// </summary>
        private void AttachFiles()
        {
            try
            {
                OpenFileDialog openFileDialog = new OpenFileDialog();
                openFileDialog.Filter = "Csv files (*.csv)|*.csv|All files (*.*)|*.*";
                openFileDialog.Multiselect = true;

                // ShowDialog returns a nullable bool, so cancelling or closing the picker (false
                // or null) adds nothing.
                if (openFileDialog.ShowDialog() == true)
                {
                    string[] filesToAdd = openFileDialog.FileNames;

                    foreach (string file in filesToAdd)
                    {
                        AddAttachment(file);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the picker or from AddAttachment stops the loop, so files
                // after the failing one are not added, and the error text is shown under msg12.
                ShowMessage(LocalResources.msg12, ex.Message);
            }
        }

        /// <summary>
        /// Looks the dialog type up by name and creates it through reflection, and falls back to
        /// constructing RemoteAssistantDlg directly when the lookup returns null; every failure
        /// path ends in ConfirmRetry.
        /// </summary>
        private void OpenRemoteAssistant()
        {
            try
            {
                Type assistantType = Type.GetType("InventoryPlus.Views.Others.RemoteAssistantDlg");
                if (assistantType != null)
                {
                    // The as-cast yields null when the created object is not a Window, which is
                    // treated the same as a failure to start.
                    Window assistant = Activator.CreateInstance(assistantType) as Window;
                    if (assistant == null)
                    {
                        ConfirmRetry();
                        return;
                    }

                    GlobVars.InjectOwner(assistant, this);
                    assistant.WindowStartupLocation = WindowStartupLocation.CenterOwner;
                    assistant.ShowDialog();

                    // The question is asked only after the modal assistant window has closed;
                    // answering Yes appends the session footer.
                    if (MessageBox.Show(LocalResources.msg13, LocalResources.tlt14, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                    {
                        BuildMessageBody();
                    }
                }
                else
                {
                    try
                    {
                        RemoteAssistantDlg rad = new RemoteAssistantDlg();
                        GlobVars.InjectOwner(rad, this);
                        rad.WindowStartupLocation = WindowStartupLocation.CenterOwner;
                        rad.ShowDialog();

                        if (MessageBox.Show(LocalResources.msg13, LocalResources.tlt14, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                        {
                            BuildMessageBody();
                        }
                    }
                    catch
                    {
                        // Exceptions from the direct construction or from showing the dialog are
                        // handled here, so they do not reach the outer catch.
                        ConfirmRetry();
                    }
                }
            }
            catch (Exception)
            {
                ConfirmRetry();
            }
        }

        /// <summary>
        /// Appends a footer with a blank line, msg14, the current local date and time, and two
        /// fixed sentences to the existing message text, then reports msg15 on the status label.
        /// </summary>
        private void BuildMessageBody()
        {
            if (txtMessage == null)
                return;

            string body = txtMessage.Text;

            string footer = string.Concat(new string[]
            {
                Environment.NewLine,
                Environment.NewLine,
                LocalResources.msg14,
                Environment.NewLine,
                string.Format("Date: {0}", DateTime.Now),
                Environment.NewLine,
                "Remote assistance session completed.",
                Environment.NewLine,
                "Please review the session details above.",
                Environment.NewLine
            });

            txtMessage.Text = body + footer;

            ReportStatus(LocalResources.msg15);
        }

        /// <summary>
        /// Reached whenever the assistant cannot be shown; answering No leaves the message
        /// unchanged.
        /// </summary>
        private void ConfirmRetry()
        {
            if (MessageBox.Show("The remote assistant could not be started. Add manual instructions to the message?", "Remote Assistant", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                ShowAttachmentError();
            }
        }

        /// <summary>
        /// Appends fixed manual-help lines after a blank line to the message text and confirms with
        /// an information box; it does nothing when txtMessage is null.
        /// </summary>
        private void ShowAttachmentError()
        {
            if (txtMessage == null)
                return;

            string body = txtMessage.Text;

            string footer = string.Concat(new string[]
            {
                Environment.NewLine,
                Environment.NewLine,
                "The remote assistant could not be started.",
                Environment.NewLine,
                "Please describe the problem in as much detail as possible.",
                Environment.NewLine,
                "Attach any relevant files or screenshots.",
                Environment.NewLine,
                "Support will contact you as soon as possible.",
                Environment.NewLine
            });

            txtMessage.Text = body + footer;

            MessageBox.Show("Manual instructions were added to the message.", "Remote Assistant", MessageBoxButton.OK, MessageBoxImage.Information);
        }

        /// <summary>
        /// Checks the sender, then the subject, then the message; the sender must be non-blank,
        /// match IsValidEmail, and contain no blocked keyword.
        /// </summary>
        private bool ValidateInput()
        {
            // Validate FromEmail
            if (txtFromEmail == null)
            {
                ShowMessage(LocalResources.msg17, LocalResources.msg18);
                txtFromEmail?.Focus();
                return false;
            }

            if (string.IsNullOrWhiteSpace(txtFromEmail.Text.Trim()))
            {
                ShowMessage(LocalResources.msg19, LocalResources.msg20);
                txtFromEmail?.Focus();
                return false;
            }

            if (!IsValidEmail(txtFromEmail.Text.Trim()))
            {
                ShowMessage(LocalResources.msg21, LocalResources.msg22);
                txtFromEmail.Focus();
                return false;
            }

            // Reject addresses from free web mail providers
            if (ContainsBlockedKeyword(txtFromEmail.Text))
            {
                // The keyword check runs on the untrimmed text, while the format check above uses
                // the trimmed text.
                ShowMessage("Unsupported Email", "Please use your business email address.");
                txtFromEmail.Focus();
                return false;
            }

            // Validate Subject
            if (txtSubject == null)
            {
                ShowMessage(LocalResources.msg23, LocalResources.msg18);
                txtSubject?.Focus();
                return false;
            }

            // The subject only needs one non-whitespace character.
            if (string.IsNullOrWhiteSpace(txtSubject.Text))
            {
                ShowMessage(LocalResources.msg24, LocalResources.msg20);
                txtSubject?.Focus();
                return false;
            }

            // Validate Message
            if (txtMessage == null || string.IsNullOrWhiteSpace(txtMessage.Text.Trim()) || txtMessage.Text.Length < 7)
            {
                // The length limit counts the untrimmed text: "Hi" (2 characters) is rejected,
                // while "  hello" (7 characters) passes.
                ShowMessage(LocalResources.msg25, LocalResources.msg26);
                txtMessage?.Focus();
                return false;
            }

            return true;
        }

        // Email validation method
        private bool IsValidEmail(string email)
        {
            try
            {
                var regex = new Regex(@"^[^@\s]+@[^@\s]+\.[^@\s]+$", RegexOptions.IgnoreCase);
                return regex.IsMatch(email);
            }
            catch
            {
                return false;
            }
        }

        private bool ContainsBlockedKeyword(string email)
        {
            // List of email keywords to block
            string[] blockedKeywords = { "gmail", "yahoo", "ymail", "outlook", "yandex" };

            return blockedKeywords.Any(keyword => email.ToLower().Contains(keyword));
        }
    }
}
