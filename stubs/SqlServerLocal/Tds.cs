// Part of the local SQL Server stand-in (see Program.cs): the TDS token stream it writes back and the
// reader of the request payloads it receives (RPC parameters with their TYPE_INFO). Nothing detoured.
using System;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerLocal
{
    // Token stream of one answer (little-endian, as TDS wants, except where noted).
    internal sealed class Saida
    {
        public const byte DONE = 0xFD, DONEPROC = 0xFE, DONEINPROC = 0xFF;
        public const ushort MORE = 0x1, ERROR = 0x2, COUNT = 0x10, ATTN = 0x20;
        public const ushort CMD_SELECT = 0xC1, CMD_DML = 0xC5;
        // Latin1_General_CI_AS: LCID 1033, ignore case/kana/width, sort id 52 (code page 1252).
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private readonly MemoryStream _ms = new MemoryStream();
        public readonly BinaryWriter W;

        public Saida() { W = new BinaryWriter(_ms, Encoding.Unicode); }

        public byte[] ToArray() { W.Flush(); return _ms.ToArray(); }

        public void BVarChar(string s) { s = s ?? ""; W.Write((byte)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
        public void USVarChar(string s) { s = s ?? ""; W.Write((ushort)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }

        // ENVCHANGE with string values (database 1, packet size 4).
        public void EnvChange(byte tipo, string novo, string antigo)
        {
            var t = new Saida();
            t.W.Write(tipo); t.BVarChar(novo); t.BVarChar(antigo);
            Token(0xE3, t.ToArray());
        }

        // ENVCHANGE with binary values (collation 7, transaction begin 8 / commit 9 / rollback 10, reset ack 18).
        public void EnvChange(byte tipo, byte[] novo, byte[] antigo)
        {
            var t = new Saida();
            t.W.Write(tipo);
            t.W.Write((byte)(novo?.Length ?? 0)); if (novo != null) t.W.Write(novo);
            t.W.Write((byte)(antigo?.Length ?? 0)); if (antigo != null) t.W.Write(antigo);
            Token(0xE3, t.ToArray());
        }

        public void LoginAck()
        {
            var t = new Saida();
            t.W.Write((byte)1);                              // interface: T-SQL
            // The answer always gives TDS 7.4, the name SqlServerLocal and build 15.0.2000,
            // whatever the client's login asked for; a real SQL Server answers with its own name
            // and build and the TDS version it agrees with the client.
            t.W.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4, sent high byte first
            t.BVarChar("SqlServerLocal");
            t.W.Write(new byte[] { 15, 0, 0x07, 0xD0 });     // 15.0.2000
            Token(0xAD, t.ToArray());
        }

        // ERROR (0xAA); class 11 and over reaches the caller as SqlException.
        public void Erro(int numero, byte classe, string mensagem)
        {
            var t = new Saida();
            t.W.Write(numero); t.W.Write((byte)1); t.W.Write(classe);
            // The state here is always 1, the procedure name empty and the line number 1; a real
            // SQL Server fills these from the statement that failed.
            t.USVarChar(mensagem); t.BVarChar("SqlServerLocal"); t.BVarChar(""); t.W.Write(1);
            Token(0xAA, t.ToArray());
        }

        public void Done(byte token, ushort status, ushort cmd, long linhas)
        {
            W.Write(token); W.Write(status); W.Write(cmd); W.Write(linhas);
        }

        public void ReturnStatus(int valor) { W.Write((byte)0x79); W.Write(valor); }

        private void Token(byte token, byte[] corpo) { W.Write(token); W.Write((ushort)corpo.Length); W.Write(corpo); }
    }

    // Reader of a request payload (SQL batch, RPC, transaction-manager request).
    internal sealed class Leitor
    {
        private readonly byte[] _b;
        public int Pos;
        public Leitor(byte[] b) { _b = b; }
        public bool Fim => Pos >= _b.Length;
        public byte Byte() => _b[Pos++];
        public ushort UShort() { var v = BitConverter.ToUInt16(_b, Pos); Pos += 2; return v; }
        public int Int() { var v = BitConverter.ToInt32(_b, Pos); Pos += 4; return v; }
        public uint UInt() { var v = BitConverter.ToUInt32(_b, Pos); Pos += 4; return v; }
        public long Long() { var v = BitConverter.ToInt64(_b, Pos); Pos += 8; return v; }
        public byte[] Bytes(int n) { var v = new byte[n]; Buffer.BlockCopy(_b, Pos, v, 0, n); Pos += n; return v; }
        public string Unicode(int chars) { var s = Encoding.Unicode.GetString(_b, Pos, chars * 2); Pos += chars * 2; return s; }
        public string BVarChar() => Unicode(Byte());

        // ALL_HEADERS (transaction descriptor, outstanding requests): the transaction is the connection's.
        public void PulaCabecalhos() { int total = BitConverter.ToInt32(_b, Pos); Pos += total; }

        public long UIntN(int n) { long v = 0; for (int i = 0; i < n; i++) v |= (long)_b[Pos + i] << (8 * i); Pos += n; return v; }

        // One RPC parameter value, read after its TYPE_INFO; null for NULL.
        public object Valor()
        {
            byte tipo = Byte();
            switch (tipo)
            {
                case 0x1F: return null;                                   // NULLTYPE
                case 0x30: return Byte();                                 // tinyint
                case 0x34: return (short)UShort();
                case 0x38: return Int();
                case 0x7F: return Long();
                case 0x32: return Byte() != 0;                            // bit
                case 0x3B: { var v = BitConverter.ToSingle(_b, Pos); Pos += 4; return v; }
                case 0x3E: { var v = BitConverter.ToDouble(_b, Pos); Pos += 8; return v; }
                case 0x3D: return DataHora(8);
                case 0x3A: return DataHora(4);
                case 0x3C: return Dinheiro(8);
                case 0x7A: return Dinheiro(4);
                case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:
                    {
                        Byte();                                           // max length
                        int n = Byte();
                        if (n == 0) return null;
                        switch (tipo)
                        {
                            case 0x26: return n == 1 ? (object)Byte() : n == 2 ? (short)UShort() : n == 4 ? (object)Int() : Long();
                            case 0x68: return Byte() != 0;
                            case 0x6D: return n == 4 ? (object)BitConverter.ToSingle(Bytes(4), 0) : BitConverter.ToDouble(Bytes(8), 0);
                            case 0x6F: return DataHora(n);
                            case 0x6E: return Dinheiro(n);
                            default: return new Guid(Bytes(16)).ToString();
                        }
                    }
                case 0x6A: case 0x6C:                                     // decimal, numeric
                    {
                        Byte(); Byte(); byte escala = Byte();
                        int n = Byte();
                        if (n == 0) return null;
                        bool positivo = Byte() == 1;
                        var mag = new BigInteger(Concat(Bytes(n - 1), new byte[] { 0 }));
                        decimal d = (decimal)mag / (decimal)BigInteger.Pow(10, escala);
                        return positivo ? d : -d;
                    }
                case 0x28:                                                // date
                    return Byte() == 0 ? null : (object)new DateTime(1, 1, 1).AddDays(UIntN(3));
                case 0x29: case 0x2A: case 0x2B:                          // time, datetime2, datetimeoffset
                    {
                        byte escala = Byte();
                        int n = Byte();
                        if (n == 0) return null;
                        int nt = escala <= 2 ? 3 : escala <= 4 ? 4 : 5;
                        long ticks = UIntN(nt) * (long)Math.Pow(10, 7 - escala);
                        if (tipo == 0x29) return new TimeSpan(ticks);
                        var dt = new DateTime(1, 1, 1).AddDays(UIntN(3)).AddTicks(ticks);
                        // The offset is applied and then dropped, so the caller gets a plain
                        // DateTime; SQL Server keeps a datetimeoffset value together with its
                        // offset.
                        if (tipo == 0x2B) dt = dt.AddMinutes((short)UShort());   // UTC to the offset's local time
                        return dt;
                    }
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD:
                    {
                        bool texto = tipo != 0xA5 && tipo != 0xAD;
                        ushort max = UShort();
                        // The collation sent with the parameter is skipped unread, and Converte
                        // then decodes all varchar and text data as code page 1252; SQL Server
                        // decodes by the collation it was given.
                        if (texto) Bytes(5);                              // collation
                        byte[] dados;
                        if (max == 0xFFFF) dados = Plp();
                        else { ushort n = UShort(); dados = n == 0xFFFF ? null : Bytes(n); }
                        return Converte(tipo, dados);
                    }
                case 0x23: case 0x63: case 0x22:                          // text, ntext, image
                    {
                        Int();
                        if (tipo != 0x22) Bytes(5);
                        int n = Int();
                        return Converte(tipo, n < 0 ? null : Bytes(n));
                    }
                default:
                    // Types not listed above, such as xml, sql_variant, UDT and table-valued
                    // parameters, stop the request here; SQL Server accepts them.
                    throw new NotSupportedException("TDS parameter type 0x" + tipo.ToString("X2") + " not supported");
            }
        }

        private static object Converte(byte tipo, byte[] dados)
        {
            if (dados == null) return null;
            if (tipo == 0xE7 || tipo == 0xEF || tipo == 0x63) return Encoding.Unicode.GetString(dados);
            if (tipo == 0xA7 || tipo == 0xAF || tipo == 0x23) return Encoding.GetEncoding(1252).GetString(dados);
            return dados;
        }

        // Partially length-prefixed value (max types): total length, then chunks, ended by a 0 chunk.
        private byte[] Plp()
        {
            ulong total = (ulong)Long();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (int n = Int(); n != 0; n = Int()) ms.Write(Bytes(n), 0, n);
            return ms.ToArray();
        }

        private DateTime DataHora(int n)
        {
            if (n == 4) { int dias = UShort(); int min = UShort(); return new DateTime(1900, 1, 1).AddDays(dias).AddMinutes(min); }
            int d = Int(); uint t = UInt();
            return new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(t * 10 / 3.0));
        }

        private decimal Dinheiro(int n)
        {
            long v = n == 4 ? Int() : ((long)Int() << 32) | UInt();
            return v / 10000m;
        }

        private static byte[] Concat(byte[] a, byte[] b) { var r = new byte[a.Length + b.Length]; a.CopyTo(r, 0); b.CopyTo(r, a.Length); return r; }
    }
}
