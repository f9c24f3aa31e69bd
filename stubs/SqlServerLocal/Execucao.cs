// Part of the local SQL Server stand-in (see Program.cs): runs each request on the connection's own
// MariaDB connection (MySql.Data) after TSql.ParaMariaDB, and writes what MariaDB returns as TDS
// result sets (COLMETADATA/ROW/DONE), row counts and ERROR tokens. Nothing detoured.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using MySql.Data.MySqlClient;

namespace SqlServerLocal
{
    internal sealed class Execucao : IDisposable
    {
        private readonly MySqlConnection _db;
        private long _transacoes;
        private byte[] _transacao;        // descriptor of the open transaction, null when none
        public readonly string Banco;
        public static bool Registra;

        public Execucao(string host, int porta, string usuario, string senha, string banco)
        {
            var csb = new MySqlConnectionStringBuilder
            {
                Server = host, Port = (uint)porta, UserID = usuario, Password = senha, Database = banco ?? "",
                AllowUserVariables = true, ConvertZeroDateTime = true, SslMode = MySqlSslMode.None,
                CharacterSet = "utf8mb4", Pooling = false, DefaultCommandTimeout = 0,
            };
            _db = new MySqlConnection(csb.ConnectionString);
            _db.Open();
            Banco = _db.Database;
        }

        public void Dispose() => _db.Dispose();

        // SQL batch: every result set, then one closing DONE with the DML row count.
        public void Lote(Saida o, string sql)
        {
            Executa(o, sql, null, Saida.DONE);
        }

        // RPC: sp_executesql (proc id 10) with its statement, declarations and parameters.
        public void Rpc(Saida o, Leitor l)
        {
            l.PulaCabecalhos();
            ushort nome = l.UShort();
            string proc = nome == 0xFFFF ? "#" + l.UShort() : l.Unicode(nome);
            l.UShort();                                      // option flags
            string sql = null;
            var pars = new List<MySqlParameter>();
            for (int i = 0; !l.Fim; i++)
            {
                string nomePar = l.BVarChar();
                // The status flags are read and ignored, so no output parameter values come back;
                // SQL Server returns a RETURNVALUE token for each by-reference parameter.
                l.Byte();                                    // status flags (by-ref output not used by the program)
                object valor = l.Valor();
                if (i == 0) sql = (string)valor;
                else if (i >= 2) pars.Add(new MySqlParameter(nomePar, valor ?? DBNull.Value));
            }
            // Only sp_executesql is run. Any other procedure name or id gets error 2812 here,
            // while SQL Server runs any stored procedure that exists.
            if (proc != "#10" && !proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                o.Erro(2812, 16, "Could not find stored procedure '" + proc + "'.");
                o.Done(Saida.DONEPROC, Saida.ERROR, 0, 0);
                return;
            }
            bool certo = Executa(o, sql, pars, Saida.DONEINPROC);
            o.ReturnStatus(0);
            o.Done(Saida.DONEPROC, certo ? (ushort)0 : Saida.ERROR, 0, 0);
        }

        private bool Executa(Saida o, string sql, List<MySqlParameter> pars, byte done)
        {
            long linhas = -1;
            bool resultados = false;
            string texto = TSql.ParaMariaDB(sql);
            // A batch of session settings only (SET LOCK_TIMEOUT, Cytanex.NFE ExecutorAtualizacoes.vb:107) is empty for MariaDB:
            // it does nothing, as on SQL Server.
            if (texto.Trim().Length == 0) { if (done == Saida.DONE) o.Done(Saida.DONE, 0, 0, 0); return true; }
            // A MariaDB connection closed by the server (wait_timeout) is opened again; any transaction it had is gone.
            if (_db.State != ConnectionState.Open) { _db.Close(); _db.Open(); _transacao = null; }
            try
            {
                if (Registra) Console.Error.WriteLine("T-SQL:   {0}\nMariaDB: {1}", sql, texto);
                using (var cmd = new MySqlCommand(texto, _db))
                {
                    if (pars != null) cmd.Parameters.AddRange(pars.ToArray());
                    using (var r = cmd.ExecuteReader())
                    {
                        do
                        {
                            if (r.FieldCount == 0) continue;
                            resultados = true;
                            var cols = Coluna.De(r);
                            Coluna.Metadados(o, cols);
                            long n = 0;
                            while (r.Read())
                            {
                                o.W.Write((byte)0xD1);
                                for (int i = 0; i < cols.Length; i++) cols[i].Valor(o, r.IsDBNull(i) ? null : r.GetValue(i));
                                n++;
                            }
                            o.Done(done, Saida.MORE | Saida.COUNT, Saida.CMD_SELECT, n);
                        } while (r.NextResult());
                        linhas = r.RecordsAffected;
                    }
                }
            }
            catch (MySqlException ex)
            {
                if (Registra) Console.Error.WriteLine("Error:   {0}", ex.Message);
                // The error number comes from MariaDB, or 50000 when it has none, and the severity
                // is always 16; SQL Server sends its own error numbers and each error's own
                // severity.
                o.Erro(ex.Number == 0 ? 50000 : ex.Number, 16, ex.Message);
                FimDaTransacao(o, true, texto);
                if (done == Saida.DONE) o.Done(Saida.DONE, Saida.ERROR, 0, 0);
                return false;
            }
            FimDaTransacao(o, false, texto);
            bool contou = linhas > 0 || (linhas == 0 && !resultados);
            if (done == Saida.DONE) o.Done(Saida.DONE, contou ? Saida.COUNT : (ushort)0, contou ? Saida.CMD_DML : (ushort)0, contou ? linhas : 0);
            else if (contou) o.Done(done, Saida.MORE | Saida.COUNT, Saida.CMD_DML, linhas);
            return true;
        }

        // A COMMIT or ROLLBACK inside the text, or an error after which MariaDB rolled back (deadlock), ends
        // the client's transaction too: the client is told, as SQL Server does.
        private void FimDaTransacao(Saida o, bool erro, string texto)
        {
            if (_transacao == null || (!erro && !Regex.IsMatch(texto, @"\b(COMMIT|ROLLBACK)\b", RegexOptions.IgnoreCase))) return;
            try
            {
                using (var cmd = new MySqlCommand("SELECT @@in_transaction", _db))
                    if (Convert.ToInt32(cmd.ExecuteScalar()) != 0) return;
            }
            catch (MySqlException) { }
            bool rollback = erro || Regex.IsMatch(texto, @"\bROLLBACK\b", RegexOptions.IgnoreCase);
            o.EnvChange((byte)(rollback ? 10 : 9), (byte[])null, _transacao);
            _transacao = null;
        }

        // Transaction-manager request: begin (5), commit (7), rollback (8), save (9).
        public void Transacao(Saida o, Leitor l)
        {
            l.PulaCabecalhos();
            ushort pedido = l.UShort();
            try
            {
                switch (pedido)
                {
                    case 5: Inicia(o, l.Byte()); l.BVarChar(); break;
                    case 7: case 8:
                        {
                            string nome = l.BVarChar();
                            bool inicia = !l.Fim && (l.Byte() & 1) != 0;
                            if (pedido == 8 && nome.Length > 0 && _transacao != null)
                                Sql("ROLLBACK TO SAVEPOINT `" + nome + "`");
                            else
                            {
                                Sql(pedido == 7 ? "COMMIT" : "ROLLBACK");
                                o.EnvChange((byte)(pedido == 7 ? 9 : 10), (byte[])null, _transacao);
                                _transacao = null;
                            }
                            if (inicia) { Inicia(o, l.Byte()); l.BVarChar(); }
                            break;
                        }
                    case 9: Sql("SAVEPOINT `" + l.BVarChar() + "`"); break;
                    // Only begin, commit, rollback and save are handled. Other transaction-manager
                    // requests that SQL Server accepts, such as promote, get an error here.
                    default:
                        o.Erro(50000, 16, "Transaction manager request " + pedido + " not supported");
                        o.Done(Saida.DONE, Saida.ERROR, 0, 0);
                        return;
                }
            }
            catch (MySqlException ex)
            {
                o.Erro(ex.Number, 16, ex.Message);
                o.Done(Saida.DONE, Saida.ERROR, 0, 0);
                return;
            }
            o.Done(Saida.DONE, 0, 0, 0);
        }

        private void Inicia(Saida o, byte isolamento)
        {
            // Level 5, snapshot on SQL Server, runs as MariaDB's REPEATABLE READ here rather than
            // with SQL Server's row versioning.
            string[] niveis = { null, "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE", "REPEATABLE READ" };
            if (isolamento > 0 && isolamento < niveis.Length) Sql("SET TRANSACTION ISOLATION LEVEL " + niveis[isolamento]);
            Sql("START TRANSACTION");
            _transacao = BitConverter.GetBytes(++_transacoes);
            o.EnvChange(8, _transacao, null);
        }

        // Reset flag of a connection taken again from the client's pool: its transaction ends, unless kept.
        public void Reinicia(Saida o, bool transacaoTambem)
        {
            if (transacaoTambem && _transacao != null) { Sql("ROLLBACK"); _transacao = null; }
            // Only the transaction is rolled back here, when asked. SQL Server's reset also
            // restores the session's settings and drops its temporary objects.
            o.EnvChange(18, (byte[])null, null);
        }

        private void Sql(string sql)
        {
            using (var cmd = new MySqlCommand(sql, _db)) cmd.ExecuteNonQuery();
        }
    }

    // One result column: its TDS type chosen from what MariaDB reports, and how its values are written.
    internal sealed class Coluna
    {
        private string _nome;
        private byte _tipo, _tam, _prec, _esc;
        private bool _max;               // nvarchar(max)/varbinary(max): PLP values
        private int _maxBytes;

        public static Coluna[] De(MySqlDataReader r)
        {
            DataTable esquema = r.GetSchemaTable();
            var cols = new Coluna[r.FieldCount];
            for (int i = 0; i < cols.Length; i++)
            {
                DataRow e = esquema.Rows[i];
                long tamanho = e["ColumnSize"] is DBNull ? 0 : Convert.ToInt64(e["ColumnSize"]);
                var c = new Coluna { _nome = r.GetName(i) };
                Type t = r.GetFieldType(i);
                string nomeTipo = r.GetDataTypeName(i).ToUpperInvariant();
                if (t == typeof(bool) || (nomeTipo.StartsWith("BIT") && tamanho <= 1)) { c._tipo = 0x68; c._tam = 1; }
                else if (t == typeof(byte)) { c._tipo = 0x26; c._tam = 1; }
                else if (t == typeof(sbyte) || t == typeof(short)) { c._tipo = 0x26; c._tam = 2; }
                else if (t == typeof(ushort) || t == typeof(int)) { c._tipo = 0x26; c._tam = 4; }
                else if (t == typeof(uint) || t == typeof(long) || t == typeof(ulong)) { c._tipo = 0x26; c._tam = 8; }
                else if (t == typeof(float)) { c._tipo = 0x6D; c._tam = 4; }
                else if (t == typeof(double)) { c._tipo = 0x6D; c._tam = 8; }
                else if (t == typeof(decimal))
                {
                    int p = e["NumericPrecision"] is DBNull ? 38 : Convert.ToInt32(e["NumericPrecision"]);
                    int s = e["NumericScale"] is DBNull ? 0 : Convert.ToInt32(e["NumericScale"]);
                    c._prec = (byte)Math.Max(1, Math.Min(38, p));
                    c._esc = (byte)Math.Min(s, c._prec);
                    c._tipo = 0x6A;
                    c._tam = (byte)(c._prec <= 9 ? 5 : c._prec <= 19 ? 9 : c._prec <= 28 ? 13 : 17);
                }
                else if (t == typeof(DateTime)) { c._tipo = nomeTipo == "DATE" ? (byte)0x28 : (byte)0x6F; c._tam = 8; }
                else if (t == typeof(TimeSpan)) { c._tipo = 0x29; c._esc = 7; }
                else if (t == typeof(byte[])) { c._tipo = 0xA5; c._max = tamanho <= 0 || tamanho > 8000; c._maxBytes = c._max ? 0xFFFF : (int)tamanho; }
                else { c._tipo = 0xE7; c._max = tamanho <= 0 || tamanho > 4000; c._maxBytes = c._max ? 0xFFFF : (int)tamanho * 2; }
                cols[i] = c;
            }
            return cols;
        }

        public static void Metadados(Saida o, Coluna[] cols)
        {
            var w = o.W;
            w.Write((byte)0x81);
            w.Write((ushort)cols.Length);
            foreach (var c in cols)
            {
                w.Write(0);                                  // user type
                // Every column is reported as nullable here, whereas SQL Server reports each
                // column's real nullability.
                w.Write((ushort)0x0009);                     // nullable, updatability unknown
                w.Write(c._tipo);
                switch (c._tipo)
                {
                    case 0x26: case 0x68: case 0x6D: case 0x6F: w.Write(c._tam); break;
                    case 0x6A: w.Write(c._tam); w.Write(c._prec); w.Write(c._esc); break;
                    case 0x29: w.Write(c._esc); break;
                    case 0xA5: w.Write((ushort)c._maxBytes); break;
                    case 0xE7: w.Write((ushort)c._maxBytes); w.Write(Saida.Collation); break;
                }
                o.BVarChar(c._nome);
            }
        }

        public void Valor(Saida o, object v)
        {
            var w = o.W;
            // MariaDB's zero dates (read as DateTime.MinValue) and dates before datetime's range: no date.
            if (v is DateTime dt0 && (dt0 == DateTime.MinValue || (_tipo == 0x6F && dt0 < new DateTime(1753, 1, 1)))) v = null;
            if (v == null)
            {
                if (_tipo == 0xA5 || _tipo == 0xE7) { if (_max) w.Write(ulong.MaxValue); else w.Write((ushort)0xFFFF); }
                else w.Write((byte)0);
                return;
            }
            switch (_tipo)
            {
                case 0x68: w.Write((byte)1); w.Write((byte)(Convert.ToUInt64(v) != 0 ? 1 : 0)); break;
                case 0x26:
                    {
                        long n = Convert.ToInt64(v);
                        w.Write(_tam);
                        for (int i = 0; i < _tam; i++) w.Write((byte)(n >> (8 * i)));
                        break;
                    }
                case 0x6D:
                    w.Write(_tam);
                    if (_tam == 4) w.Write(Convert.ToSingle(v)); else w.Write(Convert.ToDouble(v));
                    break;
                case 0x6A:
                    {
                        decimal d = Convert.ToDecimal(v);
                        string digitos = Math.Abs(Math.Round(d, _esc)).ToString("F" + _esc, CultureInfo.InvariantCulture).Replace(".", "");
                        byte[] mag = BigInteger.Parse(digitos, CultureInfo.InvariantCulture).ToByteArray();
                        // Each value carries its own length: one wider than the column's precision is still whole.
                        int tam = Math.Max(_tam, mag.Length <= 4 ? 5 : mag.Length <= 8 ? 9 : mag.Length <= 12 ? 13 : 17);
                        w.Write((byte)tam);
                        w.Write((byte)(d < 0 ? 0 : 1));
                        for (int i = 0; i < tam - 1; i++) w.Write(i < mag.Length ? mag[i] : (byte)0);
                        break;
                    }
                case 0x6F:
                    {
                        var dt = (DateTime)v;
                        w.Write((byte)8);
                        w.Write((int)(dt.Date - new DateTime(1900, 1, 1)).TotalDays);
                        w.Write((uint)Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3));
                        break;
                    }
                case 0x28:
                    {
                        int dias = (int)(((DateTime)v).Date - DateTime.MinValue).TotalDays;
                        w.Write((byte)3); w.Write((byte)dias); w.Write((byte)(dias >> 8)); w.Write((byte)(dias >> 16));
                        break;
                    }
                case 0x29:
                    {
                        long ticks = ((TimeSpan)v).Ticks % TimeSpan.TicksPerDay;
                        w.Write((byte)5);
                        for (int i = 0; i < 5; i++) w.Write((byte)(ticks >> (8 * i)));
                        break;
                    }
                default:
                    {
                        byte[] b = v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                        if (_max)
                        {
                            w.Write((ulong)b.Length);
                            if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                            w.Write(0);
                        }
                        else { w.Write((ushort)b.Length); w.Write(b); }
                        break;
                    }
            }
        }
    }
}
