// Stand-in for Microsoft SQL Server: the TDS data types (TYPE_INFO and values) that SqlClient sends as
// parameters and that the stand-in sends back as columns, return values and output parameters.
using System;
using System.IO;
using System.Text;

namespace SqlServerStandIn
{
    class TdsType
    {
        public const byte Guid = 0x24, IntN = 0x26, Date = 0x28, Time = 0x29, DateTime2 = 0x2A, DateTimeOffset = 0x2B,
            Decimal = 0x6A, Numeric = 0x6C, BitN = 0x68, FloatN = 0x6D, MoneyN = 0x6E, DateTimeN = 0x6F,
            VarBinary = 0xA5, VarChar = 0xA7, Binary = 0xAD, Char = 0xAF, NVarChar = 0xE7, NChar = 0xEF;
        // SQL_Latin1_General_CP1_CI_AS, the collation the stand-in announces and gives its text columns.
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly Encoding Ansi = Encoding.GetEncoding(1252);
        static readonly DateTime Epoch1900 = new DateTime(1900, 1, 1);

        public byte Type;
        public int Length;          // the declared length; 0xFFFF for the (max) types, sent as PLP
        public byte Precision, Scale;

        public TdsType(byte type, int length, byte precision = 0, byte scale = 0)
        {
            Type = type; Length = length; Precision = precision; Scale = scale;
        }

        bool Plp => Length == 0xFFFF;
        bool Text => Type == VarChar || Type == Char || Type == NVarChar || Type == NChar;
        bool UShortLength => Text || Type == VarBinary || Type == Binary;

        public static TdsType ReadInfo(BinaryReader r)
        {
            byte type = r.ReadByte();
            switch (type)
            {
                case Guid: case IntN: case BitN: case FloatN: case MoneyN: case DateTimeN:
                    return new TdsType(type, r.ReadByte());
                case Decimal: case Numeric:
                    return new TdsType(type, r.ReadByte(), r.ReadByte(), r.ReadByte());
                case Date:
                    return new TdsType(type, 3);
                case Time: case DateTime2: case DateTimeOffset:
                    return new TdsType(type, 0, 0, r.ReadByte());
                case VarBinary: case Binary: case VarChar: case Char: case NVarChar: case NChar:
                    var t = new TdsType(type, r.ReadUInt16());
                    if (t.Text) r.ReadBytes(5);
                    return t;
                default:
                    throw new NotSupportedException("TDS type 0x" + type.ToString("X2") + " is not supported by the SQL Server stand-in");
            }
        }

        public void WriteInfo(BinaryWriter w)
        {
            w.Write(Type);
            if (Type == Decimal || Type == Numeric) { w.Write((byte)17); w.Write(Precision); w.Write(Scale); }
            else if (Type == Time || Type == DateTime2 || Type == DateTimeOffset) w.Write(Scale);
            else if (UShortLength) { w.Write((ushort)Length); if (Text) w.Write(Collation); }
            else if (Type != Date) w.Write((byte)Length);
        }

        public object ReadValue(BinaryReader r)
        {
            byte[] data;
            if (Plp) data = ReadPlp(r);
            else if (UShortLength) { int n = r.ReadUInt16(); data = n == 0xFFFF ? null : r.ReadBytes(n); }
            else { int n = r.ReadByte(); data = n == 0 ? null : r.ReadBytes(n); }
            if (data == null) return DBNull.Value;
            switch (Type)
            {
                case IntN:
                    return data.Length == 1 ? data[0] : data.Length == 2 ? BitConverter.ToInt16(data, 0) : data.Length == 4 ? BitConverter.ToInt32(data, 0) : (object)BitConverter.ToInt64(data, 0);
                case BitN: return data[0] != 0;
                case FloatN: return data.Length == 4 ? BitConverter.ToSingle(data, 0) : (object)BitConverter.ToDouble(data, 0);
                case MoneyN:
                    return data.Length == 4 ? BitConverter.ToInt32(data, 0) / 10000m : (((long)BitConverter.ToInt32(data, 0) << 32) | BitConverter.ToUInt32(data, 4)) / 10000m;
                case DateTimeN:
                    return data.Length == 4 ? Epoch1900.AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                        : Epoch1900.AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) / 0.3));
                case Decimal: case Numeric:
                    var bits = new int[3];
                    for (int i = 1; i < data.Length && i < 13; i++) bits[(i - 1) / 4] |= data[i] << (8 * ((i - 1) % 4));
                    return new decimal(bits[0], bits[1], bits[2], data[0] == 0, Scale);
                case Guid: return new Guid(data);
                case Date: return DateTime.MinValue.AddDays(ReadInt(data, 0, 3));
                case Time: return new TimeSpan(ReadInt(data, 0, data.Length) * Pow10(7 - Scale));
                case DateTime2:
                case DateTimeOffset:
                    int timeLength = Scale <= 2 ? 3 : Scale <= 4 ? 4 : 5;
                    var value = DateTime.MinValue.AddDays(ReadInt(data, timeLength, 3)).AddTicks(ReadInt(data, 0, timeLength) * Pow10(7 - Scale));
                    // A datetimeoffset is read back as a DateTime moved by its offset, so the
                    // offset itself is lost, where SQL Server keeps it with the value.
                    return Type == DateTime2 ? value : value.AddMinutes(BitConverter.ToInt16(data, timeLength + 3));
                case NVarChar: case NChar: return Encoding.Unicode.GetString(data);
                case VarChar: case Char: return Ansi.GetString(data);
                default: return data;
            }
        }

        static byte[] ReadPlp(BinaryReader r)
        {
            if (r.ReadUInt64() == ulong.MaxValue) return null;
            var all = new MemoryStream();
            for (int n = r.ReadInt32(); n != 0; n = r.ReadInt32()) all.Write(r.ReadBytes(n), 0, n);
            return all.ToArray();
        }

        static long ReadInt(byte[] data, int start, int count)
        {
            long v = 0;
            for (int i = count - 1; i >= 0; i--) v = (v << 8) | data[start + i];
            return v;
        }

        static long Pow10(int n) { long v = 1; while (n-- > 0) v *= 10; return v; }

        public void WriteValue(BinaryWriter w, object v)
        {
            if (v == null || v is DBNull)
            {
                if (Plp) w.Write(ulong.MaxValue);
                else if (UShortLength) w.Write((ushort)0xFFFF);
                else w.Write((byte)0);
                return;
            }
            byte[] data;
            switch (Type)
            {
                case IntN:
                    long l = Convert.ToInt64(v);
                    data = Length == 1 ? new[] { (byte)l } : Length == 2 ? BitConverter.GetBytes((short)l) : Length == 4 ? BitConverter.GetBytes((int)l) : BitConverter.GetBytes(l);
                    break;
                case BitN: data = new[] { (byte)(Convert.ToBoolean(v) ? 1 : 0) }; break;
                case FloatN: data = Length == 4 ? BitConverter.GetBytes(Convert.ToSingle(v)) : BitConverter.GetBytes(Convert.ToDouble(v)); break;
                // Money and datetime are always written in 8 bytes, even for a declared Length of
                // 4, where SQL Server sends smallmoney and smalldatetime in 4.
                case MoneyN:
                    long money = (long)Math.Round(Convert.ToDecimal(v) * 10000m);
                    data = new byte[8];
                    BitConverter.GetBytes((int)(money >> 32)).CopyTo(data, 0);
                    BitConverter.GetBytes((uint)money).CopyTo(data, 4);
                    break;
                case DateTimeN:
                    DateTime dt = Convert.ToDateTime(v);
                    data = new byte[8];
                    BitConverter.GetBytes((dt.Date - Epoch1900).Days).CopyTo(data, 0);
                    BitConverter.GetBytes((uint)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3)).CopyTo(data, 4);
                    break;
                case Decimal: case Numeric:
                    decimal d = Math.Round(Convert.ToDecimal(v), Scale) * Pow10(Scale);
                    int[] parts = decimal.GetBits(decimal.Truncate(d));
                    data = new byte[17];
                    data[0] = (byte)(d < 0 ? 0 : 1);
                    for (int i = 0; i < 12; i++) data[1 + i] = (byte)(parts[i / 4] >> (8 * (i % 4)));
                    break;
                case Guid: data = (v is Guid g ? g : new Guid(v.ToString())).ToByteArray(); break;
                case Date: data = Int((Convert.ToDateTime(v) - DateTime.MinValue).Days, 3); break;
                // Time is always written in 5 bytes, where SQL Server uses 3, 4 or 5 by scale, as
                // the DateTime2 case below does.
                case Time: data = Int(((TimeSpan)v).Ticks / Pow10(7 - Scale), 5); break;
                case DateTime2:
                case DateTimeOffset:
                    DateTime t = Convert.ToDateTime(v);
                    var both = new MemoryStream();
                    both.Write(Int(t.TimeOfDay.Ticks / Pow10(7 - Scale), Scale <= 2 ? 3 : Scale <= 4 ? 4 : 5), 0, Scale <= 2 ? 3 : Scale <= 4 ? 4 : 5);
                    both.Write(Int((t.Date - DateTime.MinValue).Days, 3), 0, 3);
                    // The offset is written as zero whatever the value; SQL Server sends the
                    // value's own offset.
                    if (Type == DateTimeOffset) both.Write(new byte[2], 0, 2);
                    data = both.ToArray();
                    break;
                case NVarChar: case NChar: data = Encoding.Unicode.GetBytes(Convert.ToString(v)); break;
                case VarChar: case Char: data = Ansi.GetBytes(Convert.ToString(v)); break;
                default: data = v as byte[] ?? Encoding.UTF8.GetBytes(v.ToString()); break;
            }
            if (Plp)
            {
                w.Write((ulong)data.Length);
                if (data.Length > 0) { w.Write(data.Length); w.Write(data); }
                w.Write(0);
            }
            else if (UShortLength) { w.Write((ushort)data.Length); w.Write(data); }
            else if (Type == Decimal || Type == Numeric) { w.Write((byte)17); w.Write(data); }
            else { w.Write((byte)data.Length); w.Write(data); }
        }

        static byte[] Int(long v, int count)
        {
            var b = new byte[count];
            for (int i = 0; i < count; i++) b[i] = (byte)(v >> (8 * i));
            return b;
        }

        /// <summary>The column type that SQL Server would give a value of this .NET type.</summary>
        public static TdsType ForColumn(Type t, int scale, bool narrowToInt, bool longValues)
        {
            if (t == typeof(bool)) return new TdsType(BitN, 1);
            if (t == typeof(byte)) return new TdsType(IntN, 1);
            if (t == typeof(sbyte) || t == typeof(short)) return new TdsType(IntN, 2);
            if (t == typeof(ushort) || t == typeof(int)) return new TdsType(IntN, 4);
            if (t == typeof(uint) || t == typeof(long) || t == typeof(ulong)) return new TdsType(IntN, narrowToInt ? 4 : 8);
            if (t == typeof(float)) return new TdsType(FloatN, 4);
            if (t == typeof(double)) return new TdsType(FloatN, 8);
            if (t == typeof(decimal)) return new TdsType(Decimal, 17, 38, (byte)Math.Max(0, Math.Min(scale, 38)));
            if (t == typeof(DateTime)) return new TdsType(DateTime2, 8, 0, 7);
            if (t == typeof(TimeSpan)) return new TdsType(Time, 5, 0, 7);
            if (t == typeof(System.Guid)) return new TdsType(Guid, 16);
            if (t == typeof(byte[])) return new TdsType(VarBinary, longValues ? 0xFFFF : 8000);
            return new TdsType(NVarChar, longValues ? 0xFFFF : 8000);
        }
    }
}
