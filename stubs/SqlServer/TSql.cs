// Stand-in for Microsoft SQL Server: rewrites T-SQL into MariaDB's dialect, as far as the suite's own
// statements and the SQL of Entity Framework's SQL Server providers need: [names] and "names", dbo. and
// db.dbo. prefixes, TOP n, N'..', GETDATE(), ISNULL, LEN, CHARINDEX, SCOPE_IDENTITY(), @@IDENTITY,
// @@ROWCOUNT, CAST/CONVERT types, string + concatenation, INFORMATION_SCHEMA.TABLES and sys.databases,
// DATEPART, SYSDATETIME, statements without semicolons, IF .. ELSE, DB_ID, DELETE without FROM, and EXEC (or a bare
// procedure name) as CALL.
// Rule for names: table and database names (the name after FROM, JOIN, INTO, UPDATE, DELETE, INSERT,
// TABLE, EXEC, USE) are lower-cased, so the MariaDB schemas name their tables in lower case; other names
// keep their spelling (MariaDB matches column names in any case).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    static class TSql
    {
        class Node
        {
            public char Kind;       // w word, q quoted name, s string, v @variable, n number, p punctuation, g (group), r raw MariaDB text
            public string Text;
            public bool Space;
            public List<Node> Kids;
            public bool Is(string word) => (Kind == 'w' || Kind == 'p') && Text.Equals(word, StringComparison.OrdinalIgnoreCase);
            public bool Name => Kind == 'w' || Kind == 'q';
        }

        static readonly Dictionary<string, string> Functions = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "getdate", "now" }, { "getutcdate", "utc_timestamp" }, { "isnull", "ifnull" }, { "len", "char_length" },
            { "charindex", "locate" }, { "newid", "uuid" }, { "scope_identity", "last_insert_id" }, { "sysdatetime", "now" },
        };
        static readonly Dictionary<string, string> Variables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "@@identity", "last_insert_id()" }, { "@@rowcount", "row_count()" },
        };
        // SQL Server's catalog views, answered from MariaDB's for the current database.
        static readonly Dictionary<string, string> Catalog = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "information_schema.tables", "(select table_schema as table_catalog, 'dbo' as table_schema, table_name, table_type from information_schema.tables where table_schema = database())" },
            { "sys.databases", "(select schema_name as name from information_schema.schemata)" },
        };
        static readonly HashSet<string> TableBefore = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "from", "join", "into", "update", "delete", "insert", "table", "exec", "execute", "use" };
        static readonly HashSet<string> NotAlias = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "where", "inner", "left", "right", "full", "cross", "join", "on", "group", "order", "union", "having" };
        static readonly HashSet<string> StatementStart = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "select", "insert", "update", "delete", "set", "declare", "use", "exec", "execute", "if", "begin", "commit", "rollback", "create", "alter", "drop", "truncate", "with", "call" };

        /// <summary>The MariaDB statements of a T-SQL batch, in order.</summary>
        public static List<string> Rewrite(string sql)
        {
            var statements = new List<string>();
            List<List<Node>> parts = Split(Group(Map(Tokenize(sql))));
            for (int k = 0; k < parts.Count; k++)
            {
                List<Node> statement = parts[k];
                if (statements.Count == 0 && statement[0].Name && !StatementStart.Contains(statement[0].Text))
                    statement.Insert(0, new Node { Kind = 'w', Text = "exec" });
                if (statement[0].Is("exec") || statement[0].Is("execute")) Call(statement);
                // DELETE table (T-SQL's FROM is optional) as DELETE FROM table.
                if (statement[0].Is("delete") && statement.Count > 2 && statement[1].Name && !statement[1].Is("from") && !statement[2].Is("from"))
                    statement.Insert(1, new Node { Kind = 'w', Text = "from", Space = true });
                if (statement[0].Is("if") && k + 1 < parts.Count)
                {
                    // IF condition statement [ELSE statement] as one MariaDB compound statement.
                    List<Node> then = parts[++k];
                    bool otherwise = then.Last().Is("else") && k + 1 < parts.Count;
                    if (otherwise) then.RemoveAt(then.Count - 1);
                    statement.RemoveAt(0);
                    statements.Add("begin not atomic if " + Text(statement) + " then " + Text(then) + "; " + (otherwise ? "else " + Text(parts[++k]) + "; " : "") + "end if; end");
                }
                else statements.Add(Text(statement));
            }
            return statements;
        }

        static string Text(List<Node> statement)
        {
            Transform(statement);
            return Print(statement).Trim();
        }

        /// <summary>A procedure name as SqlClient sends it in an RPC call, without brackets and dbo.</summary>
        public static string ProcedureName(string name) =>
            string.Join(".", name.Split('.').Select(p => p.Trim('[', ']')).Where(p => p != "" && !p.Equals("dbo", StringComparison.OrdinalIgnoreCase)));

        static List<Node> Tokenize(string sql)
        {
            var nodes = new List<Node>();
            bool space = false;
            for (int i = 0; i < sql.Length;)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c)) { space = true; i++; continue; }
                if (c == '-' && At(sql, i + 1) == '-') { while (i < sql.Length && sql[i] != '\n') i++; space = true; continue; }
                if (c == '/' && At(sql, i + 1) == '*') { i = sql.IndexOf("*/", i + 2, StringComparison.Ordinal); i = i < 0 ? sql.Length : i + 2; space = true; continue; }
                var node = new Node { Space = space };
                space = false;
                if (c == '\'' || ((c == 'N' || c == 'n') && At(sql, i + 1) == '\''))
                {
                    if (c != '\'') i++;
                    i = Closing(sql, i, '\'');
                    node.Kind = 's';
                    node.Text = sql.Substring(start, i - start).TrimStart('N', 'n').Replace("\\", "\\\\");
                }
                else if (c == '[' || c == '"')
                {
                    i = Closing(sql, i, c == '[' ? ']' : '"');
                    node.Kind = 'q';
                    node.Text = sql.Substring(start + 1, i - start - 2).Replace(c == '[' ? "]]" : "\"\"", c == '[' ? "]" : "\"");
                }
                else if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    i++;
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || "_@#$".IndexOf(sql[i]) >= 0)) i++;
                    node.Kind = c == '@' ? 'v' : 'w';
                    node.Text = sql.Substring(start, i - start);
                }
                else if (char.IsDigit(c))
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '.')) i++;
                    node.Kind = 'n';
                    node.Text = sql.Substring(start, i - start);
                }
                else
                {
                    i += i + 1 < sql.Length && "<>=!".IndexOf(c) >= 0 && "<>=".IndexOf(sql[i + 1]) >= 0 ? 2 : 1;
                    node.Kind = 'p';
                    node.Text = sql.Substring(start, i - start);
                }
                nodes.Add(node);
            }
            return nodes;
        }

        static char At(string s, int i) => i < s.Length ? s[i] : '\0';

        static int Closing(string sql, int i, char close)
        {
            for (i++; i < sql.Length; i++)
                if (sql[i] == close)
                {
                    if (At(sql, i + 1) != close) return i + 1;
                    i++;
                }
            throw new FormatException("unclosed " + close);
        }

        /// <summary>Word-level mapping: prefixes, table names, functions, variables, catalog views.</summary>
        static List<Node> Map(List<Node> t)
        {
            var o = new List<Node>();
            bool tableName = false;
            for (int i = 0; i < t.Count; i++)
            {
                Node n = t[i];
                if (n.Name && n.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 2 < t.Count && t[i + 1].Is("."))
                {
                    t[i + 2].Space = n.Space;
                    i++;
                    continue;
                }
                if (n.Is(".") && o.Count > 0 && o[o.Count - 1].Is(".")) continue;
                string dotted = n.Name && i + 2 < t.Count && t[i + 1].Is(".") && t[i + 2].Name ? n.Text + "." + t[i + 2].Text : null;
                if (dotted != null && Catalog.TryGetValue(dotted, out string view))
                {
                    Node next = i + 3 < t.Count ? t[i + 3] : null;
                    bool aliased = next != null && (next.Is("as") || next.Kind == 'q' || next.Kind == 'w' && !NotAlias.Contains(next.Text));
                    o.Add(new Node { Kind = 'r', Text = view + (aliased ? "" : " as `" + t[i + 2].Text + "`"), Space = n.Space });
                    i += 2;
                    tableName = false;
                    continue;
                }
                if (n.Kind == 'v' && Variables.TryGetValue(n.Text, out string v)) { n = new Node { Kind = 'r', Text = v, Space = n.Space }; }
                else if (n.Kind == 'w' && i + 1 < t.Count && t[i + 1].Is("(") && Functions.TryGetValue(n.Text, out string f)) { n.Text = f; t[i + 1].Space = false; }
                else if (n.Kind == 'w' && n.Text.Equals("serverproperty", StringComparison.OrdinalIgnoreCase) && i + 3 < t.Count && t[i + 2].Kind == 's')
                {
                    // The engine edition that EF asks for: 3, a server that is not Azure.
                    n = new Node { Kind = 'r', Text = t[i + 2].Text.Equals("'EngineEdition'", StringComparison.OrdinalIgnoreCase) ? "3" : "null", Space = n.Space };
                    // Every SERVERPROPERTY other than 'EngineEdition' gives null in this stub, and
                    // EngineEdition is fixed at 3, whereas SQL Server returns the server's actual
                    // value for each property it knows.
                    i += 3;
                }
                if (n.Kind == 'w' && TableBefore.Contains(n.Text)) tableName = true;
                else if (tableName && n.Name)
                {
                    n.Text = n.Text.ToLowerInvariant();
                    tableName = i + 1 < t.Count && t[i + 1].Is(".");
                }
                else if (!n.Is(".")) tableName = false;
                o.Add(n);
            }
            return o;
        }

        static List<Node> Group(List<Node> t)
        {
            var stack = new Stack<List<Node>>();
            var list = new List<Node>();
            foreach (Node n in t)
            {
                if (n.Is("("))
                {
                    n.Kind = 'g'; n.Kids = new List<Node>();
                    list.Add(n);
                    stack.Push(list);
                    list = n.Kids;
                }
                else if (n.Is(")") && stack.Count > 0) list = stack.Pop();
                else list.Add(n);
            }
            if (stack.Count > 0) throw new FormatException("unclosed (");
            return list;
        }

        /// <summary>Splits a batch into statements at semicolons and where T-SQL starts a new statement without one.</summary>
        static List<List<Node>> Split(List<Node> t)
        {
            var all = new List<List<Node>>();
            var cur = new List<Node>();
            foreach (Node n in t)
            {
                Node first = cur.FirstOrDefault(), prev = cur.LastOrDefault();
                bool starts = cur.Count > 0 && n.Kind == 'w' && (
                    n.Is("select") ? !(prev.Is("union") || prev.Is("all") || prev.Is("except") || prev.Is("intersect")) && !(first.Is("insert") && !cur.Any(x => x.Is("values")))
                    : n.Is("set") ? !(first.Is("update") && !cur.Any(x => x.Is("set")))
                    : n.Is("update") || n.Is("delete") ? !(prev.Is("on") && (first.Is("create") || first.Is("alter")))
                    : n.Is("insert") || n.Is("declare") || n.Is("exec") || n.Is("execute") || n.Is("use"));
                if (n.Is(";") || starts)
                {
                    if (cur.Count > 0) all.Add(cur);
                    cur = new List<Node>();
                    if (n.Is(";")) continue;
                }
                cur.Add(n);
            }
            if (cur.Count > 0) all.Add(cur);
            return all;
        }

        /// <summary>EXEC name args (T-SQL) as CALL name(args): named arguments are passed in the order given.</summary>
        static void Call(List<Node> s)
        {
            s.RemoveAt(0);
            int nameEnd = 1;
            while (nameEnd + 1 < s.Count && s[nameEnd].Is(".") && s[nameEnd + 1].Name) nameEnd += 2;
            var args = new List<Node>();
            for (int i = nameEnd; i < s.Count; i++)
            {
                // Argument names are dropped, so values bind to MariaDB parameters by position;
                // SQL Server matches @name = value to the procedure's parameter of that name,
                // whatever the order.
                if (s[i].Kind == 'v' && i + 1 < s.Count && s[i + 1].Is("=")) { i++; continue; }
                if (s[i].Is("output") || s[i].Is("out")) continue;
                args.Add(s[i]);
            }
            s.RemoveRange(nameEnd, s.Count - nameEnd);
            s.Insert(0, new Node { Kind = 'w', Text = "call" });
            s[1].Space = true;
            s.Add(new Node { Kind = 'g', Kids = args, Text = "(" });
        }

        /// <summary>Expression-level rewriting of one statement or group: TOP, CAST/CONVERT types, string concatenation.</summary>
        static void Transform(List<Node> s)
        {
            foreach (Node g in s.Where(n => n.Kind == 'g')) Transform(g.Kids);
            for (int i = 0; i < s.Count; i++)
            {
                if (s[i].Is("top") && i > 0 && (s[i - 1].Is("select") || s[i - 1].Is("distinct")) && i + 1 < s.Count)
                {
                    Node count = s[i + 1];
                    s.RemoveRange(i, 2);
                    s.Add(new Node { Kind = 'r', Text = "limit " + (count.Kind == 'g' ? Print(count.Kids) : count.Text), Space = true });
                }
                if (s[i].Is("db_id") && i + 1 < s.Count && s[i + 1].Kind == 'g')
                {
                    // DB_ID(name) gives 1 for any database that exists and null otherwise in this
                    // stub, unlike SQL Server, which returns that database's own numeric id.
                    s[i] = new Node { Kind = 'r', Text = "(select 1 from information_schema.schemata where schema_name = " + Print(s[i + 1].Kids).Trim() + ")", Space = s[i].Space };
                    s.RemoveAt(i + 1);
                }
                if (s[i].Is("datepart") && i + 1 < s.Count && s[i + 1].Kind == 'g')
                {
                    // DATEPART(part, date) as EXTRACT(part FROM date): year, month, day, hour, minute and second are named alike.
                    List<Node> k = s[i + 1].Kids;
                    s[i].Text = "extract";
                    s[i + 1].Space = false;
                    s[i + 1].Kids = new[] { k[0], new Node { Kind = 'r', Text = "from", Space = true } }.Concat(k.Skip(2)).ToList();
                }
                if (i + 1 < s.Count && s[i + 1].Kind == 'g' && (s[i].Is("cast") || s[i].Is("convert")))
                {
                    List<Node> k = s[i + 1].Kids;
                    int split = k.FindIndex(n => s[i].Is("cast") ? n.Is("as") : n.Is(","));
                    if (split < 0) continue;
                    List<Node> type = s[i].Is("cast") ? k.Skip(split + 1).ToList() : k.Take(split).ToList();
                    List<Node> value = s[i].Is("cast") ? k.Take(split).ToList() : k.Skip(split + 1).TakeWhile(n => !n.Is(",")).ToList();
                    s[i].Text = "cast";
                    s[i + 1].Kids = value.Concat(new[] { new Node { Kind = 'r', Text = "as " + MariaDbType(type), Space = true } }).ToList();
                }
            }
            Concatenate(s);
        }

        static string MariaDbType(List<Node> type)
        {
            string name = type[0].Text.ToLowerInvariant(), size = type.Count > 1 && type[1].Kind == 'g' ? Print(type[1].Kids).Trim() : "";
            switch (name)
            {
                // Every integer type becomes MariaDB's 64-bit signed cast, so CAST(300 AS tinyint)
                // gives 300 here, where SQL Server raises an arithmetic overflow error.
                case "int": case "integer": case "smallint": case "tinyint": case "bigint": return "signed";
                // bit becomes unsigned, so CAST(5 AS bit) gives 5 here, while SQL Server turns any
                // nonzero value into 1.
                case "bit": return "unsigned";
                case "varchar": case "nvarchar": case "char": case "nchar": case "text": case "ntext": case "sysname":
                    // A character type without a length, or with max, becomes char with no limit,
                    // whereas SQL Server's CAST to varchar without a length keeps only 30
                    // characters.
                    return size == "" || size.Equals("max", StringComparison.OrdinalIgnoreCase) ? "char" : "char(" + size + ")";
                case "datetime": case "datetime2": case "smalldatetime": return "datetime";
                case "money": return "decimal(19,4)";
                case "float": case "real": return "double";
                case "uniqueidentifier": return "char(36)";
                default: return name + (size == "" ? "" : "(" + size + ")");
            }
        }

        /// <summary>a + 'b' + c, where any operand (a name, value, group or CASE .. END) is a string literal, becomes concat(a, 'b', c).</summary>
        static void Concatenate(List<Node> s)
        {
            for (int i = 0; i < s.Count; i++)
            {
                var operands = new List<List<Node>>();
                int end = i;
                while (true)
                {
                    int e = OperandEnd(s, end);
                    if (e == end) break;
                    operands.Add(s.GetRange(end, e - end));
                    if (e + 1 >= s.Count || !s[e].Is("+")) { end = e; break; }
                    end = e + 1;
                }
                if (operands.Count < 2 || !operands.Any(o => o.Count == 1 && o[0].Kind == 's')) continue;
                bool space = s[i].Space;
                var args = new List<Node>();
                foreach (var o in operands)
                {
                    if (args.Count > 0) args.Add(new Node { Kind = 'p', Text = "," });
                    o[0].Space = args.Count > 0;
                    args.AddRange(o);
                }
                s.RemoveRange(i, end - i);
                s.Insert(i, new Node { Kind = 'w', Text = "concat", Space = space });
                s.Insert(i + 1, new Node { Kind = 'g', Text = "(", Kids = args });
                Concatenate(args);      // concatenations inside an operand's CASE .. END
                i++;
            }
        }

        static int OperandEnd(List<Node> s, int i)
        {
            if (i >= s.Count) return i;
            Node n = s[i];
            if (n.Kind == 'g' || n.Kind == 's' || n.Kind == 'n' || n.Kind == 'v' || n.Kind == 'r') return i + 1;
            if (n.Is("case"))
                for (int depth = 0, k = i; k < s.Count; k++)
                {
                    if (s[k].Is("case")) depth++;
                    else if (s[k].Is("end") && --depth == 0) return k + 1;
                }
            if (!n.Name || n.Is("case") || n.Is("end")) return i;
            int j = i + 1;
            while (j + 1 < s.Count && s[j].Is(".") && s[j + 1].Name) j += 2;
            if (j < s.Count && s[j].Kind == 'g' && !s[j].Space) j++;
            return j;
        }

        static string Print(List<Node> s)
        {
            var b = new StringBuilder();
            foreach (Node n in s)
            {
                if (n.Space) b.Append(' ');
                if (n.Kind == 'g') b.Append('(').Append(Print(n.Kids)).Append(')');
                else if (n.Kind == 'q') b.Append('`').Append(n.Text.Replace("`", "``")).Append('`');
                else b.Append(n.Text);
            }
            return b.ToString();
        }
    }
}
