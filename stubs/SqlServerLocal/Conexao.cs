// Part of the local SQL Server stand-in (see Program.cs): one client connection. TDS packets, the SMP
// sessions of MARS over the same socket, PRELOGIN and LOGIN7, and the dispatch of each request to
// Execucao, which runs it on this connection's own MariaDB connection. Nothing detoured.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;
using MySql.Data.MySqlClient;

namespace SqlServerLocal
{
    // One request/answer stream: the connection itself before MARS, or one SMP session.
    internal sealed class Sessao
    {
        public readonly ushort Id;
        public uint Enviados;             // our SMP sequence number
        public uint Janela = 4;           // highwater we grant: the client's last sequence number + 4
        public MemoryStream Pedido = new MemoryStream();
        public byte TipoPedido, StatusPedido;
        public bool Primeiro = true;
        public Sessao(ushort id) { Id = id; }
    }

    internal sealed class Conexao
    {
        private const int TamanhoPacote = 4096;      // what we send; the client's buffer is at least this
        private readonly TcpClient _cliente;
        private readonly Stream _s;
        private readonly string _mysqlHost;
        private readonly int _mysqlPort;
        private readonly ushort _spid;
        private bool _mars;
        private readonly Dictionary<ushort, Sessao> _sessoes = new Dictionary<ushort, Sessao>();
        private Execucao _exec;

        public Conexao(TcpClient cliente, string mysqlHost, int mysqlPort, ushort spid)
        {
            _cliente = cliente; _s = cliente.GetStream(); _mysqlHost = mysqlHost; _mysqlPort = mysqlPort; _spid = spid;
        }

        public void Run()
        {
            try
            {
                var direta = new Sessao(0);
                while (true)
                {
                    byte[] cab = new byte[16];
                    if (!Le(cab, 0, 1)) break;
                    if (_exec != null && cab[0] == 0x53) _mars = true;   // SMP header after login: MARS on
                    if (!_mars) { RecebePacote(direta, cab); continue; }

                    if (!Le(cab, 1, 15)) break;
                    byte flags = cab[1];
                    ushort sid = BitConverter.ToUInt16(cab, 2);
                    int tam = (int)BitConverter.ToUInt32(cab, 4) - 16;
                    uint seq = BitConverter.ToUInt32(cab, 8);
                    if (flags == 0x01) _sessoes[sid] = new Sessao(sid);                 // SYN
                    else if (flags == 0x04) _sessoes.Remove(sid);                       // FIN: nothing more on it
                    else if (flags == 0x08)                                            // DATA: one TDS packet
                    {
                        Sessao s = _sessoes[sid];
                        s.Janela = seq + 4;
                        byte[] tds = new byte[tam];
                        if (!Le(tds, 0, tam)) break;
                        if (!Acumula(s, tds)) EnviaSmp(s, 0x02, null);                  // ACK: more of it may come
                    }
                    // ACK (0x02) from the client: we never hold back, nothing to do.
                }
            }
            catch (Exception ex) when (ex is IOException || ex is SocketException || ex is ObjectDisposedException)
            {
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("SqlServerLocal: connection {0}: {1}", _spid, ex);
            }
            finally
            {
                _exec?.Dispose();
                _cliente.Close();
            }
        }

        // A TDS packet outside SMP: header already started in cab[0].
        private void RecebePacote(Sessao s, byte[] cab)
        {
            if (!Le(cab, 1, 7)) throw new IOException("closed");
            int tam = (cab[2] << 8) | cab[3];
            byte[] pacote = new byte[tam];
            Buffer.BlockCopy(cab, 0, pacote, 0, 8);
            if (!Le(pacote, 8, tam - 8)) throw new IOException("closed");
            Acumula(s, pacote);
        }

        // Adds one TDS packet to the session's request; at its end (EOM) answers it. True when answered.
        private bool Acumula(Sessao s, byte[] pacote)
        {
            if (s.Pedido.Length == 0) { s.TipoPedido = pacote[0]; s.StatusPedido = pacote[1]; }
            s.Pedido.Write(pacote, 8, pacote.Length - 8);
            if ((pacote[1] & 0x01) == 0) return false;
            byte[] corpo = s.Pedido.ToArray();
            s.Pedido = new MemoryStream();
            Atende(s, s.TipoPedido, s.StatusPedido, corpo);
            return true;
        }

        private void Atende(Sessao s, byte tipo, byte status, byte[] corpo)
        {
            var o = new Saida();
            switch (tipo)
            {
                case 0x12: PreLogin(o); break;
                case 0x10: if (!Login(o, corpo)) { Envia(s, o); throw new IOException("login failed"); } break;
                case 0x06: o.Done(Saida.DONE, Saida.ATTN, 0, 0); break;   // attention: the answer was already whole
                default:
                    if ((status & 0x18) != 0) _exec.Reinicia(o, (status & 0x10) == 0);
                    try
                    {
                        if (tipo == 0x01) _exec.Lote(o, LoteTexto(corpo));
                        else if (tipo == 0x03) _exec.Rpc(o, new Leitor(corpo));
                        else if (tipo == 0x0E) _exec.Transacao(o, new Leitor(corpo));
                        else { o.Erro(50000, 16, "TDS message type 0x" + tipo.ToString("X2") + " not supported"); o.Done(Saida.DONE, Saida.ERROR, 0, 0); }
                    }
                    catch (Exception ex)
                    {
                        // A request we could not read: an error answer keeps the connection usable.
                        Console.Error.WriteLine("SqlServerLocal: {0}", ex);
                        o = new Saida();
                        o.Erro(50000, 16, ex.Message);
                        o.Done(tipo == 0x03 ? Saida.DONEPROC : Saida.DONE, Saida.ERROR, 0, 0);
                    }
                    break;
            }
            Envia(s, o);
        }

        private static string LoteTexto(byte[] corpo)
        {
            var l = new Leitor(corpo);
            l.PulaCabecalhos();
            return Encoding.Unicode.GetString(corpo, l.Pos, corpo.Length - l.Pos);
        }

        private static void PreLogin(Saida o)
        {
            // Options: VERSION, ENCRYPTION (2 = not supported), INSTOPT (0 = this instance), THREADID, MARS (1).
            byte[] dados = { 15, 0, 0x07, 0xD0, 0, 0, 0x02, 0x00, 0x01 };
            byte[][] opcoes = { new byte[] { 0, 0, 6 }, new byte[] { 1, 6, 1 }, new byte[] { 2, 7, 1 }, new byte[] { 3, 8, 0 }, new byte[] { 4, 8, 1 } };
            int inicio = opcoes.Length * 5 + 1;
            foreach (var op in opcoes)
            {
                o.W.Write(op[0]);
                o.W.Write((byte)((inicio + op[1]) >> 8)); o.W.Write((byte)(inicio + op[1]));
                o.W.Write((byte)0); o.W.Write(op[2]);
            }
            o.W.Write((byte)0xFF);
            o.W.Write(dados);
        }

        private bool Login(Saida o, byte[] corpo)
        {
            var l = new Leitor(corpo);
            string Campo(int at)
            {
                int ib = BitConverter.ToUInt16(corpo, at), cch = BitConverter.ToUInt16(corpo, at + 2);
                l.Pos = ib; return l.Unicode(cch);
            }
            int pacote = BitConverter.ToInt32(corpo, 8);
            string usuario = Campo(40), banco = Campo(68);
            // The password goes with each byte's nibbles swapped and XORed with 0xA5.
            int ibSenha = BitConverter.ToUInt16(corpo, 44), cchSenha = BitConverter.ToUInt16(corpo, 46);
            var senha = new byte[cchSenha * 2];
            for (int i = 0; i < senha.Length; i++)
            {
                int b = corpo[ibSenha + i] ^ 0xA5;
                senha[i] = (byte)(((b << 4) & 0xF0) | (b >> 4));
            }
            try
            {
                _exec = new Execucao(_mysqlHost, _mysqlPort, usuario, Encoding.Unicode.GetString(senha), banco);
            }
            catch (MySqlException ex)
            {
                o.Erro(18456, 14, "Login failed for user '" + usuario + "'. " + ex.Message);
                o.Done(Saida.DONE, Saida.ERROR, 0, 0);
                return false;
            }
            o.EnvChange(1, _exec.Banco, "master");
            o.EnvChange(7, Saida.Collation, null);
            o.EnvChange(4, pacote.ToString(), TamanhoPacote.ToString());
            o.LoginAck();
            o.Done(Saida.DONE, 0, 0, 0);
            return true;
        }

        // The answer as TDS packets (type 4, tabular result), each in an SMP DATA packet under MARS.
        private void Envia(Sessao s, Saida o)
        {
            byte[] dados = o.ToArray();
            int pos = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(TamanhoPacote - 8, dados.Length - pos);
                byte[] p = new byte[n + 8];
                p[0] = 0x04;
                p[1] = (byte)(pos + n == dados.Length ? 0x01 : 0x00);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = (byte)(_spid >> 8); p[5] = (byte)_spid;
                p[6] = id++;
                Buffer.BlockCopy(dados, pos, p, 8, n);
                pos += n;
                if (_mars) EnviaSmp(s, 0x08, p); else _s.Write(p, 0, p.Length);
            } while (pos < dados.Length);
            _s.Flush();
        }

        private void EnviaSmp(Sessao s, byte flags, byte[] dados)
        {
            int n = dados?.Length ?? 0;
            byte[] p = new byte[16 + n];
            p[0] = 0x53; p[1] = flags;
            BitConverter.GetBytes(s.Id).CopyTo(p, 2);
            BitConverter.GetBytes((uint)(16 + n)).CopyTo(p, 4);
            BitConverter.GetBytes(flags == 0x08 ? ++s.Enviados : s.Enviados).CopyTo(p, 8);
            BitConverter.GetBytes(s.Janela).CopyTo(p, 12);
            if (dados != null) Buffer.BlockCopy(dados, 0, p, 16, n);
            _s.Write(p, 0, p.Length);
            if (dados == null) _s.Flush();
        }

        private bool Le(byte[] b, int pos, int n)
        {
            while (n > 0)
            {
                int lidos = _s.Read(b, pos, n);
                if (lidos <= 0) return false;
                pos += lidos; n -= lidos;
            }
            return true;
        }
    }
}
