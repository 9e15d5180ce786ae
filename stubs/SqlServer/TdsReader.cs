// Stand-in for SQL Server: reads the typed parameter values (TYPE_INFO and value) of an RPC request into plain .NET values for SQLite.
using System;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Reads one RPC parameter at a time from the message at a running offset and turns each
    /// TYPE_INFO and value into a plain value: integers become long, real, money and decimal values
    /// double, date and time values text, GUIDs upper-case text, character data string and binary
    /// data byte[]. SQL Server keeps a decimal or money parameter exact, but here it arrives as a
    /// double and may lose digits.
    /// </summary>
    internal sealed class TdsReader
    {
        private readonly byte[] _m;
        private int _p;

        public TdsReader(byte[] m, int at) { _m = m; _p = at; }

        public bool End { get { return _p >= _m.Length; } }
        public int Peek() { return _m[_p]; }
        public int Byte() { return _m[_p++]; }
        public int UShort() { int v = BitConverter.ToUInt16(_m, _p); _p += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(_m, _p); _p += 4; return v; }
        public byte[] Bytes(int n) { var b = new byte[n]; Buffer.BlockCopy(_m, _p, b, 0, n); _p += n; return b; }
        public string Unicode(int chars) { return Encoding.Unicode.GetString(Bytes(chars * 2)); }

        private static Exception Unsupported(int type)
        {
            return new SqlError(8009, "The parameter type 0x" + type.ToString("X2") + " is not supported.");
        }

        /// <summary>Reads TYPE_INFO and the value after it; null stands for SQL NULL.</summary>
        public object TypedValue()
        {
            int type = Byte();
            switch (type)
            {
                case 0x1F: return null;
                case 0x30: return (long)Byte();
                case 0x32: return (long)Byte();
                case 0x34: return (long)BitConverter.ToInt16(Bytes(2), 0);
                case 0x38: return (long)Int();
                case 0x7F: return BitConverter.ToInt64(Bytes(8), 0);
                case 0x3B: return (double)BitConverter.ToSingle(Bytes(4), 0);
                case 0x3E: return BitConverter.ToDouble(Bytes(8), 0);
                case 0x3D: return DateText(OldDateTime(Bytes(8)));
                case 0x3A: return DateText(OldDateTime(Bytes(4)));
                case 0x3C: return Money(Bytes(8));
                case 0x7A: return Money(Bytes(4));
            }
            switch (type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        Byte(); // max length
                        int len = Byte();
                        if (len == 0) return null;
                        var b = Bytes(len);
                        switch (type)
                        {
                            case 0x26:
                                return len == 1 ? b[0] : len == 2 ? BitConverter.ToInt16(b, 0) : len == 4 ? BitConverter.ToInt32(b, 0) : BitConverter.ToInt64(b, 0);
                            case 0x68: return (long)b[0];
                            case 0x6D: return len == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                            case 0x6E: return Money(b);
                            case 0x6F: return DateText(OldDateTime(b));
                            default: return new Guid(b).ToString().ToUpperInvariant();
                        }
                    }
                case 0x6A: case 0x6C:
                    {
                        Byte(); Byte(); // max length, precision
                        int scale = Byte();
                        int len = Byte();
                        if (len == 0) return null;
                        var b = Bytes(len);
                        var raw = new byte[len]; // sign byte, then the magnitude, low byte first
                        Buffer.BlockCopy(b, 1, raw, 0, len - 1);
                        var m = new BigInteger(raw);
                        decimal d = (decimal)m / (decimal)BigInteger.Pow(10, scale);
                        return (double)(b[0] == 0 ? -d : d);
                    }
                case 0x28: case 0x29: case 0x2A: case 0x2B:
                    {
                        int scale = type == 0x28 ? 0 : Byte();
                        int len = Byte();
                        if (len == 0) return null;
                        var b = Bytes(len);
                        int timeLen = type == 0x28 ? 0 : scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        long t = 0;
                        for (int i = timeLen - 1; i >= 0; i--) t = (t << 8) | b[i];
                        var time = TimeSpan.FromTicks(t * (long)Math.Pow(10, 7 - scale));
                        if (type == 0x29) return time.ToString();
                        int days = b[timeLen] | (b[timeLen + 1] << 8) | (b[timeLen + 2] << 16);
                        // For datetimeoffset (0x2B) the two offset bytes after the date are not
                        // used, so the value comes back without the offset that SQL Server keeps.
                        return DateText(new DateTime(1, 1, 1).AddDays(days).Add(time));
                    }
                case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF:
                    {
                        int max = UShort();
                        Encoding enc = null;
                        if (type == 0xA7 || type == 0xAF || type == 0xE7 || type == 0xEF)
                        {
                            var coll = Bytes(5);
                            enc = type >= 0xE7 ? Encoding.Unicode : CodePage(coll);
                        }
                        byte[] data;
                        if (max == 0xFFFF) data = Plp();
                        else
                        {
                            int len = UShort();
                            data = len == 0xFFFF ? null : Bytes(len);
                        }
                        if (data == null) return null;
                        return enc == null ? (object)data : enc.GetString(data);
                    }
                case 0x63:
                    {
                        // ntext: SqlClient sends a statement or parameter list of over 4000 characters as ntext.
                        Int(); // max length
                        Bytes(5); // collation
                        int len = Int();
                        if (len == -1) return null;
                        return Encoding.Unicode.GetString(Bytes(len));
                    }
            }
            // A type without a case here ends the request with error 8009, while SQL Server
            // accepts it; examples are xml, sql_variant and table-valued parameters.
            throw Unsupported(type);
        }

        private byte[] Plp()
        {
            long total = BitConverter.ToInt64(Bytes(8), 0);
            if (total == -1) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = Int();
                if (chunk == 0) break;
                ms.Write(_m, _p, chunk);
                _p += chunk;
            }
            return ms.ToArray();
        }

        private static Encoding CodePage(byte[] collation)
        {
            int lcid = collation[0] | (collation[1] << 8) | ((collation[2] & 0x0F) << 16);
            try { return Encoding.GetEncoding(new CultureInfo(lcid).TextInfo.ANSICodePage); }
            catch { return Encoding.GetEncoding(28591); }
        }

        private static DateTime OldDateTime(byte[] b)
        {
            var start = new DateTime(1900, 1, 1);
            if (b.Length == 4) return start.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2));
            return start.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3));
        }

        private static double Money(byte[] b)
        {
            long v = b.Length == 4 ? BitConverter.ToInt32(b, 0) : ((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4);
            return v / 10000.0;
        }

        // Dates go to SQLite as text in the form its own date functions read.
        private static string DateText(DateTime d)
        {
            return d.ToString(d.Millisecond == 0 ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
        }
    }
}
