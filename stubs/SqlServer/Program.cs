// Stand-in for SQL Server (stub): a small TDS 7.4 server that listens on 127.0.0.1 and runs what
// System.Data.SqlClient sends on PostgreSQL through Npgsql. SQL Server itself can't be had here.
//   usage: SqlServer <port> <Npgsql connection string without Database>
// - PRELOGIN is answered without encryption; LOGIN7's catalog selects the PostgreSQL database of
//   that name in lower case.
// - A batch "NAME 'v1', 'v2', ..." runs SELECT * FROM name($1, $2, ...) with the values as parameters.
// - An RPC passes its input parameters by name (@PIN_X as pin_x => $n) and returns the rows; each
//   output parameter (@POU_X) is answered from the first row's column of the same name.
// - A PostgreSQL error goes back as an ERROR token.
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;

// Accepts loopback TCP clients and runs each one as a TdsSession on the thread pool. The session
// reads TDS messages one at a time, opens an Npgsql connection at login, and runs batches and RPCs
// as PostgreSQL function calls whose rows go back as TDS tokens.
if (args.Length < 2)
{
    Console.Error.WriteLine("usage: SqlServer <port> <npgsql connection string>");
    return 2;
}
var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
listener.Start();
Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{args[0]}");
while (true)
{
    var client = await listener.AcceptTcpClientAsync();
    _ = Task.Run(() => new TdsSession(client, args[1]).Run());
}

sealed class TdsSession(TcpClient client, string pgBase)
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    static readonly Regex Identifier = new(@"^[A-Za-z_][A-Za-z0-9_]*$");
    readonly NetworkStream net = client.GetStream();
    NpgsqlConnection pg;
    int packetSize = 4096;

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, message) = ReadMessage();
                if (message == null) break;
                switch (type)
                {
                    case 0x12: Send(0x04, PreLoginResponse()); break;
                    case 0x10: Send(0x04, Login(message)); break;
                    case 0x01: Send(0x04, Guard(() => Batch(message))); break;
                    case 0x03: Send(0x04, Guard(() => Rpc(message))); break;
                    // An attention message is read only after the previous reply has been sent, so
                    // it never interrupts a running PostgreSQL command. It is answered with a bare
                    // DONE, unlike SQL Server, which cancels the batch still in progress.
                    case 0x06: { var t = new Tokens(); t.Done(0xFD, 0x0020, 0, 0); Send(0x04, t.ToArray()); } break;
                    default: Send(0x04, Error($"TDS message type {type} is not supported")); break;
                }
            }
        }
        catch (Exception e) when (e is IOException or SocketException) { }
        finally
        {
            pg?.Dispose();
            client.Dispose();
        }
    }

    (byte, byte[]) ReadMessage()
    {
        var body = new MemoryStream();
        byte type = 0;
        var header = new byte[8];
        while (true)
        {
            if (!ReadExactly(header)) return (0, null);
            type = header[0];
            var data = new byte[((header[2] << 8) | header[3]) - 8];
            if (!ReadExactly(data)) return (0, null);
            body.Write(data);
            if ((header[1] & 0x01) != 0) return (type, body.ToArray());
        }
    }

    bool ReadExactly(byte[] buffer)
    {
        int read = 0;
        while (read < buffer.Length)
        {
            int n = net.Read(buffer, read, buffer.Length - read);
            if (n == 0) return false;
            read += n;
        }
        return true;
    }

    void Send(byte type, byte[] payload)
    {
        int chunk = packetSize - 8, offset = 0;
        byte id = 1;
        do
        {
            int n = Math.Min(chunk, payload.Length - offset);
            bool last = offset + n >= payload.Length;
            var packet = new byte[n + 8];
            packet[0] = type;
            packet[1] = (byte)(last ? 1 : 0);
            packet[2] = (byte)((n + 8) >> 8);
            packet[3] = (byte)(n + 8);
            packet[6] = id++;
            Array.Copy(payload, offset, packet, 8, n);
            net.Write(packet);
            offset += n;
        } while (offset < payload.Length);
    }

    static byte[] PreLoginResponse()
    {
        // Options: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; then the data.
        var options = new (byte Id, byte[] Data)[]
        {
            (0x00, new byte[] { 11, 0, 0, 0, 0, 0 }),
            (0x01, new byte[] { 0x02 }),
            (0x02, new byte[] { 0x00 }),
            (0x03, new byte[] { 0, 0, 0, 0 }),
            (0x04, new byte[] { 0x00 }),
        };
        var w = new MemoryStream();
        int offset = options.Length * 5 + 1;
        foreach (var (id, data) in options)
        {
            w.WriteByte(id);
            w.WriteByte((byte)(offset >> 8)); w.WriteByte((byte)offset);
            w.WriteByte((byte)(data.Length >> 8)); w.WriteByte((byte)data.Length);
            offset += data.Length;
        }
        w.WriteByte(0xFF);
        foreach (var (_, data) in options) w.Write(data);
        return w.ToArray();
    }

    byte[] Login(byte[] m)
    {
        // The user name and password in LOGIN7 are never read. The connection uses the credentials
        // in the Npgsql string, so any login succeeds whenever PostgreSQL accepts those, unlike
        // SQL Server, which checks the credentials sent.
        int requested = BitConverter.ToInt32(m, 8);
        string database = Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, 68), BitConverter.ToUInt16(m, 70) * 2);
        var csb = new NpgsqlConnectionStringBuilder(pgBase);
        if (database != "") csb.Database = database.ToLowerInvariant();
        try
        {
            pg = new NpgsqlConnection(csb.ConnectionString);
            pg.Open();
        }
        catch (Exception e)
        {
            return Error($"Login failed: {e.Message}", 18456);
        }
        var t = new Tokens();
        t.Byte(0xAD);
        var ack = new Tokens();
        ack.Byte(1);
        ack.Bytes(0x74, 0x00, 0x00, 0x04);
        ack.BVarChar("Microsoft SQL Server");
        ack.Bytes(11, 0, 0, 0);
        t.UShort(ack.Length); t.Bytes(ack.ToArray());
        t.EnvChange(1, database, "master");
        t.EnvChangeBytes(7, Collation);
        if (requested >= 512 && requested <= 32767) packetSize = requested;
        t.EnvChange(4, packetSize.ToString(), "4096");
        // Even when the client asks for feature extensions, none is acknowledged, so the client
        // gets none of the features it requested.
        if ((m[27] & 0x10) != 0) t.Bytes(0xAE, 0xFF); // FEATUREEXTACK with no feature
        t.Done(0xFD, 0, 0, 0);
        return t.ToArray();
    }

    byte[] Guard(Func<byte[]> run)
    {
        try { return run(); }
        catch (Exception e) when (e is NpgsqlException or InvalidOperationException or FormatException)
        {
            return Error(e is Npgsql.PostgresException p ? p.MessageText : e.Message);
        }
    }

    static byte[] Error(string message, int number = 50000)
    {
        var t = new Tokens();
        t.Error(number, message);
        t.Done(0xFD, 0x0002, 0, 0);
        return t.ToArray();
    }

    static int SkipHeaders(byte[] m) => BitConverter.ToInt32(m, 0);

    // "NAME 'v1', 'v2', ..." (quotes doubled inside values)
    byte[] Batch(byte[] m)
    {
        int start = SkipHeaders(m);
        // Only a single function name followed by quoted values is accepted. Any other T-SQL is
        // answered with an error instead of being run as SQL Server would, and every value reaches
        // PostgreSQL as a string.
        string sql = Encoding.Unicode.GetString(m, start, m.Length - start).Trim();
        var match = Regex.Match(sql, @"^([A-Za-z_][A-Za-z0-9_]*)\s*(.*)$", RegexOptions.Singleline);
        if (!match.Success) throw new FormatException($"Not a procedure call: {sql}");
        var values = ParseArguments(match.Groups[2].Value);
        var names = Enumerable.Range(1, values.Count).Select(i => $"${i}");
        using var cmd = new NpgsqlCommand($"SELECT * FROM {match.Groups[1].Value}({string.Join(", ", names)})", pg);
        foreach (var v in values) cmd.Parameters.Add(new NpgsqlParameter { Value = v });
        var t = new Tokens();
        using (var reader = cmd.ExecuteReader()) WriteResult(t, reader);
        return t.ToArray();
    }

    static readonly Regex Arguments = new(@"^(?:\s*'((?:[^']|'')*)'\s*(?:,|$))*$", RegexOptions.Singleline);

    static List<object> ParseArguments(string text)
    {
        var match = Arguments.Match(text);
        if (!match.Success) throw new FormatException($"Arguments are not of the form 'v1', 'v2': {text}");
        return match.Groups[1].Captures.Select(c => (object)c.Value.Replace("''", "'")).ToList();
    }

    record Param(int Ordinal, string Name, bool Output, byte Type, byte Precision, byte Scale, object Value);

    byte[] Rpc(byte[] m)
    {
        int p = SkipHeaders(m);
        int nameLength = BitConverter.ToUInt16(m, p); p += 2;
        if (nameLength == 0xFFFF) throw new FormatException("Procedures by id are not supported");
        string proc = Encoding.Unicode.GetString(m, p, nameLength * 2).Trim().Trim('[', ']'); p += nameLength * 2;
        p += 2; // option flags
        var parameters = new List<Param>();
        while (p < m.Length)
        {
            int len = m[p++];
            string name = Encoding.Unicode.GetString(m, p, len * 2); p += len * 2;
            bool output = (m[p++] & 0x01) != 0;
            byte type = m[p++];
            byte precision = 0, scale = 0;
            object value;
            switch (type)
            {
                case 0xE7: case 0xA7: case 0xEF: case 0xAF:
                    int maxLength = BitConverter.ToUInt16(m, p); p += 2 + 5;
                    var enc = type is 0xE7 or 0xEF ? Encoding.Unicode : Encoding.Latin1;
                    if (maxLength == 0xFFFF) value = ReadPlp(m, ref p, enc);
                    else
                    {
                        int n = BitConverter.ToUInt16(m, p); p += 2;
                        value = n == 0xFFFF ? DBNull.Value : enc.GetString(m, p, n);
                        if (n != 0xFFFF) p += n;
                    }
                    break;
                case 0x6A: case 0x6C:
                    p++; // length
                    precision = m[p++]; scale = m[p++];
                    value = ReadDecimal(m, ref p, scale);
                    break;
                case 0x26:
                    p++; // length
                    int size = m[p++];
                    value = size switch
                    {
                        0 => DBNull.Value,
                        1 => (object)(int)m[p],
                        2 => (int)BitConverter.ToInt16(m, p),
                        4 => BitConverter.ToInt32(m, p),
                        _ => BitConverter.ToInt64(m, p),
                    };
                    p += size;
                    break;
                default:
                    throw new FormatException($"Parameter {name}: TDS type 0x{type:X2} is not supported");
            }
            if (!Identifier.IsMatch(name.TrimStart('@'))) throw new FormatException($"Bad parameter name {name}");
            parameters.Add(new Param(parameters.Count, name, output, type, precision, scale, value));
        }
        if (!Identifier.IsMatch(proc)) throw new FormatException($"Bad procedure name {proc}");
        var inputs = parameters.Where(x => !x.Output).ToList();
        using var cmd = new NpgsqlCommand(
            $"SELECT * FROM {proc}({string.Join(", ", inputs.Select((x, i) => $"{x.Name.TrimStart('@')} => ${i + 1}"))})", pg);
        foreach (var x in inputs) cmd.Parameters.Add(new NpgsqlParameter { Value = x.Value });
        var row = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        var t = new Tokens();
        using (var reader = cmd.ExecuteReader()) WriteResult(t, reader, 0xFF, row);
        t.Byte(0x79); t.Int(0);
        // The procedure never sets output values. Each one is copied from the first row's column
        // of the same name and comes back NULL when there is no row or no such column, unlike SQL
        // Server, which returns what the procedure assigned.
        foreach (var x in parameters.Where(x => x.Output))
        {
            row.TryGetValue(x.Name.TrimStart('@'), out var value);
            t.Byte(0xAC);
            t.UShort(x.Ordinal);
            t.BVarChar(x.Name);
            t.Byte(0x01);
            t.Int(0);
            t.UShort(0x0001);
            WriteTypeAndValue(t, x, value ?? DBNull.Value);
        }
        t.Done(0xFE, 0, 0, 0);
        return t.ToArray();
    }

    static void WriteTypeAndValue(Tokens t, Param x, object value)
    {
        if (x.Type is 0x6A or 0x6C)
        {
            byte precision = x.Precision == 0 ? (byte)38 : x.Precision;
            t.Bytes(x.Type, 17, precision, x.Scale);
            t.Decimal(value, x.Scale);
        }
        else if (x.Type == 0x26)
        {
            t.Bytes(0x26, 8);
            if (value is DBNull) t.Byte(0);
            else { t.Byte(8); t.Long(Convert.ToInt64(value)); }
        }
        else
        {
            t.Byte(0xE7); t.UShort(0xFFFF); t.Bytes(Collation);
            t.Plp(value is DBNull ? null : Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture));
        }
    }

    static string ReadPlp(byte[] m, ref int p, Encoding enc)
    {
        ulong total = BitConverter.ToUInt64(m, p); p += 8;
        if (total == ulong.MaxValue) return null;
        var data = new MemoryStream();
        while (true)
        {
            int chunk = BitConverter.ToInt32(m, p); p += 4;
            if (chunk == 0) break;
            data.Write(m, p, chunk); p += chunk;
        }
        return enc.GetString(data.ToArray());
    }

    static object ReadDecimal(byte[] m, ref int p, byte scale)
    {
        int len = m[p++];
        if (len == 0) return DBNull.Value;
        bool positive = m[p] == 1;
        var magnitude = new BigInteger(m.AsSpan(p + 1, len - 1), isUnsigned: true);
        p += len;
        decimal d = (decimal)magnitude / (decimal)BigInteger.Pow(10, scale);
        return positive ? d : -d;
    }

    // COLMETADATA, ROWs and DONE for one result set.
    // firstRow, when given, receives the first row's values by column name.
    static void WriteResult(Tokens t, NpgsqlDataReader reader, byte doneToken = 0xFD, Dictionary<string, object> firstRow = null)
    {
        var schema = reader.GetColumnSchema();
        var kinds = new char[reader.FieldCount];
        t.Byte(0x81); t.UShort(reader.FieldCount);
        for (int i = 0; i < reader.FieldCount; i++)
        {
            t.Int(0); t.UShort(0x0001);
            var type = reader.GetFieldType(i);
            if (type == typeof(int) || type == typeof(short)) { kinds[i] = 'i'; t.Bytes(0x26, 4); }
            else if (type == typeof(long)) { kinds[i] = 'l'; t.Bytes(0x26, 8); }
            else if (type == typeof(decimal)) { kinds[i] = 'd'; t.Bytes(0x6A, 17, 38, (byte)(schema[i].NumericScale ?? 0)); }
            else if (type == typeof(bool)) { kinds[i] = 'b'; t.Bytes(0x68, 1); }
            else if (type == typeof(double) || type == typeof(float)) { kinds[i] = 'f'; t.Bytes(0x6D, 8); }
            else if (type == typeof(DateTime)) { kinds[i] = 't'; t.Bytes(0x6F, 8); }
            else { kinds[i] = 's'; t.Byte(0xE7); t.UShort(0xFFFF); t.Bytes(Collation); }
            t.BVarChar(reader.GetName(i));
        }
        long rows = 0;
        while (reader.Read())
        {
            rows++;
            t.Byte(0xD1);
            for (int i = 0; i < reader.FieldCount; i++)
            {
                object v = reader.GetValue(i);
                if (rows == 1 && firstRow != null) firstRow[reader.GetName(i)] = v;
                bool isNull = v is DBNull;
                switch (kinds[i])
                {
                    case 'i': if (isNull) t.Byte(0); else { t.Byte(4); t.Int(Convert.ToInt32(v)); } break;
                    case 'l': if (isNull) t.Byte(0); else { t.Byte(8); t.Long((long)v); } break;
                    case 'd': t.Decimal(v, (byte)(schema[i].NumericScale ?? 0)); break;
                    case 'b': if (isNull) t.Byte(0); else t.Bytes(1, (byte)((bool)v ? 1 : 0)); break;
                    case 'f': if (isNull) t.Byte(0); else { t.Byte(8); t.Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); } break;
                    case 't':
                        if (isNull) t.Byte(0);
                        else
                        {
                            var dt = (DateTime)v;
                            t.Byte(8);
                            t.Int((dt.Date - new DateTime(1900, 1, 1)).Days);
                            t.Int((int)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3));
                        }
                        break;
                    default: t.Plp(isNull ? null : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)); break;
                }
            }
        }
        // The row count is always reported as valid with SELECT as the command, whatever
        // PostgreSQL actually ran.
        t.Done(doneToken, doneToken == 0xFD ? 0x0010 : 0x0011, 0xC1, rows);
    }
}

sealed class Tokens
{
    readonly MemoryStream w = new();
    public int Length => (int)w.Length;
    public byte[] ToArray() => w.ToArray();
    public void Byte(byte b) => w.WriteByte(b);
    public void Bytes(params byte[] b) => w.Write(b);
    public void UShort(int v) { w.WriteByte((byte)v); w.WriteByte((byte)(v >> 8)); }
    public void Int(int v) => w.Write(BitConverter.GetBytes(v));
    public void Long(long v) => w.Write(BitConverter.GetBytes(v));
    public void BVarChar(string s) { Byte((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
    public void USVarChar(string s) { UShort(s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

    public void Plp(string s)
    {
        if (s == null) { Long(-1); return; }
        var data = Encoding.Unicode.GetBytes(s);
        Long(data.Length);
        if (data.Length > 0) { Int(data.Length); w.Write(data); }
        Int(0);
    }

    public void Decimal(object value, byte scale)
    {
        if (value is DBNull || value == null) { Byte(0); return; }
        decimal d = Convert.ToDecimal(value);
        var unscaled = new BigInteger(Math.Round(Math.Abs(d) * (decimal)Math.Pow(10, scale)));
        var bytes = new byte[16];
        unscaled.TryWriteBytes(bytes, out _, isUnsigned: true);
        Byte(17); Byte((byte)(d < 0 ? 0 : 1)); w.Write(bytes);
    }

    public void Done(byte token, int status, int command, long rows)
    {
        Byte(token); UShort(status); UShort(command); Long(rows);
    }

    public void EnvChange(byte type, string newValue, string oldValue)
    {
        var body = new Tokens();
        body.Byte(type); body.BVarChar(newValue); body.BVarChar(oldValue);
        Byte(0xE3); UShort(body.Length); Bytes(body.ToArray());
    }

    public void EnvChangeBytes(byte type, byte[] newValue)
    {
        Byte(0xE3); UShort(3 + newValue.Length); Byte(type); Byte((byte)newValue.Length); Bytes(newValue); Byte(0);
    }

    public void Error(int number, string message)
    {
        var body = new Tokens();
        body.Int(number); body.Byte(1); body.Byte(16);
        body.USVarChar(message); body.BVarChar("SqlServerStandIn"); body.BVarChar(""); body.Int(1);
        Byte(0xAA); UShort(body.Length); Bytes(body.ToArray());
    }
}
