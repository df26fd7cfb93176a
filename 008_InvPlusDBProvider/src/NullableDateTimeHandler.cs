/*
 * Converts nullable DateTime values for Dapper. A null parameter is sent as DBNull, while read
 * values are returned as they are if they are already DateTime and otherwise passed through
 * Convert.ToDateTime. The constructor is protected, so Default is the shared instance.
 */
using System;
using System.Data;
using Dapper;

namespace InvPlusDBProvider
{
    public class NullableDateTimeHandler : SqlMapper.TypeHandler<DateTime?>
    {
        protected NullableDateTimeHandler()
        {
        }

        public static readonly NullableDateTimeHandler Default = new NullableDateTimeHandler();

        public override void SetValue(IDbDataParameter parameter, DateTime? value)
        {
            if (value == null)
            {
                parameter.Value = DBNull.Value;
                return;
            }

            parameter.Value = value.Value;
        }

        public override DateTime? Parse(object value)
        {
            if (value == null)
            {
                return null;
            }

            if (value is DateTime)
            {
                return (DateTime)value;
            }

            // Text that SQLite stores as dates is parsed with the current culture, and unparseable
            // text throws.
            return Convert.ToDateTime(value);
        }
    }
}
