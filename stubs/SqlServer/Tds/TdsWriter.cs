// Stand-in for Microsoft SQL Server: writes TDS tokens (LOGINACK, ENVCHANGE, COLMETADATA, ROW, DONE, ERROR, ...)
// and the SQL Server type encodings of values.
using System;
using System.IO;
using System.Numerics;
using System.Text;
using SqlServerStub.Sql;

namespace SqlServerStub.Tds
{
    public sealed class TdsWriter
    {
        readonly MemoryStream ms = new MemoryStream();
        public readonly byte[] Collation;

        public TdsWriter(byte[] collation) { Collation = collation; }

        public int Length => (int)ms.Length;
        public byte[] ToArray() => ms.ToArray();

        public void Byte(byte b) => ms.WriteByte(b);
        public void Bytes(byte[] b) => ms.Write(b, 0, b.Length);
        public void UShort(int v) { ms.WriteByte((byte)v); ms.WriteByte((byte)(v >> 8)); }
        public void UInt(uint v) { for (int i = 0; i < 4; i++) ms.WriteByte((byte)(v >> (8 * i))); }
        public void Int(int v) => UInt(unchecked((uint)v));
        public void ULong(ulong v) { for (int i = 0; i < 8; i++) ms.WriteByte((byte)(v >> (8 * i))); }
        public void Long(long v) => ULong(unchecked((ulong)v));
        public void Unicode(string s) { var b = Encoding.Unicode.GetBytes(s); ms.Write(b, 0, b.Length); }
        public void BVarChar(string s) { s = s ?? ""; if (s.Length > 255) s = s.Substring(0, 255); Byte((byte)s.Length); Unicode(s); }
        public void USVarChar(string s) { s = s ?? ""; if (s.Length > 65535) s = s.Substring(0, 65535); UShort(s.Length); Unicode(s); }

        // ------------------------------------------------------------------ tokens

        public const byte TokColMetadata = 0x81, TokRow = 0xD1, TokDone = 0xFD, TokDoneProc = 0xFE, TokDoneInProc = 0xFF, TokError = 0xAA,
            TokInfo = 0xAB, TokLoginAck = 0xAD, TokEnvChange = 0xE3, TokReturnStatus = 0x79, TokReturnValue = 0xAC;

        public const ushort DoneFinal = 0x00, DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            Byte(TokEnvChange);
            int len = 1 + 1 + 2 * (newValue ?? "").Length + 1 + 2 * (oldValue ?? "").Length;
            UShort(len);
            Byte(type);
            BVarChar(newValue);
            BVarChar(oldValue);
        }

        public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
        {
            Byte(TokEnvChange);
            UShort(1 + 1 + newValue.Length + 1 + oldValue.Length);
            Byte(type);
            Byte((byte)newValue.Length); Bytes(newValue);
            Byte((byte)oldValue.Length); Bytes(oldValue);
        }

        public void LoginAck(string progName, byte major, byte minor, ushort build)
        {
            Byte(TokLoginAck);
            UShort(1 + 4 + 1 + 2 * progName.Length + 4);
            Byte(1); // SQL_TSQL
            Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4
            BVarChar(progName);
            Byte(major); Byte(minor); Byte((byte)(build >> 8)); Byte((byte)build);
        }

        public void Done(byte token, ushort status, ushort curCmd, long count)
        {
            Byte(token);
            UShort(status);
            UShort(curCmd);
            Long(count);
        }

        public void Message(bool error, int number, byte state, byte cls, string message, string server, string proc = "", int line = 1)
        {
            Byte(error ? TokError : TokInfo);
            message = message ?? "";
            if (message.Length > 4000) message = message.Substring(0, 4000);
            int len = 4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 2 * proc.Length + 4;
            UShort(len);
            Int(number);
            Byte(state);
            Byte(cls);
            USVarChar(message);
            BVarChar(server);
            BVarChar(proc);
            Int(line);
        }

        public void ReturnStatus(int value)
        {
            Byte(TokReturnStatus);
            Int(value);
        }

        public void ColMetadata(System.Collections.Generic.IList<ResultColumn> cols)
        {
            Byte(TokColMetadata);
            UShort(cols.Count);
            foreach (var c in cols)
            {
                UInt(0);          // user type
                UShort(0x0009);   // nullable, updateable unknown
                TypeInfo(c.Type);
                BVarChar(c.Name);
            }
        }

        /// <summary>TABNAME and COLINFO tokens (browse mode).</summary>
        public void BrowseInfo(ResultSetOut rs)
        {
            var tab = new TdsWriter(Collation);
            foreach (var name in rs.BaseTables)
            {
                var parts = name.Split('.');
                tab.Byte((byte)parts.Length);
                foreach (var p in parts) tab.USVarChar(p);
            }
            var tb = tab.ToArray();
            Byte(0xA4); UShort(tb.Length); Bytes(tb);
            var ci = new TdsWriter(Collation);
            for (int i = 0; i < rs.Columns.Count; i++)
            {
                var c = rs.Columns[i];
                bool different = c.BaseColumn != null && !c.BaseColumn.Equals(c.Name, StringComparison.Ordinal);
                ci.Byte((byte)(i + 1));
                ci.Byte((byte)c.TableNum);
                ci.Byte((byte)((c.IsExpression ? 0x04 : 0) | (c.IsKey ? 0x08 : 0) | (different ? 0x20 : 0)));
                if (different) ci.BVarChar(c.BaseColumn);
            }
            var cb = ci.ToArray();
            Byte(0xA5); UShort(cb.Length); Bytes(cb);
        }

        public void TypeInfo(ColType t)
        {
            switch (t.Kind)
            {
                case ColKind.Int: Byte(0x26); Byte(4); break;
                case ColKind.BigInt: Byte(0x26); Byte(8); break;
                case ColKind.SmallInt: Byte(0x26); Byte(2); break;
                case ColKind.TinyInt: Byte(0x26); Byte(1); break;
                case ColKind.Bit: Byte(0x68); Byte(1); break;
                case ColKind.Decimal: Byte(0x6A); Byte(17); Byte(t.Precision); Byte(t.Scale); break;
                case ColKind.Float: Byte(0x6D); Byte(8); break;
                case ColKind.Real: Byte(0x6D); Byte(4); break;
                case ColKind.DateTime: Byte(0x6F); Byte(8); break;
                case ColKind.Date: Byte(0x28); break;
                case ColKind.DateTime2: Byte(0x2A); Byte(7); break;
                case ColKind.Time: Byte(0x29); Byte(7); break;
                case ColKind.Guid: Byte(0x24); Byte(16); break;
                case ColKind.NVarChar:
                    Byte(0xE7);
                    UShort(t.Length < 0 || t.Length > 4000 ? 0xFFFF : t.Length * 2);
                    Bytes(Collation);
                    break;
                case ColKind.VarBinary:
                    Byte(0xA5);
                    UShort(t.Length < 0 || t.Length > 8000 ? 0xFFFF : t.Length);
                    break;
            }
        }

        public void Row(System.Collections.Generic.IList<ResultColumn> cols, object[] values)
        {
            Byte(TokRow);
            for (int i = 0; i < cols.Count; i++) Value(cols[i].Type, values[i]);
        }

        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        public void Value(ColType t, object v)
        {
            bool plp = (t.Kind == ColKind.NVarChar && (t.Length < 0 || t.Length > 4000)) || (t.Kind == ColKind.VarBinary && (t.Length < 0 || t.Length > 8000));
            if (v == null)
            {
                if (plp) ULong(0xFFFFFFFFFFFFFFFF);
                else if (t.Kind == ColKind.NVarChar || t.Kind == ColKind.VarBinary) UShort(0xFFFF);
                else Byte(0);
                return;
            }
            switch (t.Kind)
            {
                case ColKind.Int: Byte(4); Int(Convert.ToInt32(v)); break;
                case ColKind.BigInt: Byte(8); Long(Convert.ToInt64(v)); break;
                case ColKind.SmallInt: Byte(2); UShort(unchecked((ushort)Convert.ToInt16(v))); break;
                case ColKind.TinyInt: Byte(1); Byte(Convert.ToByte(v)); break;
                case ColKind.Bit: Byte(1); Byte((bool)v ? (byte)1 : (byte)0); break;
                case ColKind.Float: Byte(8); ULong((ulong)BitConverter.DoubleToInt64Bits(Convert.ToDouble(v))); break;
                case ColKind.Real: Byte(4); UInt((uint)BitConverter.SingleToInt32Bits(Convert.ToSingle(v))); break;
                case ColKind.Decimal:
                    {
                        decimal m = Convert.ToDecimal(v);
                        m = Math.Round(m, t.Scale, MidpointRounding.AwayFromZero);
                        var bits = decimal.GetBits(m);
                        int scale = (bits[3] >> 16) & 0xFF;
                        var mant = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
                        if (scale < t.Scale) mant *= BigInteger.Pow(10, t.Scale - scale);
                        else if (scale > t.Scale) mant /= BigInteger.Pow(10, scale - t.Scale);
                        Byte(17);
                        Byte(m < 0 ? (byte)0 : (byte)1);
                        var mb = mant.ToByteArray();
                        for (int i = 0; i < 16; i++) Byte(i < mb.Length ? mb[i] : (byte)0);
                        break;
                    }
                case ColKind.DateTime:
                    {
                        var d = (DateTime)v;
                        int days = (int)Math.Floor((d - Base1900).TotalDays);
                        long ticks = (long)Math.Round(d.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
                        if (ticks >= 300L * 86400) { days++; ticks = 0; }
                        Byte(8); Int(days); UInt((uint)ticks);
                        break;
                    }
                case ColKind.Date:
                    Byte(3); Date3((DateTime)v);
                    break;
                case ColKind.DateTime2:
                    {
                        var d = (DateTime)v;
                        Byte(8); Time5(d.TimeOfDay.Ticks); Date3(d);
                        break;
                    }
                case ColKind.Time:
                    Byte(5); Time5(((TimeSpan)v).Ticks);
                    break;
                case ColKind.Guid:
                    Byte(16); Bytes(((Guid)v).ToByteArray());
                    break;
                case ColKind.NVarChar:
                    {
                        var b = Encoding.Unicode.GetBytes((string)v);
                        if (plp) Plp(b);
                        else { UShort(b.Length); Bytes(b); }
                        break;
                    }
                case ColKind.VarBinary:
                    {
                        var b = (byte[])v;
                        if (plp) Plp(b);
                        else { UShort(b.Length); Bytes(b); }
                        break;
                    }
            }
        }

        void Date3(DateTime d)
        {
            int days = (int)(d.Date.Ticks / TimeSpan.TicksPerDay);
            Byte((byte)days); Byte((byte)(days >> 8)); Byte((byte)(days >> 16));
        }

        void Time5(long ticks100ns)
        {
            for (int i = 0; i < 5; i++) Byte((byte)(ticks100ns >> (8 * i)));
        }

        void Plp(byte[] b)
        {
            ULong((ulong)b.Length);
            int off = 0;
            while (off < b.Length)
            {
                int n = Math.Min(8000, b.Length - off);
                UInt((uint)n);
                ms.Write(b, off, n);
                off += n;
            }
            UInt(0);
        }

        public void ReturnValue(int ordinal, string name, ColType t, object value)
        {
            Byte(TokReturnValue);
            UShort(ordinal);
            BVarChar(name);
            Byte(0x01); // output parameter
            UInt(0);
            UShort(0x0009);
            TypeInfo(t);
            Value(t, value);
        }
    }
}
