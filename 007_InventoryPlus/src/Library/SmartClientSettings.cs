using System.Configuration;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Where the networked ("smart client") server is: the host and port of the repository service
    /// (appSettings SmartClientHost / SmartClientPort; the reporting service is one port above, the cache channel two).
    /// </summary>
    public sealed class SmartClientSettings
    {
        public static SmartClientSettings Current { get; } = new SmartClientSettings();

        private SmartClientSettings()
        {
            int.TryParse(ConfigurationManager.AppSettings["SmartClientPort"], out int port);
            Server = new ServerSettings { Host = ConfigurationManager.AppSettings["SmartClientHost"], Port = port };
        }

        public ServerSettings Server { get; }

        /// <summary>Set once the start-up has read the settings and opened the company.</summary>
        public bool IsInitialised { get; set; }

        public sealed class ServerSettings
        {
            public string Host { get; set; }
            public int Port { get; set; }
        }
    }
}
