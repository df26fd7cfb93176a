using System;

namespace ModelBase
{
    public static class DateTimeExtensions
    {
        /// <summary>The UTC time a record without audit data reports.</summary>
        public static readonly DateTime UTCdefaultValue = DateTime.SpecifyKind(DateTime.MinValue, DateTimeKind.Utc);

        /// <summary>Reads a stored UTC time as local time.</summary>
        public static DateTime convertToLocalTime(this DateTime utcValue)
        {
            return DateTime.SpecifyKind(utcValue, DateTimeKind.Utc).ToLocalTime();
        }
    }
}
