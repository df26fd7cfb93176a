/*
 * Builds the plain-text body of a support email from company settings, the application's base
 * directory, the current time and, when registered, the activation file name and support term. It
 * also shows a shortened diagnostics report in the dialog's status label. GetSupportTypeText turns
 * the numeric support type into localized text.
 */
namespace InventoryPlus.View
{
    using System;
    using System.IO;
    using System.IO.Compression;
    using System.Text;
    using System.Windows;
    using System.Windows.Controls;

    using DevExpress.Data;
    using DevExpress.Xpf.Core;

    using InventoryPlus.Properties;
    using InventoryPlus.Library;

    public partial class SendEmailDlg : ThemedWindow
    {
        private string BuildEmailBody(dynamic companySettings)
        {
            var sb = new StringBuilder();

            // companySettings is dynamic, so its members are resolved at runtime; a null settings
            // object yields "Unknown" and skips the database and prefix lines.
            sb.AppendLine($"Client: {companySettings?.CompanyName ?? "Unknown"}");
            if (!string.IsNullOrEmpty(companySettings?.DBName))
            {
                sb.AppendLine($"Database: {companySettings.DBName}");
            }
            if (!string.IsNullOrEmpty(companySettings?.GLCoNum))
            {
                sb.AppendLine($"Datafile prefix: {companySettings.GLCoNum}");
            }
            sb.AppendLine();

            sb.AppendLine($"Path: {AppDomain.CurrentDomain.BaseDirectory}");
            sb.AppendLine($"Date: {DateTime.Now}");

            // The activation file and support term lines are written only when the app is
            // registered and a registration object exists.
            if (Utility.Instance.IsRegistered)
            {
                if (Utility.Instance.Registration != null)
                {
                    sb.AppendLine($"File: {ActivateInformation.GetActivateFileName(Utility.Instance.Registration)}");
                    sb.AppendLine($"Support Term: {GetSupportTypeText((int)Utility.Instance.Registration.SupportType)}");
                }
            }

            return sb.ToString();
        }

        private string GetSupportTypeText(int supportType)
        {
            switch (supportType)
            {
                case 1:
                    return Resources.TXT_SupportLimit;
                case 4:
                    return Resources.TXT_SupportPro1;
                case 7:
                    return Resources.TXT_SupportPro2;
                case 8:
                    return Resources.TXT_SupportPro3;
                case 9:
                    return Resources.TXT_SupportProInf1;
                case 10:
                    return Resources.TXT_SupportProInf2;
                default:
                    // Any unlisted code, such as 5, falls back to the no-support text followed by
                    // the raw number, giving "...(5)".
                    return $"{Resources.TXT_SupportNo}({supportType})";
            }
        }

        private void UpdateStatusText()
        {
            try
            {
                var msg = GenerateDiagnosticsReport();
                if (statusLabel != null)
                {
                    // A report over 72 characters keeps its first 72 plus "...", so a
                    // 100-character report shows as 75 characters.
                    statusLabel.Text = msg.Length <= 72 ? msg : msg.Substring(0, 72) + "...";
                }
            }
            catch (Exception e)
            {
                if (statusLabel != null)
                {
                    statusLabel.Text = $"{Resources.MSG_SendEmailFailed}:{e.ToString()}";
                }
            }
        }
    }
}
