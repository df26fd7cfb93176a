using System;
using System.Runtime.CompilerServices;
using System.Text;

namespace ObroBex
{
    /// <summary>
    /// Identity of this machine for licensing: the Windows account and the serial number of the
    /// system disk. Where the disk serial cannot be read (no WMI, as under Mono), it is empty, and an
    /// empty serial never matches a licence.
    /// </summary>
    public static class KeyGetir
    {
        public static string WindowsAccount
        {
            get { return Environment.UserName; }
        }

        public static string HDDSeriNo
        {
            get
            {
                try
                {
                    return DiskSeriNo() ?? "";
                }
                catch (Exception)
                {
                    return "";
                }
            }
        }

        /// <summary>Key the user sends to get a registration key: Base64 of "account|disk serial".</summary>
        public static string ActivationKey()
        {
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(WindowsAccount + "|" + HDDSeriNo));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string DiskSeriNo()
        {
            string sistemSurucusu = System.IO.Path.GetPathRoot(Environment.SystemDirectory).TrimEnd('\\');
            using (var disk = new System.Management.ManagementObject("win32_logicaldisk.deviceid=\"" + sistemSurucusu + "\""))
            {
                disk.Get();
                return Convert.ToString(disk["VolumeSerialNumber"]);
            }
        }
    }
}
