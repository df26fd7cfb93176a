using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading.Tasks;
using System.Xml.Serialization;

namespace Common.Utilities
{
    public static partial class Extensions
    {
        /// <summary>A copy that shares no object with the original (round trip through XML).</summary>
        public static T DeepClone<T>(this T source)
        {
            if (source == null) return default(T);
            // a sequence typed as an interface (a Where result) is copied as a list of its items
            var type = typeof(T).IsInterface && typeof(T).IsGenericType ? typeof(List<>).MakeGenericType(typeof(T).GetGenericArguments()) : typeof(T);
            var serializer = new XmlSerializer(type);
            using (var stream = new MemoryStream())
            {
                serializer.Serialize(stream, type == typeof(T) ? source : Activator.CreateInstance(type, source));
                stream.Position = 0;
                return (T)serializer.Deserialize(stream);
            }
        }

        public static void ForEach<T>(this IEnumerable<T> source, Action<T> action)
        {
            foreach (var item in source) action(item);
        }

        public static System.Collections.ObjectModel.ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> source)
        {
            return new System.Collections.ObjectModel.ObservableCollection<T>(source);
        }

        public static void ForEachParallel<T>(this IEnumerable<T> source, Action<T> action)
        {
            Parallel.ForEach(source, action);
        }

        /// <summary>Puts the values into the {0}, {1}... places of a SQL template.</summary>
        public static string replaceParameters(this string template, params object[] values)
        {
            return string.Format(CultureInfo.InvariantCulture, template, values);
        }

        /// <summary>A date as SQLite stores it: 2024-04-01.</summary>
        public static string to_SQLiteDate(this DateTime date) => date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);

        public static bool IsNullOrEmpty(this string value) => string.IsNullOrEmpty(value);

        /// <summary>True when the text is empty; with trim, also when it holds only blanks.</summary>
        public static bool is_Empty(this string value, bool trim) => trim ? string.IsNullOrWhiteSpace(value) : string.IsNullOrEmpty(value);

        /// <summary>The text, or "" when it is blank; with trim the text is trimmed first.</summary>
        public static string empty_Or_ADMIN_IfBlank(this string value, bool trim)
        {
            if (value == null) return "";
            return trim ? value.Trim() : value;
        }

        /// <summary>Whether the branch keeps its stock in more than one location.</summary>
        public static bool HasMultiLocation(Business.Data.Branch_Info branch) => (branch?.BranchLocations?.Count ?? 0) > 1;

        /// <summary>Serial number of the machine's first disk drive (the audit trail's machine code); "" where it cannot be read.</summary>
        public static string GetHdIndSerialNumber()
        {
            try
            {
                using (var searcher = new System.Management.ManagementObjectSearcher("SELECT SerialNumber FROM Win32_DiskDrive"))
                {
                    foreach (var drive in searcher.Get())
                        return (drive["SerialNumber"] as string ?? "").Trim();
                }
            }
            catch (Exception)
            {
                // No WMI (Mono, Linux): no serial.
            }
            return "";
        }

        /// <summary>The file <paramref name="file"/> (given as "\name") in <paramref name="folder"/>, read into memory.</summary>
        public static Stream LoadStreamFromTextFile(string folder, string file)
        {
            var path = Path.Combine(folder ?? "", (file ?? "").TrimStart('\\', '/'));
            return new MemoryStream(File.ReadAllBytes(path));
        }
    }
}
