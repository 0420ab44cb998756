// Stand-in for Microsoft SQL Server: one client connection. It speaks TDS 7.x as SqlClient does
// (prelogin without encryption, login, SQL batches, RPC calls: sp_executesql and stored procedures by
// name, transactions) and runs the statements on its own MariaDB connection.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using MySql.Data.MySqlClient;

namespace SqlServerStandIn
{
    class Session
    {
        const byte Batch = 0x01, Rpc = 0x03, Attention = 0x06, Login7 = 0x10, TransactionManager = 0x0E, PreLogin = 0x12;
        const ushort SelectCommand = 0xC1, DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttention = 0x20;
        // What SQL Server answers with these MariaDB errors, so that callers see the numbers they know.
        static readonly Dictionary<int, int> ErrorNumbers = new Dictionary<int, int>
        {
            { 1146, 208 }, { 1054, 207 }, { 1062, 2627 }, { 1064, 102 }, { 1305, 2812 }, { 1049, 4060 },
        };

        readonly TcpClient client;
        readonly NetworkStream net;
        readonly MySqlConnection db;
        readonly MemoryStream output = new MemoryStream();
        readonly BinaryWriter w;
        string loginDatabase = "", database = "";
        bool noCount;
        long transaction;

        public Session(TcpClient client, string mariaDb)
        {
            this.client = client;
            net = client.GetStream();
            db = new MySqlConnection(mariaDb);
            w = new BinaryWriter(output, Encoding.Unicode);
        }

        public void Run()
        {
            try
            {
                using (client)
                using (db)
                {
                    while (true)
                    {
                        byte[] message = Receive(out byte type, out bool reset);
                        if (message == null) return;
                        if (reset) Reset();
                        var r = new BinaryReader(new MemoryStream(message), Encoding.Unicode);
                        switch (type)
                        {
                            case PreLogin: AnswerPreLogin(); break;
                            case Login7: if (!Login(message)) return; break;
                            case Batch: SkipHeaders(r); RunBatch(Encoding.Unicode.GetString(r.ReadBytes(message.Length))); break;
                            case Rpc: SkipHeaders(r); RunRpc(r); break;
                            case TransactionManager: SkipHeaders(r); Transaction(r.ReadUInt16()); break;
                            // Nothing is cancelled here, since each request has finished by the
                            // time the next packet is read; SQL Server stops the request that is
                            // running.
                            case Attention: Done(0xFD, DoneAttention, 0); break;
                        }
                        Send();
                    }
                }
            }
            catch (Exception e) when (e is IOException || e is SocketException) { }
            catch (Exception e) { Console.WriteLine(e); }
        }

        // ---- packets ----

        byte[] Receive(out byte type, out bool reset)
        {
            var message = new MemoryStream();
            var header = new byte[8];
            type = 0; reset = false;
            while (true)
            {
                if (!ReadFully(header)) return null;
                type = header[0];
                reset |= (header[1] & 0x08) != 0;
                var body = new byte[((header[2] << 8) | header[3]) - 8];
                if (!ReadFully(body)) return null;
                message.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return message.ToArray();
            }
        }

        bool ReadFully(byte[] buffer)
        {
            for (int done = 0, n; done < buffer.Length; done += n)
                if ((n = net.Read(buffer, done, buffer.Length - done)) == 0) return false;
            return true;
        }

        void Send()
        {
            byte[] data = output.ToArray();
            output.SetLength(0);
            const int size = 4096 - 8;
            byte packet = 1;
            for (int at = 0; at < data.Length || at == 0; at += size)
            {
                int n = Math.Min(size, data.Length - at);
                bool last = at + size >= data.Length;
                // The SPID bytes of the header are always 0, where SQL Server sends the
                // connection's session id.
                net.Write(new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, packet++, 0 }, 0, 8);
                net.Write(data, at, n);
                if (last) break;
            }
        }

        static void SkipHeaders(BinaryReader r) => r.ReadBytes(r.ReadInt32() - 4);

        // ---- login ----

        void AnswerPreLogin()
        {
            // Options: VERSION, ENCRYPTION (2 = not supported, so nothing is encrypted), INSTOPT, THREADID, MARS.
            byte[][] data = { new byte[] { 10, 50, 0x09, 0xC4, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            int offset = data.Length * 5 + 1;
            for (int i = 0; i < data.Length; i++)
            {
                w.Write((byte)i); w.Write((byte)(offset >> 8)); w.Write((byte)offset); w.Write((byte)0); w.Write((byte)data[i].Length);
                offset += data[i].Length;
            }
            w.Write((byte)0xFF);
            foreach (byte[] d in data) w.Write(d);
        }

        /// <summary>
        /// Only the database field of LOGIN7 is read, and the user name and password are ignored.
        /// Any login succeeds once MariaDB opens, while SQL Server checks the credentials.
        /// </summary>
        bool Login(byte[] m)
        {
            string Field(int at) => Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), 2 * BitConverter.ToUInt16(m, at + 2));
            loginDatabase = Field(68).ToLowerInvariant();
            if (loginDatabase == "master") loginDatabase = "";
            try
            {
                db.Open();
                if (loginDatabase != "") db.ChangeDatabase(loginDatabase);
            }
            catch (MySqlException e)
            {
                Error(e.Number == 1049 ? 4060 : e.Number, e.Number == 1049 ? "Cannot open database \"" + Field(68) + "\" requested by the login. The login failed." : e.Message);
                Done(0xFD, DoneError, 0);
                Send();
                return false;
            }
            database = loginDatabase;
            EnvChange(1, loginDatabase == "" ? "master" : loginDatabase, "master");
            Token(0xE3, b => { b.Write((byte)7); b.Write((byte)5); b.Write(TdsType.Collation); b.Write((byte)0); });
            Token(0xAD, b =>
            {
                b.Write((byte)1);
                b.Write(new byte[] { 0x74, 0, 0, 4 });          // TDS 7.4
                BVarChar(b, "Microsoft SQL Server");
                b.Write(new byte[] { 10, 50, 0x09, 0xC4 });     // 10.50.2500: SQL Server 2008 R2
            });
            // The packet size is always reported as 4096, whatever the client asked for in LOGIN7,
            // while SQL Server reports the negotiated size.
            EnvChange(4, "4096", "4096");
            Done(0xFD, 0, 0);
            return true;
        }

        /// <summary>
        /// Only an open transaction, NOCOUNT and the database are reset here. SQL Server's
        /// connection reset also drops temporary tables and restores every other SET option.
        /// </summary>
        void Reset()
        {
            if (transaction != 0) Run("rollback");
            transaction = 0;
            noCount = false;
            if (database != loginDatabase && loginDatabase != "") db.ChangeDatabase(loginDatabase);
            database = loginDatabase;
        }

        // ---- requests ----

        void RunBatch(string sql)
        {
            Console.WriteLine("batch: " + sql);
            Execute(sql, new List<MySqlParameter>(), 0xFD);
        }

        void RunRpc(BinaryReader r)
        {
            int nameLength = r.ReadUInt16();
            // Of the procedure numbers TDS defines, only sp_executesql's is known; any other
            // becomes "?". SQL Server runs those too, among them sp_prepare and sp_execute.
            string name = nameLength == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "?") : Encoding.Unicode.GetString(r.ReadBytes(2 * nameLength));
            r.ReadUInt16();
            var parameters = new List<MySqlParameter>();
            var types = new List<TdsType>();
            while (r.BaseStream.Position < r.BaseStream.Length)
            {
                string paramName = Encoding.Unicode.GetString(r.ReadBytes(2 * r.ReadByte()));
                byte status = r.ReadByte();
                TdsType type = TdsType.ReadInfo(r);
                parameters.Add(new MySqlParameter(paramName, type.ReadValue(r)) { Direction = (status & 1) != 0 ? ParameterDirection.InputOutput : ParameterDirection.Input });
                types.Add(type);
            }
            Console.WriteLine("rpc " + name + ": " + string.Join(", ", parameters.Select(p => p.ParameterName + "=" + p.Value)));
            bool ok;
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                ok = Execute(parameters[0].Value.ToString(), parameters.Skip(2).ToList(), 0xFF);
            else
                ok = CallProcedure(TSql.ProcedureName(name), parameters);
            if (!ok) { Done(0xFE, DoneError, 0); return; }
            // The return status is always 0, while SQL Server sends the value the procedure
            // returns.
            w.Write((byte)0x79); w.Write(0);                  // RETURNSTATUS
            for (int i = 0; i < parameters.Count; i++)
            {
                if (parameters[i].Direction == ParameterDirection.Input) continue;
                w.Write((byte)0xAC);                            // RETURNVALUE
                w.Write((ushort)i);
                BVarChar(w, parameters[i].ParameterName);
                w.Write((byte)1);
                w.Write(0); w.Write((ushort)0);
                types[i].WriteInfo(w);
                types[i].WriteValue(w, parameters[i].Value);
            }
            Done(0xFE, 0, 0);
        }

        void Transaction(ushort request)
        {
            // Only begin (5), commit (7) and rollback (8) do anything; any other
            // transaction-manager request, such as a save point, gets a plain DONE. The isolation
            // level sent with a begin is not applied either.
            if (request == 5)
            {
                Run("start transaction");
                transaction = DateTime.Now.Ticks;
                Token(0xE3, b => { b.Write((byte)8); b.Write((byte)8); b.Write(transaction); b.Write((byte)0); });
            }
            else if (request == 7 || request == 8)
            {
                Run(request == 7 ? "commit" : "rollback");
                Token(0xE3, b => { b.Write((byte)(request == 7 ? 9 : 10)); b.Write((byte)0); b.Write((byte)8); b.Write(transaction); });
                transaction = 0;
            }
            Done(0xFD, 0, 0);
        }

        void Run(string sql) { using (var c = new MySqlCommand(sql, db)) c.ExecuteNonQuery(); }

        // ---- execution ----

        /// <summary>Runs a T-SQL batch statement by statement; doneToken is DONE (0xFD) in a batch, DONEINPROC (0xFF) in an RPC.</summary>
        bool Execute(string tsql, List<MySqlParameter> parameters, byte doneToken)
        {
            List<string> statements = null;
            if (!Guarded(doneToken, () => statements = TSql.Rewrite(tsql))) return false;
            for (int i = 0; i < statements.Count; i++)
            {
                string sql = statements[i];
                ushort more = (ushort)(doneToken == 0xFD && i == statements.Count - 1 ? 0 : DoneMore);
                Console.WriteLine("  -> " + sql);
                var set = Regex.Match(sql, @"^set\s+(\w+)\s+(on|off)$", RegexOptions.IgnoreCase);
                var use = Regex.Match(sql, @"^use\s+`?(\w+)`?$", RegexOptions.IgnoreCase);
                bool ok = Guarded(doneToken, () =>
                {
                    if (set.Success)
                    {
                        // SET NOCOUNT is kept by the session; SQL Server's other ON/OFF options have no MariaDB meaning.
                        if (set.Groups[1].Value.Equals("nocount", StringComparison.OrdinalIgnoreCase)) noCount = set.Groups[2].Value.Equals("on", StringComparison.OrdinalIgnoreCase);
                        Done(doneToken, more, 0);
                    }
                    else if (use.Success)
                    {
                        string old = database == "" ? "master" : database;
                        db.ChangeDatabase(database = use.Groups[1].Value);
                        EnvChange(1, database, old);
                        Done(doneToken, more, 0);
                    }
                    else
                        using (var command = new MySqlCommand(sql, db))
                        {
                            // A decimal keeps its type when it stands as a value of the result (EF's "@p AS [C1]"): with a
                            // decimal point, MariaDB reads it as DECIMAL, not as an integer.
                            foreach (var p in parameters) command.Parameters.Add(new MySqlParameter(p.ParameterName, p.Value is decimal d ? d + 0.0m : p.Value));
                            Results(command, doneToken, more);
                        }
                });
                if (!ok) return false;
            }
            if (statements.Count == 0) Done(doneToken, (ushort)(doneToken == 0xFD ? 0 : DoneMore), 0);
            return true;
        }

        /// <summary>Calls a procedure, its parameters bound by name as SQL Server binds them: @X or @args_X is the
        /// procedure's X or a_X; one not sent is NULL (a SQL Server default).</summary>
        bool CallProcedure(string name, List<MySqlParameter> parameters) => Guarded(0xFF, () =>
        {
            var declared = new List<string>();
            using (var list = new MySqlCommand("SELECT PARAMETER_NAME FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ORDINAL_POSITION > 0 ORDER BY ORDINAL_POSITION", db))
            {
                list.Parameters.AddWithValue("@name", name);
                using (var reader = list.ExecuteReader()) while (reader.Read()) declared.Add(reader.GetString(0));
            }
            string Plain(string n) => Regex.Replace(n.TrimStart('@'), "^(args_|a_)", "", RegexOptions.IgnoreCase);
            var sent = parameters.Select(q => q.ParameterName).ToList();
            using (var command = new MySqlCommand(name, db) { CommandType = CommandType.StoredProcedure })
            {
                foreach (string d in declared)
                {
                    var p = parameters.FirstOrDefault(q => q.ParameterName.TrimStart('@').Equals(d, StringComparison.OrdinalIgnoreCase))
                            ?? parameters.FirstOrDefault(q => Plain(q.ParameterName).Equals(Plain(d), StringComparison.OrdinalIgnoreCase));
                    if (p != null) p.ParameterName = d;
                    // A declared parameter that was not sent is bound as NULL even when the
                    // procedure gives it no default. SQL Server refuses such a call with error
                    // 201.
                    command.Parameters.Add(p ?? new MySqlParameter(d, DBNull.Value));
                }
                Results(command, 0xFF, DoneMore);
                command.Parameters.Clear();
            }
            for (int i = 0; i < sent.Count; i++) parameters[i].ParameterName = sent[i];
        });

        /// <summary>Runs a statement; a failure answers an error token in place of what it had written.</summary>
        bool Guarded(byte doneToken, Action run)
        {
            long mark = output.Length;
            try
            {
                run();
                return true;
            }
            catch (Exception e)
            {
                output.SetLength(mark);
                int number = (e as MySqlException)?.Number ?? 50000;
                Error(ErrorNumbers.TryGetValue(number, out int mapped) ? mapped : number, e.Message);
                Done(doneToken, DoneError, 0);
                return false;
            }
        }

        /// <summary>Sends every result set of a command (column metadata, rows, DONE) and its row count.</summary>
        void Results(MySqlCommand command, byte doneToken, ushort more)
        {
            using (var reader = command.ExecuteReader())
            {
                bool results = false;
                do
                {
                    if (reader.FieldCount == 0) continue;
                    var rows = new List<object[]>();
                    while (reader.Read())
                    {
                        var row = new object[reader.FieldCount];
                        reader.GetValues(row);
                        rows.Add(row);
                    }
                    DataTable schema = reader.GetSchemaTable();
                    var types = new TdsType[reader.FieldCount];
                    w.Write((byte)0x81);
                    w.Write((ushort)types.Length);
                    for (int c = 0; c < types.Length; c++)
                    {
                        DataRow column = schema.Rows[c];
                        // SQL Server types an expression over int columns (COUNT, CAST AS INT, literals) as int where MariaDB gives bigint.
                        bool computed = string.IsNullOrEmpty(column["BaseTableName"] as string);
                        bool fitsInt = rows.All(row => !(row[c] is long || row[c] is ulong || row[c] is uint) || Convert.ToDecimal(row[c]) >= int.MinValue && Convert.ToDecimal(row[c]) <= int.MaxValue);
                        bool longValues = rows.Any(row => (row[c] as string)?.Length > 4000 || (row[c] as byte[])?.Length > 8000);
                        int scale = column["NumericScale"] is DBNull ? 0 : Convert.ToInt32(column["NumericScale"]);
                        // MariaDB takes AUTO_INCREMENT on integers only: a BIGINT UNSIGNED one (a type SQL Server lacks)
                        // stands for SQL Server's DECIMAL(18,0) IDENTITY, also where a derived table hides that it is one.
                        bool decimalIdentity = reader.GetFieldType(c) == typeof(ulong);
                        types[c] = TdsType.ForColumn(decimalIdentity ? typeof(decimal) : reader.GetFieldType(c), scale, computed && fitsInt, longValues);
                        w.Write(0);
                        w.Write((ushort)1);                    // nullable: SqlClient reads the nullable (N) types only so
                        types[c].WriteInfo(w);
                        BVarChar(w, reader.GetName(c));
                    }
                    foreach (object[] row in rows)
                    {
                        w.Write((byte)0xD1);
                        for (int c = 0; c < types.Length; c++) types[c].WriteValue(w, row[c]);
                    }
                    Done(doneToken, (ushort)(DoneMore | (noCount ? 0 : DoneCount)), rows.Count, SelectCommand);
                    results = true;
                }
                while (reader.NextResult());
                reader.Close();
                int affected = reader.RecordsAffected;
                Done(doneToken, (ushort)(more | (!results && !noCount && affected >= 0 ? DoneCount : 0)), Math.Max(0, affected));
            }
        }

        // ---- tokens ----

        /// <summary>Writes a token whose body is preceded by its USHORT length.</summary>
        void Token(byte token, Action<BinaryWriter> body)
        {
            w.Write(token);
            var part = new MemoryStream();
            body(new BinaryWriter(part, Encoding.Unicode));
            w.Write((ushort)part.Length);
            w.Write(part.ToArray());
        }

        void EnvChange(byte type, string newValue, string oldValue) =>
            Token(0xE3, b => { b.Write(type); BVarChar(b, newValue); BVarChar(b, oldValue); });

        void Error(int number, string message)
        {
            Console.WriteLine("  error " + number + ": " + message);
            Token(0xAA, b =>
            {
                b.Write(number); b.Write((byte)1); b.Write((byte)16);
                b.Write((ushort)message.Length); b.Write(Encoding.Unicode.GetBytes(message));
                BVarChar(b, "SqlServerStandIn"); BVarChar(b, ""); b.Write(1);
            });
        }

        /// <summary>DONE, DONEINPROC or DONEPROC; SqlClient counts the rows of a statement that is not a SELECT as affected.</summary>
        void Done(byte token, ushort status, long count, ushort command = 0)
        {
            w.Write(token); w.Write(status); w.Write(command); w.Write(count);
        }

        static void BVarChar(BinaryWriter b, string s)
        {
            b.Write((byte)s.Length);
            b.Write(Encoding.Unicode.GetBytes(s));
        }
    }
}
