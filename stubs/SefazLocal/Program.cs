// Stand-in, not the real service: a local replacement of the SEFAZ NF-e web services (status,
// autorizacao, evento, inutilizacao, consulta, distribuicao, consulta cadastro), of the MDF-e
// services (MDFeRecepcaoSinc, MDFeRecepcaoEvento), of the national NFS-e calls (NFSeServices.cs), of the
// IBPT rates API and of the licence service
// WsNFe.asmx, of the update service WsNFeAtualiza.asmx and of the public CNPJ (ReceitaWS) and CEP (ViaCEP)
// look-ups, for runs and tests on this machine. It
// listens on this machine only (the hosts named by the code are pointed at 127.0.0.1 by the run's
// hosts file). Every answer is computed from the request; the notes and MDF-e it authorises, their
// events and the inutilised ranges are kept in the data folder, so a consulta, a cancel or a carta de
// correcao answers from them. The taxpayer register (Tabelas/Cadastro.xml) and the IBPT rates
// (Tabelas/Ibpt.csv) are small files shipped with it. The licence service always refuses. The update
// service answers from the versions folder (<version>.zip; Atualizacao.cs). The CNPJ look-up answers from
// the register, the CEP look-up from Tabelas/Cep.csv (ConsultaPublica.cs).
//
//   mono SefazLocal.exe [--port 8910] [--data DIR] [--versions DIR] [--licence PREFIX ...] [--https-port 443] [--hosts FILE]
//
// SEFAZ services: http://127.0.0.1:<port>/ws/<Service> (the WebServiceSefaz rows of Tabelas.sql),
// SOAP 1.2; NF-e payload in nfeDadosMsg, answer in nfeResultMsg; MDF-e payload in mdfeDadosMsg.
// IBPT: http://127.0.0.1:<port>/api/v1/produtos?token=&cnpj=&codigo=&uf=&ex= (JSON).
// The same services on https://<host>:<https-port>/<the path the code names> for each host of the
// hosts file (hosts.txt beside the exe) that resolves to this machine, when the server certificate
// ~/.config/.mono/httplistener/<https-port>.pfx (PKCS#12 with its key, made by tls-setup.sh) exists; the
// listeners are given it whole (Mono's MonoTlsProviderFactory.CreateHttpListener), as Mono's own pairing of
// <https-port>.cer and .pvk gave on some machines a certificate without its key, which reset every handshake.
// Licence: <prefix>WsNFe.asmx, SOAP 1.1 (namespace http://tempuri.org/).
// Update: the path ending in WsNFeAtualiza.asmx on the same listeners as the SEFAZ services (the code
// names https://www.updates.example/webservice/WsNFeAtualiza.asmx), SOAP 1.1.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace SefazLocal
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            int port = 8910, httpsPort = 443;
            string data = "data";
            string versoes = Path.Combine("ftp", "Atualizacao");
            string tabelas = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tabelas");
            string hosts = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "hosts.txt");
            var licence = new List<string>();
            for (int i = 0; i < args.Length - 1; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[++i]);
                else if (args[i] == "--data") data = args[++i];
                else if (args[i] == "--versions") versoes = args[++i];
                else if (args[i] == "--licence") licence.Add(args[++i]);
                else if (args[i] == "--https-port") httpsPort = int.Parse(args[++i]);
                else if (args[i] == "--hosts") hosts = args[++i];
            }
            if (licence.Count == 0)
            {
                licence.Add("http://localhost:3585/webservice/");
                licence.Add("http://www.servicobloqueio.example:80/webservice/");
            }

            var store = new Store(data);
            var servicos = new Servicos(new NFeServices(store, new ConsultaCadastro(Path.Combine(tabelas, "Cadastro.xml"))),
                new MDFeServices(store), new Ibpt(Path.Combine(tabelas, "Ibpt.csv")), new Atualizacao(versoes, data),
                new ConsultaPublica(Path.Combine(tabelas, "Cadastro.xml"), Path.Combine(tabelas, "Cep.csv")),
                new NFSeServices(store, Path.Combine(tabelas, "Cadastro.xml"), Path.Combine(tabelas, "Cep.csv"), Path.Combine(tabelas, "AliquotaIss.csv")));
            int started = 0;
            started += Listen("http://127.0.0.1:" + port + "/ws/", servicos.Handle);
            started += Listen("http://127.0.0.1:" + port + "/api/", servicos.Handle);
            started += ListenHttps(hosts, httpsPort, servicos.Handle);
            foreach (var prefix in licence) started += Listen(prefix, (url, body) => Licenca.Handle(url.AbsolutePath, body));
            if (started == 0) return 1;
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        /// <summary>
        /// The hosts the code names with https (one a line in the hosts file, # starts a comment), each
        /// only when it resolves to this machine, on the https port; none without the certificate.
        /// </summary>
        private static int ListenHttps(string hosts, int port, Func<Uri, string, Resposta> handler)
        {
            if (!File.Exists(hosts)) return 0;
            string pfx = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "httplistener", port + ".pfx");
            if (!File.Exists(pfx))
            {
                Console.Error.WriteLine("SefazLocal: https not started: no certificate " + pfx + " (run tls-setup.sh)");
                return 0;
            }
            var certificado = new X509Certificate2(pfx, "");
            int started = 0;
            foreach (var linha in File.ReadAllLines(hosts))
            {
                string host = linha.Split('#')[0].Trim();
                if (host.Length == 0) continue;
                IPAddress[] enderecos;
                try { enderecos = Dns.GetHostAddresses(host); }
                catch (Exception) { enderecos = new IPAddress[0]; }
                if (enderecos.Length == 0 || !enderecos.All(IPAddress.IsLoopback))
                {
                    Console.Error.WriteLine("SefazLocal: " + host + " does not resolve to this machine (hosts file); not served");
                    continue;
                }
                started += Listen("https://" + host + ":" + port + "/", handler, certificado);
            }
            return started;
        }

        private static int Listen(string prefix, Func<Uri, string, Resposta> handler, X509Certificate2 certificado = null)
        {
            var listener = certificado == null ? new HttpListener()
                : (HttpListener)Type.GetType("Mono.Security.Interface.MonoTlsProviderFactory, Mono.Security")
                    .GetMethod("CreateHttpListener").Invoke(null, new object[] { certificado, null, null });
            listener.Prefixes.Add(prefix);
            try
            {
                listener.Start();
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("SefazLocal: " + prefix + " not started: " + ex.Message);
                return 0;
            }
            Console.WriteLine("SefazLocal: listening on " + prefix);
            new Thread(() =>
            {
                while (true)
                {
                    var ctx = listener.GetContext();
                    ThreadPool.QueueUserWorkItem(_ => Answer(ctx, handler));
                }
            }) { IsBackground = true }.Start();
            return 1;
        }

        private static void Answer(HttpListenerContext ctx, Func<Uri, string, Resposta> handler)
        {
            Resposta r;
            try
            {
                string body;
                using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
                r = handler(ctx.Request.Url, body);
            }
            catch (Exception ex)
            {
                r = Soap.Falha12(ex.Message);
            }
            var bytes = Encoding.UTF8.GetBytes(r.Corpo);
            try
            {
                ctx.Response.StatusCode = r.Status;
                ctx.Response.ContentType = r.Tipo;
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
            catch (Exception ex)
            {
                // The client went away before the answer: the others go on being served.
                Console.Error.WriteLine("SefazLocal: " + ctx.Request.Url + ": " + ex.Message);
            }
        }
    }

    /// <summary>
    /// Picks the service by the path: /api/v1/produtos is IBPT; else the last segment, whatever its
    /// case and with or without ".asmx", so the paths of the URLs the code names reach the same
    /// services as /ws/&lt;Service&gt;; WsNFeAtualiza is the update service; /v1/cnpj/&lt;CNPJ&gt; is the CNPJ
    /// look-up and /ws/&lt;CEP&gt;/json the CEP look-up; /parametrizacao/... and /SefinNacional/nfse... the NFS-e.
    /// </summary>
    internal sealed class Servicos
    {
        private readonly NFeServices _nfe;
        private readonly MDFeServices _mdfe;
        private readonly Ibpt _ibpt;
        private readonly Atualizacao _atualizacao;
        private readonly ConsultaPublica _publica;
        private readonly NFSeServices _nfse;

        public Servicos(NFeServices nfe, MDFeServices mdfe, Ibpt ibpt, Atualizacao atualizacao, ConsultaPublica publica, NFSeServices nfse)
        {
            _nfse = nfse;
            _publica = publica;
            _nfe = nfe;
            _mdfe = mdfe;
            _ibpt = ibpt;
            _atualizacao = atualizacao;
        }

        public Resposta Handle(Uri url, string body)
        {
            if (url.AbsolutePath.EndsWith("/api/v1/produtos", StringComparison.OrdinalIgnoreCase)) return _ibpt.Handle(url.Query);
            var partes = url.AbsolutePath.Trim('/').Split('/');
            if (partes.Length == 3 && partes[0] == "v1" && partes[1] == "cnpj") return _publica.Cnpj(partes[2]);
            if (partes.Length == 3 && partes[0] == "ws" && partes[2] == "json") return _publica.Cep(partes[1]);
            if (partes[0] == "parametrizacao") return _nfse.Parametrizacao(partes);
            if (partes.Length > 1 && partes[0] == "SefinNacional" && partes[1] == "nfse") return _nfse.Sefin(url, partes.Skip(1).ToArray(), body);
            string nome = url.AbsolutePath.TrimEnd('/');
            nome = nome.Substring(nome.LastIndexOf('/') + 1);
            if (nome.EndsWith(".asmx", StringComparison.OrdinalIgnoreCase)) nome = nome.Substring(0, nome.Length - 5);
            if (nome.StartsWith("MDFe", StringComparison.OrdinalIgnoreCase)) return _mdfe.Handle(nome, body);
            if (nome.Equals("WsNFeAtualiza", StringComparison.OrdinalIgnoreCase)) return _atualizacao.Handle(body);
            return _nfe.Handle(nome, body);
        }
    }

    internal sealed class Resposta
    {
        public int Status = 200;
        public string Tipo = "application/soap+xml; charset=utf-8";
        public string Corpo = "";
    }

    internal static class Soap
    {
        public static readonly XNamespace S12 = "http://www.w3.org/2003/05/soap-envelope";
        public static readonly XNamespace S11 = "http://schemas.xmlsoap.org/soap/envelope/";

        /// <summary>The first element inside the SOAP Body, whatever the SOAP version.</summary>
        public static XElement Conteudo(string body)
        {
            var doc = XDocument.Parse(body);
            foreach (var e in doc.Root.Elements())
                if (e.Name.LocalName == "Body")
                    foreach (var c in e.Elements()) return c;
            throw new InvalidDataException("SOAP Body vazio");
        }

        public static Resposta Envelope12(XElement conteudo)
        {
            var env = new XElement(S12 + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", S12),
                new XElement(S12 + "Body", conteudo));
            return new Resposta { Corpo = "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + env.ToString(SaveOptions.DisableFormatting) };
        }

        public static Resposta Envelope11(XElement conteudo)
        {
            var env = new XElement(S11 + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", S11),
                new XElement(S11 + "Body", conteudo));
            return new Resposta { Tipo = "text/xml; charset=utf-8", Corpo = "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + env.ToString(SaveOptions.DisableFormatting) };
        }

        public static Resposta Falha12(string motivo)
        {
            var r = Envelope12(new XElement(S12 + "Fault",
                new XElement(S12 + "Code", new XElement(S12 + "Value", "soap:Receiver")),
                new XElement(S12 + "Reason", new XElement(S12 + "Text", new XAttribute(XNamespace.Xml + "lang", "pt"), motivo))));
            r.Status = 500;
            return r;
        }

        public static Resposta Falha11(string motivo)
        {
            var r = Envelope11(new XElement(S11 + "Fault", new XElement("faultcode", "soap:Server"), new XElement("faultstring", motivo)));
            r.Status = 500;
            return r;
        }
    }

    /// <summary>
    /// Licence service (WsNFe.asmx): always refuses. BloqueioNfe answers the CNPJ asked as blocked
    /// with a limit date already past and no notes left; the writing methods answer "not done".
    /// </summary>
    internal static class Licenca
    {
        private static readonly XNamespace T = "http://tempuri.org/";

        public static Resposta Handle(string path, string body)
        {
            if (!path.EndsWith("/WsNFe.asmx", StringComparison.OrdinalIgnoreCase))
                return Soap.Falha11("Servico desconhecido: " + path);
            var pedido = Soap.Conteudo(body);
            string metodo = pedido.Name.LocalName;
            object resultado;
            switch (metodo)
            {
                case "BloqueioNfe":
                    string cnpj = Texto(pedido, "CNPJ");
                    resultado = new object[]
                    {
                        new XElement(T + "Nome", ""),
                        new XElement(T + "CNPJ", cnpj),
                        new XElement(T + "Bloqueado", "true"),
                        new XElement(T + "DataLimite", DateTime.Today.AddDays(-1).ToString("dd/MM/yy")),
                        new XElement(T + "NumeroNotasEmitir", "0"),
                        new XElement(T + "EQualator", "0"),
                        new XElement(T + "Telefone", ""),
                        new XElement(T + "Email", ""),
                        new XElement(T + "UltimaEmitida", ""),
                        new XElement(T + "DataUltima", ""),
                        new XElement(T + "Hora", "")
                    };
                    break;
                case "IncluirBloqueioNfe":
                    resultado = "0";
                    break;
                case "AlterarQuantidadeNota":
                case "AlteraUltimaEmissaoNFe":
                case "IncluiNossoNumeroReceita":
                    resultado = "false";
                    break;
                default:
                    return Soap.Falha11("Metodo nao disponivel: " + metodo);
            }
            return Soap.Envelope11(new XElement(T + metodo + "Response", new XElement(T + metodo + "Result", resultado)));
        }

        private static string Texto(XElement e, string nome)
        {
            foreach (var d in e.Descendants())
                if (d.Name.LocalName == nome) return d.Value;
            return "";
        }
    }
}
