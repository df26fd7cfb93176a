/*
 * Moves a file into a Failed subfolder under the folder named by the FtpLocation app setting, and
 * logs where it went and why. The folder path is built up in the class's Text member, so each call
 * overwrites that member. Any exception is logged rather than thrown.
 */
using System;
using System.Configuration;
using System.IO;
using NLog;

internal partial class CallSiteHolder
{
    private static Logger logger = NLog.LogManager.GetCurrentClassLogger();

    public void ArchiveFile(string path, string reason = null)
    {
        try
        {
            do
            {
                Text = ConfigurationManager.AppSettings["FtpLocation"];
                // With no configured location, nothing is moved and the call only logs an error.
                if (string.IsNullOrWhiteSpace(Text))
                {
                    logger.Error("Failed to retrieve ftp path for {@path}, reason:{@reason}", path, reason);
                    return;
                }
                // Adds a trailing backslash before the Failed subfolder is appended.
                if (!Text.EndsWith(@"\"))
                {
                    Text = Text + @"\";
                }
                Text = Path.Combine(Text, @"Failed\");

                // Create the directory if it doesn't exist
                if (!Directory.Exists(Text))
                {
                    Directory.CreateDirectory(Text);
                }

                // Create the destination path
                string destinationPath = Path.Combine(Text, Path.GetFileName(path));

                if (File.Exists(destinationPath))
                {
                    // On a name clash, a local timestamp to the second is inserted, so report.csv
                    // becomes report_yyyyMMddHHmmss.csv.
                    var uniqueFilename = Path.GetFileNameWithoutExtension(destinationPath) + "_" + DateTime.Now.ToString("yyyyMMddHHmmss") + Path.GetExtension(destinationPath);
                    destinationPath = Path.Combine(Text, uniqueFilename);
                }

                // Move the file
                File.Move(path, destinationPath);

                logger.Warn("Moved from path {@Path} to {@new path}, reason:{@reason}", path, destinationPath, reason);
            }
            while (false);
        }
        catch (Exception exc)
        {
            logger.Error(exc, "Failed to move file to failed location of folder {@path}", path, reason);
        }

    }
}
