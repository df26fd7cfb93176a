// Stand-in for Microsoft SQL Server: reads client requests (LOGIN7, SQL batch, RPC with typed parameters,
// transaction manager requests).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using SqlServerStub.Sql;

namespace SqlServerStub.Tds
{
    public sealed class TdsReader
    {
        readonly byte[] b;
        int p;
        public TdsReader(byte[] data, int pos = 0) { b = data; p = pos; }
        public int Pos { get => p; set => p = value; }
        public bool AtEnd => p >= b.Length;
        public int Remaining => b.Length - p;

        public byte Byte() => b[p++];
        public ushort UShort() { var v = (ushort)(b[p] | b[p + 1] << 8); p += 2; return v; }
        public uint UInt() { var v = (uint)(b[p] | b[p + 1] << 8 | b[p + 2] << 16 | b[p + 3] << 24); p += 4; return v; }
        public int Int() => unchecked((int)UInt());
        public ulong ULong() { ulong lo = UInt(); ulong hi = UInt(); return lo | hi << 32; }
        public long Long() => unchecked((long)ULong());
        public byte[] Bytes(int n) { var r = new byte[n]; Buffer.BlockCopy(b, p, r, 0, n); p += n; return r; }
        public string Unicode(int chars) { var s = Encoding.Unicode.GetString(b, p, chars * 2); p += chars * 2; return s; }
        public string BVarChar() => Unicode(Byte());
        public string USVarChar() => Unicode(UShort());

        /// <summary>Skips ALL_HEADERS; returns the transaction descriptor it holds (or null).</summary>
        public byte[] AllHeaders()
        {
            if (Remaining < 4) return null;
            int start = p;
            uint total = UInt();
            if (total < 4 || total > Remaining + 4) { p = start; return null; }
            byte[] tran = null;
            int end = start + (int)total;
            while (p + 6 <= end)
            {
                int hs = p;
                uint hlen = UInt();
                ushort htype = UShort();
                if (htype == 2 && hlen >= 14) tran = Bytes(8);
                p = hs + (int)hlen;
                if (hlen == 0) break;
            }
            p = end;
            return tran;
        }

        // ------------------------------------------------------------------ LOGIN7

        public sealed class Login
        {
            public uint TdsVersion, PacketSize;
            public string Host, User, App, Server, Database, Language;
            public bool Sspi;
        }

        public static Login ReadLogin(byte[] d)
        {
            var r = new TdsReader(d);
            var l = new Login();
            r.UInt(); // length
            l.TdsVersion = r.UInt();
            l.PacketSize = r.UInt();
            string Str(int offPos)
            {
                int off = d[offPos] | d[offPos + 1] << 8, len = d[offPos + 2] | d[offPos + 3] << 8;
                if (len == 0 || off + len * 2 > d.Length) return "";
                return Encoding.Unicode.GetString(d, off, len * 2);
            }
            l.Host = Str(36);
            l.User = Str(40);
            l.App = Str(48);
            l.Server = Str(52);
            l.Language = Str(64);
            l.Database = Str(68);
            int sspiLen = d.Length > 81 ? (d[80] | d[81] << 8) : 0;
            l.Sspi = sspiLen > 0;
            return l;
        }

        // ------------------------------------------------------------------ RPC

        public sealed class RpcCall
        {
            public string ProcName;
            public int ProcId;
            public List<RpcParam> Params = new List<RpcParam>();
        }

        public sealed class RpcParam
        {
            public string Name;
            public bool Output;
            public string Type;
            public ColType ColType;
            public object Value;
        }

        public List<RpcCall> ReadRpc()
        {
            var calls = new List<RpcCall>();
            while (!AtEnd)
            {
                var c = new RpcCall();
                int nameLen = UShort();
                if (nameLen == 0xFFFF) c.ProcId = UShort();
                else c.ProcName = Unicode(nameLen);
                UShort(); // option flags
                while (!AtEnd && b[p] != 0x80 && b[p] != 0xFF && b[p] != 0xFE)
                    c.Params.Add(ReadParam());
                calls.Add(c);
                if (!AtEnd) p++; // batch separator
            }
            return calls;
        }

        RpcParam ReadParam()
        {
            var prm = new RpcParam { Name = BVarChar() };
            byte status = Byte();
            prm.Output = (status & 0x01) != 0;
            byte type = Byte();
            switch (type)
            {
                // fixed-length types
                case 0x1F: prm.Type = "int"; prm.Value = null; break; // NULLTYPE
                case 0x30: prm.Type = "tinyint"; prm.Value = Byte(); break;
                case 0x32: prm.Type = "bit"; prm.Value = Byte() != 0; break;
                case 0x34: prm.Type = "smallint"; prm.Value = (short)UShort(); break;
                case 0x38: prm.Type = "int"; prm.Value = Int(); break;
                case 0x7F: prm.Type = "bigint"; prm.Value = Long(); break;
                case 0x3B: prm.Type = "real"; prm.Value = BitConverter.Int32BitsToSingle(Int()); break;
                case 0x3E: prm.Type = "float"; prm.Value = BitConverter.Int64BitsToDouble(Long()); break;
                case 0x3C: prm.Type = "money"; prm.Value = Money8(); break;
                case 0x7A: prm.Type = "smallmoney"; prm.Value = Int() / 10000m; break;
                case 0x3D: prm.Type = "datetime"; prm.Value = DateTime8(); break;
                case 0x3A: prm.Type = "smalldatetime"; prm.Value = DateTime4(); break;
                // byte-length types
                case 0x26:
                    {
                        int max = Byte();
                        prm.Type = max == 1 ? "tinyint" : max == 2 ? "smallint" : max == 8 ? "bigint" : "int";
                        int len = Byte();
                        prm.Value = len == 0 ? null : len == 1 ? Byte() : len == 2 ? (short)UShort() : len == 4 ? (object)Int() : Long();
                        break;
                    }
                case 0x68: { Byte(); prm.Type = "bit"; int len = Byte(); prm.Value = len == 0 ? null : (object)(Byte() != 0); break; }
                case 0x6D:
                    {
                        int max = Byte();
                        prm.Type = max == 4 ? "real" : "float";
                        int len = Byte();
                        prm.Value = len == 0 ? null : len == 4 ? BitConverter.Int32BitsToSingle(Int()) : (object)BitConverter.Int64BitsToDouble(Long());
                        break;
                    }
                case 0x6E:
                    {
                        int max = Byte();
                        prm.Type = max == 4 ? "smallmoney" : "money";
                        int len = Byte();
                        prm.Value = len == 0 ? null : len == 4 ? Int() / 10000m : (object)Money8();
                        break;
                    }
                case 0x6F:
                    {
                        int max = Byte();
                        prm.Type = max == 4 ? "smalldatetime" : "datetime";
                        int len = Byte();
                        prm.Value = len == 0 ? null : len == 4 ? DateTime4() : (object)DateTime8();
                        break;
                    }
                case 0x6A: case 0x6C:
                    {
                        Byte();
                        byte prec = Byte(), scale = Byte();
                        prm.Type = $"decimal({prec},{scale})";
                        int len = Byte();
                        if (len == 0) { prm.Value = null; break; }
                        byte sign = Byte();
                        var mag = Bytes(len - 1);
                        var bi = new System.Numerics.BigInteger(mag, isUnsigned: true);
                        decimal m = (decimal)bi / (decimal)Math.Pow(10, scale);
                        prm.Value = sign == 0 ? -m : m;
                        break;
                    }
                case 0x24: { Byte(); prm.Type = "uniqueidentifier"; int len = Byte(); prm.Value = len == 0 ? null : (object)new Guid(Bytes(16)); break; }
                case 0x28: { prm.Type = "date"; int len = Byte(); prm.Value = len == 0 ? null : (object)Date3(); break; }
                case 0x29:
                    {
                        byte scale = Byte();
                        prm.Type = "time";
                        int len = Byte();
                        prm.Value = len == 0 ? null : (object)new TimeSpan(TimeTicks(len, scale));
                        break;
                    }
                case 0x2A:
                    {
                        byte scale = Byte();
                        prm.Type = "datetime2";
                        int len = Byte();
                        if (len == 0) { prm.Value = null; break; }
                        long t = TimeTicks(len - 3, scale);
                        prm.Value = Date3().AddTicks(t);
                        break;
                    }
                case 0x2B:
                    {
                        byte scale = Byte();
                        prm.Type = "datetimeoffset";
                        int len = Byte();
                        if (len == 0) { prm.Value = null; break; }
                        long t = TimeTicks(len - 5, scale);
                        var utc = Date3().AddTicks(t);
                        short off = (short)UShort();
                        prm.Value = utc.AddMinutes(off);
                        break;
                    }
                // ushort-length types
                case 0xA7: case 0xAF: case 0xE7: case 0xEF:
                    {
                        int max = UShort();
                        var coll = Bytes(5);
                        bool unicode = type == 0xE7 || type == 0xEF;
                        string tn = (type == 0xAF ? "char" : type == 0xEF ? "nchar" : unicode ? "nvarchar" : "varchar");
                        prm.Type = max == 0xFFFF ? tn + "(max)" : $"{tn}({(unicode ? max / 2 : max)})";
                        byte[] data = max == 0xFFFF ? PlpBytes() : ShortBytes();
                        prm.Value = data == null ? null : unicode ? Encoding.Unicode.GetString(data) : CodePage(coll).GetString(data);
                        break;
                    }
                case 0xA5: case 0xAD:
                    {
                        int max = UShort();
                        prm.Type = max == 0xFFFF ? "varbinary(max)" : $"varbinary({max})";
                        prm.Value = max == 0xFFFF ? PlpBytes() : ShortBytes();
                        break;
                    }
                // long-length types
                case 0x23: case 0x63: case 0x22:
                    {
                        UInt();
                        byte[] coll = type != 0x22 ? Bytes(5) : null;
                        prm.Type = type == 0x23 ? "text" : type == 0x63 ? "ntext" : "image";
                        uint len = UInt();
                        if (len == 0xFFFFFFFF) { prm.Value = null; break; }
                        var data = Bytes((int)len);
                        prm.Value = type == 0x22 ? data : type == 0x63 ? Encoding.Unicode.GetString(data) : (object)CodePage(coll).GetString(data);
                        break;
                    }
                case 0xF1: // xml
                    {
                        byte schemaPresent = Byte();
                        if (schemaPresent != 0) { BVarChar(); BVarChar(); USVarChar(); }
                        prm.Type = "xml";
                        var data = PlpBytes();
                        prm.Value = data == null ? null : Encoding.Unicode.GetString(data);
                        break;
                    }
                default:
                    throw new SqlError(8016, $"The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter {prm.Name}: data type 0x{type:X2} is not supported by the SQL Server stand-in.");
            }
            prm.ColType = ColType.Parse(prm.Type);
            return prm;
        }

        byte[] ShortBytes()
        {
            int len = UShort();
            return len == 0xFFFF ? null : Bytes(len);
        }

        byte[] PlpBytes()
        {
            ulong total = ULong();
            if (total == 0xFFFFFFFFFFFFFFFF) return null;
            var ms = new System.IO.MemoryStream();
            while (true)
            {
                uint chunk = UInt();
                if (chunk == 0) break;
                ms.Write(b, p, (int)chunk);
                p += (int)chunk;
            }
            return ms.ToArray();
        }

        decimal Money8()
        {
            long hi = Int();
            uint lo = UInt();
            return ((hi << 32) | lo) / 10000m;
        }

        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        DateTime DateTime8()
        {
            int days = Int();
            uint ticks = UInt();
            return Base1900.AddDays(days).AddTicks((long)Math.Round(ticks * (TimeSpan.TicksPerSecond / 300.0)));
        }

        DateTime DateTime4()
        {
            int days = UShort();
            int mins = UShort();
            return Base1900.AddDays(days).AddMinutes(mins);
        }

        DateTime Date3()
        {
            int days = b[p] | b[p + 1] << 8 | b[p + 2] << 16;
            p += 3;
            return new DateTime(days * TimeSpan.TicksPerDay);
        }

        long TimeTicks(int len, byte scale)
        {
            long v = 0;
            for (int i = 0; i < len; i++) v |= (long)b[p + i] << (8 * i);
            p += len;
            for (int s = scale; s < 7; s++) v *= 10;
            return v;
        }

        /// <summary>The ANSI code page of a collation (5 bytes: LCID, flags, sort id).</summary>
        public static Encoding CodePage(byte[] coll)
        {
            int cp = 1252;
            if (coll != null && coll.Length == 5)
            {
                int lcid = coll[0] | coll[1] << 8 | (coll[2] & 0x0F) << 16;
                byte sortId = coll[4];
                cp = sortId != 0 ? 1252 : CodePageOfLcid(lcid);
            }
            try { return Encoding.GetEncoding(cp); } catch { return Encoding.Latin1; }
        }

        public static int CodePageOfLcid(int lcid)
        {
            switch (lcid & 0x3FF)
            {
                case 0x01: case 0x20: case 0x29: return 1256; // Arabic, Urdu, Farsi
                case 0x1F: case 0x2C: case 0x43: return 1254; // Turkish, Azeri, Uzbek
                case 0x08: return 1253;
                case 0x0D: return 1255;
                case 0x19: case 0x22: case 0x23: case 0x02: case 0x2F: case 0x1C + 0x100: return 1251;
                case 0x05: case 0x0E: case 0x15: case 0x18: case 0x1A: case 0x1B: case 0x24: case 0x1C: return 1250;
                case 0x25: case 0x26: case 0x27: return 1257;
                case 0x2A: return 1258;
                case 0x1E: return 874;
                case 0x11: return 932;
                case 0x12: return 949;
                case 0x04: return (lcid == 0x0404 || lcid == 0x0C04 || lcid == 0x1404) ? 950 : 936;
                default: return 1252;
            }
        }
    }
}
