using System;
using System.IO;
using System.Xml.Serialization;

namespace Common.Utilities
{
    /// <summary>The formats Serializer writes and reads.</summary>
    public enum SerializationFormat { Xml, Json }

    /// <summary>
    /// Reads and writes objects as files (the recent-company list in Temp\LocalCache, registration files). Callers
    /// pass the folder and the file name in either order; the one with an extension is the file.
    /// </summary>
    public static class Serializer
    {
        private static string PathOf(string a, string b)
            => Path.HasExtension(a) && !Path.HasExtension(b) ? Path.Combine(b ?? "", a) : Path.Combine(a ?? "", b ?? "");

        /// <summary>The object stored in the file, or default(T) when there is no file.</summary>
        public static T DeserializeFromFile<T>(string folderOrFile, string fileOrFolder, SerializationFormat format, Type[] extraTypes)
        {
            string path = PathOf(folderOrFile, fileOrFolder);
            if (!File.Exists(path)) return default(T);
            if (format == SerializationFormat.Json)
                return Newtonsoft.Json.JsonConvert.DeserializeObject<T>(File.ReadAllText(path));
            using (var stream = File.OpenRead(path))
                return (T)new XmlSerializer(typeof(T), extraTypes ?? Type.EmptyTypes).Deserialize(stream);
        }

        /// <summary>Writes the object to the file, creating its folder.</summary>
        public static void SerializeToFile<T>(T value, string folderOrFile, string fileOrFolder, SerializationFormat format, Type[] extraTypes)
        {
            string path = PathOf(folderOrFile, fileOrFolder);
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(path)));
            if (format == SerializationFormat.Json) { File.WriteAllText(path, Newtonsoft.Json.JsonConvert.SerializeObject(value)); return; }
            using (var stream = File.Create(path))
                new XmlSerializer(typeof(T), extraTypes ?? Type.EmptyTypes).Serialize(stream, value);
        }
    }
}

/// <summary>The program's folders (ApplicationPaths.AssemblyFolder: where the program runs from).</summary>
internal static partial class ApplicationPaths
{
    public static string AssemblyFolder => InventoryPlus.Library.AppPath.BaseDirectory;
}

namespace Business.Data
{
    /// <summary>
    /// The signed-in user's session log (Business.Data.Configuration.Instance): the user's type and when the user last
    /// logged out. The login step fills it; until then the last logout is today, so no new-year prompt is offered.
    /// </summary>
    public partial class Configuration
    {
        public static Configuration Instance { get; } = new Configuration();
        public UserLogEntry UserLog { get; set; } = new UserLogEntry();
        public DateTime LastLogout { get; set; } = DateTime.Today;

        public class UserLogEntry
        {
            public string UserType { get; set; }
        }
    }
}
