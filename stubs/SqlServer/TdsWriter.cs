// Stand-in for SQL Server: builds the TDS tokens of a server reply (ENVCHANGE, LOGINACK, COLMETADATA, ROW, ERROR, DONE) and cuts it into packets.
using System;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Collects tokens in a memory buffer. Sized writes a token's body first so that its length can
    /// go before it. Send cuts the finished payload into numbered packets of the negotiated size
    /// and marks the last one as end of message.
    /// </summary>
    internal sealed class TdsWriter
    {
        // Latin1_General_CI_AS: LCID 0x0409, ignore case/width/kana flags, sort id 0.
        internal static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private readonly MemoryStream _buf = new MemoryStream();

        public int Length { get { return (int)_buf.Length; } }

        public void Byte(int b) { _buf.WriteByte((byte)b); }
        public void Bytes(byte[] b) { _buf.Write(b, 0, b.Length); }
        public void UShort(int v) { Byte(v); Byte(v >> 8); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void Long(long v) { Bytes(BitConverter.GetBytes(v)); }
        public void Unicode(string s) { Bytes(Encoding.Unicode.GetBytes(s)); }
        public void BVarchar(string s) { s = s ?? ""; Byte(s.Length); Unicode(s); }
        public void UsVarchar(string s) { s = s ?? ""; UShort(s.Length); Unicode(s); }

        public byte[] ToArray() { return _buf.ToArray(); }

        // A token whose USHORT length follows its type byte.
        private void Sized(int token, Action<TdsWriter> body)
        {
            var inner = new TdsWriter();
            body(inner);
            Byte(token);
            UShort(inner.Length);
            Bytes(inner.ToArray());
        }

        public void EnvChange(int type, string newValue, string oldValue)
        {
            Sized(0xE3, w => { w.Byte(type); w.BVarchar(newValue); w.BVarchar(oldValue); });
        }

        public void EnvChangeBytes(int type, byte[] newValue, byte[] oldValue)
        {
            Sized(0xE3, w =>
            {
                w.Byte(type);
                w.Byte(newValue == null ? 0 : newValue.Length); if (newValue != null) w.Bytes(newValue);
                w.Byte(oldValue == null ? 0 : oldValue.Length); if (oldValue != null) w.Bytes(oldValue);
            });
        }

        public void LoginAck(uint tdsVersion)
        {
            Sized(0xAD, w =>
            {
                w.Byte(1);
                w.Byte((int)(tdsVersion >> 24)); w.Byte((int)(tdsVersion >> 16)); w.Byte((int)(tdsVersion >> 8)); w.Byte((int)tdsVersion);
                w.BVarchar("Microsoft SQL Server");
                w.Byte(11); w.Byte(0); w.Byte(2100 >> 8); w.Byte(2100 & 0xFF);
            });
        }

        public void Info(int token, int number, int cls, string message, string server)
        {
            Sized(token, w =>
            {
                w.Int(number); w.Byte(1); w.Byte(cls);
                w.UsVarchar(message); w.BVarchar(server); w.BVarchar(""); w.Int(1);
            });
        }

        public void Error(int number, string message, string server) { Info(0xAA, number, 16, message, server); }

        public const int DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;

        public void Done(int token, int status, int curCmd, long rows)
        {
            Byte(token); UShort(status); UShort(curCmd); Long(rows);
        }

        public void ColMetadata(ResultSet rs)
        {
            Byte(0x81);
            UShort(rs.Names.Length);
            for (int i = 0; i < rs.Names.Length; i++)
            {
                Int(0);       // user type
                UShort(0x01 | 0x08); // nullable, updatable unknown
                var t = rs.Types[i];
                // Every column is flagged nullable, decimal columns always report precision 38,
                // and text columns are nvarchar with the one fixed collation. SQL Server describes
                // each column as its table defines it.
                switch (t.Kind)
                {
                    case ColKind.Int: Byte(0x26); Byte(4); break;
                    case ColKind.BigInt: Byte(0x26); Byte(8); break;
                    case ColKind.Float: Byte(0x6D); Byte(8); break;
                    case ColKind.Bit: Byte(0x68); Byte(1); break;
                    case ColKind.DateTime: Byte(0x6F); Byte(8); break;
                    case ColKind.Decimal: Byte(0x6A); Byte(17); Byte(38); Byte(t.Scale); break;
                    case ColKind.Binary: Byte(0xA5); UShort(t.Max ? 0xFFFF : 8000); break;
                    case ColKind.Guid: Byte(0x24); Byte(16); break;
                    default: Byte(0xE7); UShort(t.Max ? 0xFFFF : 8000); Bytes(Collation); break;
                }
                BVarchar(rs.Names[i]);
            }
            if (rs.Tables == null) return;
            Sized(0xA4, w =>
            {
                foreach (var t in rs.Tables) { w.Byte(1); w.UsVarchar(t); }
            });
            Sized(0xA5, w =>
            {
                for (int i = 0; i < rs.Names.Length; i++)
                {
                    w.Byte(i + 1); w.Byte(rs.TableNum[i]); w.Byte(rs.Status[i]);
                    if ((rs.Status[i] & 0x20) != 0) w.BVarchar(rs.BaseNames[i]);
                }
            });
        }

        public void Row(ResultSet rs, object[] row)
        {
            Byte(0xD1);
            for (int i = 0; i < row.Length; i++)
            {
                var t = rs.Types[i];
                object v = row[i];
                if (v == null || v is DBNull)
                {
                    if (t.Kind == ColKind.Text || t.Kind == ColKind.Binary)
                    {
                        if (t.Max) Long(-1); else UShort(0xFFFF);
                    }
                    else Byte(0);
                    continue;
                }
                switch (t.Kind)
                {
                    case ColKind.Int: Byte(4); Int(Convert.ToInt32(v)); break;
                    case ColKind.BigInt: Byte(8); Long(Convert.ToInt64(v)); break;
                    case ColKind.Float: Byte(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); break;
                    case ColKind.Bit: Byte(1); Byte(Convert.ToBoolean(v) ? 1 : 0); break;
                    case ColKind.DateTime: Byte(8); DateTimeValue((DateTime)v); break;
                    case ColKind.Decimal: Byte(17); DecimalValue(Convert.ToDecimal(v), t.Scale); break;
                    case ColKind.Binary: VarValue((byte[])v, t.Max); break;
                    case ColKind.Guid: Byte(16); Bytes(((Guid)v).ToByteArray()); break;   // the first three groups little-endian, as SqlClient reads them
                    default: VarValue(Encoding.Unicode.GetBytes(SqlEngine.AsText(v)), t.Max); break;
                }
            }
        }

        private void VarValue(byte[] data, bool max)
        {
            if (!max) { UShort(data.Length); Bytes(data); return; }
            Long(data.Length);
            if (data.Length > 0) { Int(data.Length); Bytes(data); }
            Int(0);
        }

        private void DateTimeValue(DateTime d)
        {
            var baseDate = new DateTime(1900, 1, 1);
            int days = (int)(d.Date - baseDate).TotalDays;
            long ticks = (long)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
            if (ticks >= 300L * 86400) { days++; ticks = 0; }
            Int(days); Int((int)ticks);
        }

        private void DecimalValue(decimal d, int scale)
        {
            int[] bits = decimal.GetBits(d);
            var m = ((BigInteger)(uint)bits[2] << 64) | ((BigInteger)(uint)bits[1] << 32) | (uint)bits[0];
            int own = (bits[3] >> 16) & 0xFF;
            m = own <= scale ? m * BigInteger.Pow(10, scale - own) : m / BigInteger.Pow(10, own - scale);
            Byte(d < 0 ? 0 : 1);
            var raw = m.ToByteArray();
            var fixedBytes = new byte[16];
            Array.Copy(raw, fixedBytes, Math.Min(16, raw.Length));
            Bytes(fixedBytes);
        }

        /// <summary>Sends the message as packets of at most packetSize bytes.</summary>
        public static void Send(Stream s, int type, byte[] payload, int packetSize, int spid)
        {
            int chunk = packetSize - 8;
            int offset = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(chunk, payload.Length - offset);
                bool last = offset + n >= payload.Length;
                var p = new byte[n + 8];
                p[0] = (byte)type; p[1] = (byte)(last ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = (byte)(spid >> 8); p[5] = (byte)spid;
                p[6] = id++; p[7] = 0;
                Buffer.BlockCopy(payload, offset, p, 8, n);
                s.Write(p, 0, p.Length);
                offset += n;
            } while (offset < payload.Length);
            s.Flush();
        }
    }
}
