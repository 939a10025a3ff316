// Stand-in for Microsoft SQL Server (stubs/SqlServer): writes the TDS 7.4 tokens of a reply (column metadata,
// rows, DONE, ENVCHANGE, ERROR, LOGINACK) and sends them in packets.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace SqlServer
{
    public class clsTdsWriter
    {
        public const ushort DONE_MORE = 0x01, DONE_ERROR = 0x02, DONE_COUNT = 0x10;
        public static readonly byte[] m_Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS
        MemoryStream m_ms = new MemoryStream();
        BinaryWriter m_bw;

        public clsTdsWriter() { m_bw = new BinaryWriter(m_ms, Encoding.Unicode); }

        public void Byte(byte b) { m_bw.Write(b); }
        public void UShort(int v) { m_bw.Write((ushort)v); }
        public void Int(int v) { m_bw.Write(v); }
        public void Long(long v) { m_bw.Write(v); }
        public void Bytes(byte[] b) { m_bw.Write(b); }
        public void BVarChar(string s) { s = s ?? ""; Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void USVarChar(string s) { s = s ?? ""; UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        int m_iLastDone = -1;
        public bool HasDone { get { return m_iLastDone >= 0; } }

        public void Done(byte token, ushort status, ushort curCmd, long lRows)
        {
            Byte(token); m_iLastDone = Length; UShort(status); UShort(curCmd); Long(lRows);
        }

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            Byte(0xE3); UShort(3 + newValue.Length + oldValue.Length); Byte(type);
            Byte((byte)newValue.Length); Bytes(newValue); Byte((byte)oldValue.Length); Bytes(oldValue);
        }

        public void EnvChange(byte type, string strNew, string strOld)
        {
            byte[] n = Encoding.Unicode.GetBytes(strNew), o = Encoding.Unicode.GetBytes(strOld);
            Byte(0xE3); UShort(3 + n.Length + o.Length); Byte(type);
            Byte((byte)strNew.Length); Bytes(n); Byte((byte)strOld.Length); Bytes(o);
        }

        public void Message(bool bError, int iNumber, byte bClass, string strText, string strServer)
        {
            strText = strText ?? "";
            Byte(bError ? (byte)0xAA : (byte)0xAB);
            UShort(4 + 1 + 1 + 2 + strText.Length * 2 + 1 + strServer.Length * 2 + 1 + 4);
            // The line number is always written as 1 and the procedure name left empty; SQL Server
            // reports the batch line and procedure where the message arose.
            Int(iNumber); Byte(1); Byte(bClass); USVarChar(strText); BVarChar(strServer); BVarChar(""); Int(1);
        }

        public void LoginAck()
        {
            string strProg = "Microsoft SQL Server";
            Byte(0xAD); UShort(1 + 4 + 1 + strProg.Length * 2 + 4);
            // Always reports TDS 7.4 and a fixed server version; SQL Server reports its own build
            // and the TDS version it agreed on with the client.
            Byte(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); BVarChar(strProg); Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
        }

        /// <summary>COLMETADATA and ROW tokens of one result.</summary>
        public void Result(clsResult result)
        {
            int n = result.m_listNames.Count;
            clsColumnType[] types = new clsColumnType[n];
            for (int i = 0; i < n; i++)
                types[i] = clsColumnType.For(result.m_listDeclTypes[i], result.m_listRows, i);
            Byte(0x81); UShort(n);
            for (int i = 0; i < n; i++)
            {
                // Every column is flagged nullable with updatability unknown, whatever it
                // declares; SQL Server clears the nullable flag for NOT NULL columns.
                Int(0); UShort(0x0001 | 0x0008);
                types[i].WriteTypeInfo(this);
                BVarChar(result.m_listNames[i]);
            }
            foreach (object[] row in result.m_listRows)
            {
                Byte(0xD1);
                for (int i = 0; i < n; i++)
                    types[i].WriteValue(this, row[i]);
            }
        }

        /// <summary>The last DONE of a reply says no more results follow.</summary>
        public void EndDone()
        {
            if (m_iLastDone >= 0) { m_bw.Flush(); m_ms.GetBuffer()[m_iLastDone] &= 0xFE; }
        }

        public byte[] ToArray() { m_bw.Flush(); return m_ms.ToArray(); }
        public int Length { get { m_bw.Flush(); return (int)m_ms.Length; } }
        public void Clear() { m_bw.Flush(); m_ms.SetLength(0); m_iLastDone = -1; }

        /// <summary>Sends the buffered tokens as packets of type 4 (tabular result), the last one marked EOM.</summary>
        public void Send(Stream stream, byte packetType, int iPacketSize)
        {
            byte[] data = ToArray();
            int iMax = iPacketSize - 8, iPos = 0;
            byte id = 1;
            do
            {
                int iLen = Math.Min(iMax, data.Length - iPos);
                bool bLast = iPos + iLen >= data.Length;
                byte[] pkt = new byte[8 + iLen];
                pkt[0] = packetType; pkt[1] = (byte)(bLast ? 1 : 0);
                pkt[2] = (byte)((iLen + 8) >> 8); pkt[3] = (byte)(iLen + 8);
                // The SPID bytes of the header stay zero; SQL Server puts the session's process ID
                // there.
                pkt[6] = id++;
                Buffer.BlockCopy(data, iPos, pkt, 8, iLen);
                stream.Write(pkt, 0, pkt.Length);
                iPos += iLen;
            } while (iPos < data.Length);
            stream.Flush();
            Clear();
        }
    }

    /// <summary>The TDS type a result column is sent as, from its declared T-SQL type or else from its values.</summary>
    public class clsColumnType
    {
        enum eKind { Int, Bit, Float, Decimal, DateTime, Date, Guid, NVarChar, VarBinary }
        eKind m_eKind;
        int m_iLen;          // INTN/FLTN bytes; NVARCHAR/VARBINARY max bytes (-1 = max)
        byte m_bPrecision, m_bScale;
        static readonly DateTime s_dt1900 = new DateTime(1900, 1, 1);

        public static clsColumnType For(string strDecl, List<object[]> rows, int iCol)
        {
            clsColumnType t = FromDecl(strDecl);
            if (t != null)
            {
                bool bOk = true;
                foreach (object[] row in rows)
                    if (row[iCol] != null && t.Convert(row[iCol]) == null) { bOk = false; break; }
                if (bOk) return t;
            }
            return FromValues(rows, iCol);
        }

        static clsColumnType FromDecl(string strDecl)
        {
            if (string.IsNullOrEmpty(strDecl)) return null;
            string s = strDecl.Trim().ToLowerInvariant();
            string strArgs = "";
            int p = s.IndexOf('(');
            if (p >= 0) { strArgs = s.Substring(p + 1).TrimEnd(')', ' '); s = s.Substring(0, p).Trim(); }
            string[] args = strArgs.Split(',');
            int iN;
            bool bMax = strArgs.Trim() == "max" || !int.TryParse(args[0].Trim(), out iN);
            if (bMax) iN = -1; else iN = int.Parse(args[0].Trim());
            bMax |= iN < 0;                 // (max) is declared as (-1) in SQLite
            switch (s)
            {
                case "int": case "integer": return new clsColumnType { m_eKind = eKind.Int, m_iLen = 4 };
                case "bigint": return new clsColumnType { m_eKind = eKind.Int, m_iLen = 8 };
                case "smallint": return new clsColumnType { m_eKind = eKind.Int, m_iLen = 2 };
                case "tinyint": return new clsColumnType { m_eKind = eKind.Int, m_iLen = 1 };
                case "bit": return new clsColumnType { m_eKind = eKind.Bit, m_iLen = 1 };
                case "float": return new clsColumnType { m_eKind = eKind.Float, m_iLen = 8 };
                case "real": return new clsColumnType { m_eKind = eKind.Float, m_iLen = 4 };
                // money and smallmoney go out as decimal(19,4) and decimal(10,4), where SQL Server
                // sends its MONEY types.
                case "money": return Dec(19, 4);
                case "smallmoney": return Dec(10, 4);
                case "decimal": case "numeric":
                    return Dec(bMax ? 18 : iN, args.Length > 1 ? int.Parse(args[1].Trim()) : 0);
                // smalldatetime and datetime2 go out as 8-byte datetime, losing datetime2's wider
                // range and precision; SQL Server sends each with its own TDS type.
                case "datetime": case "smalldatetime": case "datetime2": return new clsColumnType { m_eKind = eKind.DateTime, m_iLen = 8 };
                case "date": return new clsColumnType { m_eKind = eKind.Date };
                case "uniqueidentifier": return new clsColumnType { m_eKind = eKind.Guid, m_iLen = 16 };
                // char, varchar and nchar all go out as nvarchar with the one fixed collation,
                // where SQL Server sends each type with the column's own collation.
                case "nvarchar": case "varchar": case "nchar": case "char": case "sysname":
                    return new clsColumnType { m_eKind = eKind.NVarChar, m_iLen = bMax || iN > 4000 ? -1 : Math.Max(1, iN) * 2 };
                // text, ntext and xml go out as nvarchar(max), where SQL Server sends the TEXT,
                // NTEXT and XML types.
                case "ntext": case "text": case "xml": return new clsColumnType { m_eKind = eKind.NVarChar, m_iLen = -1 };
                case "varbinary": case "binary":
                    return new clsColumnType { m_eKind = eKind.VarBinary, m_iLen = bMax || iN > 8000 ? -1 : Math.Max(1, iN) };
                case "image": case "blob": return new clsColumnType { m_eKind = eKind.VarBinary, m_iLen = -1 };
            }
            return null;
        }

        static clsColumnType Dec(int p, int s)
        {
            return new clsColumnType { m_eKind = eKind.Decimal, m_bPrecision = (byte)Math.Min(38, Math.Max(1, p)), m_bScale = (byte)s, m_iLen = 17 };
        }

        static clsColumnType FromValues(List<object[]> rows, int iCol)
        {
            bool bInt = false, bBig = false, bFloat = false, bText = false, bBlob = false;
            int iMaxLen = 0;
            foreach (object[] row in rows)
            {
                object o = row[iCol];
                if (o is long) { bInt = true; if ((long)o > int.MaxValue || (long)o < int.MinValue) bBig = true; }
                else if (o is double) bFloat = true;
                else if (o is string) { bText = true; iMaxLen = Math.Max(iMaxLen, ((string)o).Length); }
                else if (o is byte[]) bBlob = true;
            }
            if (bText) return new clsColumnType { m_eKind = eKind.NVarChar, m_iLen = iMaxLen > 4000 ? -1 : 8000 };
            if (bBlob) return new clsColumnType { m_eKind = eKind.VarBinary, m_iLen = -1 };
            if (bFloat) return new clsColumnType { m_eKind = eKind.Float, m_iLen = 8 };
            return new clsColumnType { m_eKind = eKind.Int, m_iLen = bBig ? 8 : 4 };
        }

        /// <summary>The stored value as this type, or null when it does not convert.</summary>
        object Convert(object o)
        {
            try
            {
                switch (m_eKind)
                {
                    case eKind.Int:
                        long l = o is string ? long.Parse((string)o, CultureInfo.InvariantCulture) : System.Convert.ToInt64(o);
                        if (m_iLen == 4 && (l > int.MaxValue || l < int.MinValue)) return null;
                        if (m_iLen == 2 && (l > short.MaxValue || l < short.MinValue)) return null;
                        if (m_iLen == 1 && (l > 255 || l < 0)) return null;
                        return l;
                    case eKind.Bit:
                        if (o is string) return ((string)o).Trim() == "1" || string.Equals(((string)o).Trim(), "true", StringComparison.OrdinalIgnoreCase);
                        return System.Convert.ToDouble(o) != 0;
                    case eKind.Float: return System.Convert.ToDouble(o, CultureInfo.InvariantCulture);
                    case eKind.Decimal: return System.Convert.ToDecimal(o, CultureInfo.InvariantCulture);
                    case eKind.DateTime: case eKind.Date:
                        if (!(o is string)) return null;
                        DateTime dt;
                        if (DateTime.TryParse((string)o, CultureInfo.InvariantCulture, DateTimeStyles.None, out dt)) return dt;
                        return null;
                    case eKind.Guid:
                        if (o is byte[] && ((byte[])o).Length == 16) return new Guid((byte[])o);
                        return new Guid(o.ToString());
                    case eKind.NVarChar:
                        if (o is byte[]) return null;
                        return o is double ? ((double)o).ToString("R", CultureInfo.InvariantCulture) : o.ToString();
                    case eKind.VarBinary:
                        return o as byte[];
                }
            }
            catch (Exception) { }
            return null;
        }

        public void WriteTypeInfo(clsTdsWriter w)
        {
            switch (m_eKind)
            {
                case eKind.Int: w.Byte(0x26); w.Byte((byte)m_iLen); break;
                case eKind.Bit: w.Byte(0x68); w.Byte(1); break;
                case eKind.Float: w.Byte(0x6D); w.Byte((byte)m_iLen); break;
                case eKind.Decimal: w.Byte(0x6A); w.Byte(17); w.Byte(m_bPrecision); w.Byte(m_bScale); break;
                case eKind.DateTime: w.Byte(0x6F); w.Byte(8); break;
                case eKind.Date: w.Byte(0x28); break;
                case eKind.Guid: w.Byte(0x24); w.Byte(16); break;
                case eKind.NVarChar: w.Byte(0xE7); w.UShort(m_iLen < 0 ? 0xFFFF : m_iLen); w.Bytes(clsTdsWriter.m_Collation); break;
                case eKind.VarBinary: w.Byte(0xA5); w.UShort(m_iLen < 0 ? 0xFFFF : m_iLen); break;
            }
        }

        public void WriteValue(clsTdsWriter w, object oRaw)
        {
            object o = oRaw == null ? null : Convert(oRaw);
            bool bPlp = (m_eKind == eKind.NVarChar || m_eKind == eKind.VarBinary) && m_iLen < 0;
            if (o == null)
            {
                if (bPlp) w.Long(-1);
                else if (m_eKind == eKind.NVarChar || m_eKind == eKind.VarBinary) w.UShort(0xFFFF);
                else w.Byte(0);
                return;
            }
            switch (m_eKind)
            {
                case eKind.Int:
                    w.Byte((byte)m_iLen);
                    long l = (long)o;
                    if (m_iLen == 1) w.Byte((byte)l); else if (m_iLen == 2) w.UShort((ushort)(short)l);
                    else if (m_iLen == 4) w.Int((int)l); else w.Long(l);
                    break;
                case eKind.Bit: w.Byte(1); w.Byte((bool)o ? (byte)1 : (byte)0); break;
                case eKind.Float:
                    w.Byte((byte)m_iLen);
                    if (m_iLen == 4) w.Bytes(BitConverter.GetBytes((float)(double)o)); else w.Bytes(BitConverter.GetBytes((double)o));
                    break;
                case eKind.Decimal:
                    {
                        decimal d = Math.Round((decimal)o, m_bScale);
                        w.Byte(17); w.Byte(d < 0 ? (byte)0 : (byte)1);
                        decimal scaled = decimal.Truncate(Math.Abs(d) * Pow10(m_bScale));
                        int[] bits = decimal.GetBits(scaled);
                        w.Int(bits[0]); w.Int(bits[1]); w.Int(bits[2]); w.Int(0);
                        break;
                    }
                case eKind.DateTime:
                    {
                        DateTime dt = (DateTime)o;
                        if (dt < new DateTime(1753, 1, 1)) dt = new DateTime(1753, 1, 1);
                        int iDays = (int)(dt.Date - s_dt1900).TotalDays;
                        uint uTicks = (uint)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3);
                        w.Byte(8); w.Int(iDays); w.Int((int)uTicks);
                        break;
                    }
                case eKind.Date:
                    {
                        int iDays = (int)(((DateTime)o).Date - DateTime.MinValue).TotalDays;
                        w.Byte(3); w.Byte((byte)iDays); w.Byte((byte)(iDays >> 8)); w.Byte((byte)(iDays >> 16));
                        break;
                    }
                case eKind.Guid: w.Byte(16); w.Bytes(((Guid)o).ToByteArray()); break;
                case eKind.NVarChar:
                case eKind.VarBinary:
                    {
                        byte[] b = o is byte[] ? (byte[])o : Encoding.Unicode.GetBytes((string)o);
                        if (!bPlp)
                        {
                            if (b.Length > m_iLen) Array.Resize(ref b, m_iLen);
                            w.UShort(b.Length); w.Bytes(b);
                        }
                        else
                        {
                            w.Long(b.Length);
                            if (b.Length > 0) { w.Int(b.Length); w.Bytes(b); }
                            w.Int(0);
                        }
                        break;
                    }
            }
        }

        static decimal Pow10(int n)
        {
            decimal d = 1;
            for (int i = 0; i < n; i++) d *= 10;
            return d;
        }
    }
}
