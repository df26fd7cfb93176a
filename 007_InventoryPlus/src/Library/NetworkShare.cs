/*
 * Maps and unmaps Windows network shares through the Mpr.dll WNet functions and keeps the share
 * path and login in static state. SaveCredentials or RestoreCredentials fills that login and
 * writes it to, or reads it from, a file named NetCredential in the application base directory.
 * DisconnectAndConnect reads NetCredential, so one of them must run first. Connect and disconnect
 * return null on success, or the text found for the native return code in a table built once by
 * the static constructor.
 */
using Business.Data;
using Newtonsoft.Json;
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows;

namespace InventoryPlus.Library
{
    public static class NetworkShare
    {
        #region Static Variables

        static private string syShare;
        static private NetWorkCredentials syCredentials;
        static private ErrorEntry[] errorEntries;

        #endregion

        #region Methods: **MUST be in static section**

        /// <summary>
        /// Runs before any member is used, so errorEntries is filled before getErrorForNumber scans
        /// it.
        /// </summary>
        static NetworkShare()
        {
            ErrorEntry[] retCodes = 
            { new ErrorEntry(0x0009,"Bad Network Name"),
                new ErrorEntry(0x0051,"Cannot find Network Name"),
            new ErrorEntry(0x00AB,"Cancelled")            ,
            new ErrorEntry(0x00AC,"Insufficient memory"),
            new ErrorEntry(0x00AD,"Invalid Password")      ,
            new ErrorEntry(0x00AE,"Invalid Local Name")     ,
            new ErrorEntry(0x00AF,"Local device is already connected..")     ,
            new ErrorEntry(0x00B0,"Network Path is already connected.")     ,
            new ErrorEntry(0x00B1,"Network Path is already connected to by a different device.")     ,
            new ErrorEntry(0x00B2,"Invalid Network Path.")     ,
            new ErrorEntry(0x00B3,"Invalid Network Device type.")     ,
            new ErrorEntry(0x00B4,"Not Connected.")     ,
            new ErrorEntry(0x00AF,"Local device is already connected..")     ,
            new ErrorEntry(0x00FE,"Invalid File Name.")     ,
            new ErrorEntry(0x00B7,"Unable to connect to network resource...")     ,
new ErrorEntry(0x00B8,"Unable to connect to network resource...")     ,
new ErrorEntry(0x00B9,"Unable to connect to network resource...")     ,
new ErrorEntry(0x0086,"Bad Name..")     ,
new ErrorEntry(0x0030,"Unrecognized Error..")     ,
new ErrorEntry(0x005E,"Invalid Password.")     ,
new ErrorEntry(0x0035,"Network Path Not Found..")     ,
new ErrorEntry(0x003E,"Deny write access to file")     ,
new ErrorEntry(0x052E,"Invalid username or password.")     ,
new ErrorEntry(0x0005,"Access Denied.")     ,
new ErrorEntry(0x0043,"Network Name not found.")     };

            errorEntries = retCodes;
        }

        #endregion
        #region API-Declarations

        /// <summary>
        /// Sequential layout keeps the field order the native call reads. The strings start empty
        /// rather than null.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private class NetResource
        {
            public int Scope;
            public int ResourceType;
            public int DisplayType;
            public int Usage;
            public string LocalName = "";
            public string RemoteName = "";
            public string Comment = "";
            public string Provider = "";
        }

        [DllImport("Mpr.dll")]
        private static extern int WNetUseConnection(
        IntPtr hwndOwner,
        NetResource lpNetResource,
        string lpPassword,
        string lpUserID,
        Int32 dwFlags,
        string lpAccessName,
        string lpBufferSize,
        string lpResult
        );

        [DllImport("Mpr.dll")]
        private static extern int WNetCancelConnection(
        string lpName,
        Boolean fForce
        );

        struct ErrorEntry
        {
            public int ErrorCode;
            public string message;

            public ErrorEntry(int num, string message)
            {
                ErrorCode = num;
                this.message = message;
            }
        }

        #endregion

        #region Properties
        public static string NetWorkShareURI { get => syShare; set => syShare = value; }
        public static NetWorkCredentials NetCredential { get => syCredentials; set => syCredentials = value; }
        #endregion
        #region Methods

        /// <summary>
        /// NetWorkShareURI is set before the attempt, so it changes even when the connection fails.
        /// </summary>
        public static string ConnectToShare(string uri, string username, string password)
        {
            NetworkShare.NetResource myResource = null;

            NetWorkShareURI = uri;
            int result;

            myResource = new NetworkShare.NetResource
            {
                ResourceType = 1,
                RemoteName = uri
            };
            // Only the resource, password and user are passed. There is no owner window, the flags
            // are zero, and no access-name buffer is given.
            result = WNetUseConnection(IntPtr.Zero, myResource, password, username, 0, null, null, null);

            if (result != 0)
            {
                return getErrorForNumber(result);
            }

            return null;
        }

        /// <summary>
        /// Returns null when the native call yields zero, otherwise the message for its code.
        /// </summary>
        public static string DisconnectFromShare(string uri, bool force)
        {
            // force is boolean, should we force the disconnect
            uint result = (uint)WNetCancelConnection(uri, force);

            if (result != 0)
            {
                return getErrorForNumber((int)result);
            }

            return null;
        }

        /// <summary>
        /// Replaces the in-memory credential and overwrites the NetCredential file with its JSON
        /// passed through TextCodec.Encode. RestoreCredentials reads that file back through
        /// TextCodec.EncodeWithKey.
        /// </summary>
        public static void SaveCredentials(string server, string username,
            string password, string domain)
        {
            NetWorkCredentials syLocalCred = new NetWorkCredentials
            {
                Server = server,
                UserName = username,
                Password = password,
                Domain = domain
            };

            NetCredential = syLocalCred;

            File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "NetCredential",
                TextCodec.Encode(JsonConvert.SerializeObject(NetCredential)));
        }

        public static bool RestoreCredentials()
        {
            // An empty credential is installed first, so after a false return NetCredential is
            // non-null but its fields are unset.
            NetWorkCredentials syLocalCred = new NetWorkCredentials();

            NetCredential = syLocalCred;

            string netFile = AppDomain.CurrentDomain.BaseDirectory + "NetCredential";

            if (File.Exists(netFile))
            {
                NetCredential = JsonConvert.DeserializeObject<NetWorkCredentials>(TextCodec.EncodeWithKey(File.ReadAllText(netFile)));
                return true;
            }

            return false;
        }
        
        public static bool DisconnectAndConnect(string uncPath, bool isSilent = false)
        {
            string userName;
            NetWorkShareURI = Business.Main.GeneralOperations.parseUNC(uncPath);

            DisconnectFromShare(NetWorkShareURI, true);

            userName = NetCredential.UserName;

            if (!NetCredential.Domain.IsNothingObject())
            {
                userName = NetCredential.Domain + @"\" + userName;
            }

            string ret = ConnectToShare(NetWorkShareURI, userName, NetCredential.Password);

            // If the first attempt fails and the stored server UNC from getUNC is not part of the
            // share path, a second attempt targets that UNC. ret then holds the second result.
            if (ret.IsNothingObject() == false)
            {
                if (!NetWorkShareURI.Contains(NetCredential.getUNC(), StringComparison.CurrentCultureIgnoreCase))
                {
                    ret = ConnectToShare(NetCredential.getUNC(), userName, NetCredential.Password);
                }
            }

            // With isSilent set, no message box is shown, and control reaches return true even
            // when ret holds an error.
            if (ret.IsNothingObject() == false)
            {
                if (isSilent == false)
                {
                    MessageBox.Show("Connect Error: " + ret, "Retry Networking",
                    MessageBoxButton.OK, MessageBoxImage.Error);

                    return false;
                }
            }
         
            return true;
        }

        /// <summary>
        /// A leading double backslash counts as UNC without touching the file system. Otherwise the
        /// trimmed path is given to DriveInfo, and its drive type is checked.
        /// </summary>
        public static bool IsUnc(string path)
        {
            var str = path.Trim();

            if (str.StartsWith(@"\\"))
            {
                return true;
            }

            if (new DriveInfo(str).DriveType == DriveType.Network)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Returns the message of the first matching entry. An unlisted code such as 1234 becomes
        /// "Error 1234".
        /// </summary>
        private static string getErrorForNumber(int errNum)
        {
            foreach (var rEnum in errorEntries)
            {
                if (rEnum.ErrorCode == errNum)
                {
                    return rEnum.message;
                }
            }

            return "Error " + errNum.ToString();
        }


        #endregion
    }
}
