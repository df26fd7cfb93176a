/*
 * Backs up one file to Google Drive from the command line. It authorizes with OAuth client
 * credentials kept beside the executable, builds a Drive service, finds or creates a named backup
 * folder, and uploads the file given as the first argument into that folder. Every step runs
 * synchronously in Main in that order, and the folder ID found or created becomes the upload's
 * parent. A tray icon is shown for the run and hidden once the upload succeeds or its failure is
 * raised.
 */
using Google.Apis.Auth.OAuth2;
using Google.Apis.Drive.v3;
using Google.Apis.Drive.v3.Data;
using Google.Apis.Services;
using Google.Apis.Util.Store;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using File = Google.Apis.Drive.v3.Data.File;

namespace GoogleDriveBackup
{
    class Program
    {
        /// <summary>
        /// The drive.file scope limits access to files this app created or opened, so the folder
        /// search below only sees such files.
        /// </summary>
        static string[] Scopes = { DriveService.Scope.DriveFile };
        static string ApplicationName = "InventoryPlus Data Backup";
        private static System.Windows.Forms.NotifyIcon notifyIcon = new System.Windows.Forms.NotifyIcon();
        static void Main(string[] args)
        {
            notifyIcon.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath);
            notifyIcon.Visible = true;
            notifyIcon.Text = "InventoryPlus data backup on Google drive in progress";
            UserCredential credential;
            // credentials.json is looked up next to the executable rather than in the working
            // directory, so runs started from another folder still find it.
            var filelocation = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\\credentials.json";
            using (var stream = new FileStream(filelocation, FileMode.Open, FileAccess.Read))
            {
                // The file token.json stores the user's access and refresh tokens, and is created
                // automatically when the authorization flow completes for the first time.
                string credPath = "token.json";
                // .Result blocks until authorization finishes, which on a first run means waiting
                // for the user to complete browser consent. The true flag makes the store use
                // token.json as a folder path given as is, relative to the working directory.
                credential = GoogleWebAuthorizationBroker.AuthorizeAsync(
                    GoogleClientSecrets.Load(stream).Secrets,
                    Scopes,
                    "user",
                    CancellationToken.None,
                    new FileDataStore(credPath, true)).Result;
                Console.WriteLine("Credential file saved ");
            }

            // Create Drive API service.
            var service = new DriveService(new BaseClientService.Initializer()
            {
                HttpClientInitializer = credential,
                ApplicationName = ApplicationName,
                BaseUri = Environment.GetEnvironmentVariable("DRIVE_BASE_URI")
            });

            // Authorization has already run by this point, so even a run without arguments may ask
            // for consent. Exit code 0 reports this case as a normal end.
            if (args == null || args.Count() == 0)
            {
                Console.WriteLine("No file name provided for backup, Closing without backup");
                Environment.Exit(0);
            }

            //Check For the Parent
            var folderId = "";
            // A single list call of up to 100 entries is made, and the first entry whose name
            // matches exactly supplies the folder ID.
            FilesResource.ListRequest flistRequest = service.Files.List();
            flistRequest.PageSize = 100;
            flistRequest.Fields = "nextPageToken, files(id, name)";
            var files = flistRequest.Execute().Files;
            if (files != null && files.Count > 0)
            {
                foreach (var file in files)
                {
                    Console.WriteLine("{0} ({1})", file.Name, file.Id);
                    if (file.Name == "InventoryPlus Backup")
                    {
                        folderId = file.Id;
                        break;
                    }

                }
            }
            // An empty ID means no match was seen, so the folder is created and its new ID is used
            // instead.
            if (folderId == "")
            {
                var folderMetaData = new File
                {
                    Name = "InventoryPlus Backup",
                    MimeType = "application/vnd.google-apps.folder"
                };
                var folderRequest = service.Files.Create(folderMetaData);
                folderRequest.Fields = "id";
                folderId = folderRequest.Execute().Id;
                Console.WriteLine("Folder ID : " + folderId);
            }

            // Only the first argument is used; for C:\data\db.bak the Drive file is named db.bak.
            string backupFile = args.FirstOrDefault();
            Console.WriteLine("Backup File Full Name : " + backupFile);

            Console.WriteLine("Backup File Name : " + Path.GetFileName(backupFile));

            var fileMetadata = new File()
            {
                Name = Path.GetFileName(backupFile),
                Parents = new List<string> { folderId }
            };
            FilesResource.CreateMediaUpload request;
            Console.WriteLine(@"Create Media Upload Started");
            using (var stream = new FileStream(backupFile, FileMode.Open))
            {

                request = service.Files.Create(fileMetadata, stream, "application/octet-stream");
                request.Fields = "id";
                // Upload returns a progress object rather than throwing, so its exception is
                // raised here before ResponseBody is read.
                var progress = request.Upload();
                if (progress.Exception != null)
                {
                    notifyIcon.Visible = false;
                    throw new InvalidOperationException("Upload failed: " + progress.Exception.Message, progress.Exception);
                }
            }
            // ResponseBody holds only the ID, because that was the single field requested.
            var uploadedFile = request.ResponseBody;
            Console.WriteLine(@"Upload completed with File ID: " + uploadedFile.Id);
            notifyIcon.Visible = false;
        }
    }
}
