// Stand-in, not the real service: the NF-e 4.00 services of the local SEFAZ replacement. Each answer
// follows from the request and from what this replacement recorded before:
//  NFeStatusServico4     consStatServ -> retConsStatServ 107 "Servico em Operacao"
//  NFeAutorizacao4       enviNFe      -> retEnviNFe 104 with one protNFe per note: 100, or the
//                                        rejection the note leads to (missing signature, key that does
//                                        not match ide/emit, item total differing from the sum, key or
//                                        number already authorised, number inutilised)
//  NFeRecepcaoEvento4    envEvento    -> retEnvEvento 128 with one retEvento per event: 135, or 217
//                                        (note unknown), 218 (already cancelled), 222 (protocol differs),
//                                        573 (event already registered)
//  NFeInutilizacao4      inutNFe      -> retInutNFe 102, or 241/256 (number used / range inutilised)
//  NFeConsultaProtocolo4 consSitNFe   -> retConsSitNFe 100/101 with the recorded protNFe and events, or 217
//  NFeDistribuicaoDFe    distDFeInt   -> retDistDFeInt 138 with docZip (procNFe) of the notes recorded for
//                                        the recipient CNPJ, or 137
//  CadConsultaCadastro4  ConsCad      -> retConsCad (see ConsultaCadastro.cs)
// Other services answer a SOAP fault saying they are not replaced here.
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace SefazLocal
{
    /// <summary>
    /// Answers SOAP requests for the NF-e web services from a shared Store. Handle takes the
    /// nfeDadosMsg payload out of the envelope, runs the matching handler while holding the store's
    /// lock, and wraps the result in an envelope of the request's SOAP version. An authorised note
    /// is kept as a registro element holding a copy of the NFe, its protNFe and an eventos list.
    /// The event, query and distribution handlers read and extend that record, and a note counts as
    /// cancelled only through a recorded 110111 event. Protocol numbers come from Store.Protocolo,
    /// and distribution NSUs are given out only when a distribution request arrives.
    /// </summary>
    internal sealed class NFeServices
    {
        private static readonly XNamespace N = "http://www.portalfiscal.inf.br/nfe";
        private static readonly XNamespace Ds = "http://www.w3.org/2000/09/xmldsig#";
        private const string VerAplic = "SefazLocal_1.0";
        private static readonly string[] Nomes =
        {
            "NFeStatusServico4", "NFeAutorizacao4", "NFeRecepcaoEvento4", "NFeInutilizacao4", "NFeConsultaProtocolo4",
            "NFeDistribuicaoDFe", "CadConsultaCadastro4"
        };
        private readonly Store _store;
        private readonly ConsultaCadastro _cadastro;

        public NFeServices(Store store, ConsultaCadastro cadastro)
        {
            _store = store;
            _cadastro = cadastro;
        }

        /// <summary>servico: the last segment of the path (any case, without ".asmx").</summary>
        public Resposta Handle(string servico, string body)
        {
            servico = Nomes.FirstOrDefault(n => string.Equals(n, servico, StringComparison.OrdinalIgnoreCase)) ?? servico;
            var conteudo = Soap.Conteudo(body);
            bool soap11 = conteudo.Parent.Name.Namespace == Soap.S11;
            var msg = conteudo.DescendantsAndSelf().FirstOrDefault(e => e.Name.LocalName == "nfeDadosMsg");
            if (msg == null)
                return Soap.Falha12("Esperado nfeDadosMsg, recebido " + conteudo.Name.LocalName);
            var dados = msg.Elements().FirstOrDefault();
            if (dados == null) return Soap.Falha12("nfeDadosMsg vazio");

            XElement retorno;
            lock (_store.Trava)
            {
                switch (servico)
                {
                    case "NFeStatusServico4": retorno = Status(dados); break;
                    case "NFeAutorizacao4": retorno = Autorizacao(dados); break;
                    case "NFeRecepcaoEvento4": retorno = Evento(dados); break;
                    case "NFeInutilizacao4": retorno = Inutilizacao(dados); break;
                    case "NFeConsultaProtocolo4": retorno = Consulta(dados); break;
                    case "NFeDistribuicaoDFe": retorno = Distribuicao(dados); break;
                    case "CadConsultaCadastro4": retorno = _cadastro.Consulta(dados); break;
                    default: return Soap.Falha12("Servico " + servico + " nao disponivel nesta replica local da SEFAZ");
                }
            }
            XNamespace wsdl = "http://www.portalfiscal.inf.br/nfe/wsdl/" + servico;
            // The distribution service wraps its message (nfeDistDFeInteresse / ...Result); the 4.00
            // services answer in nfeResultMsg. The answer uses the SOAP version of the request.
            var resposta = conteudo.Name.LocalName == "nfeDadosMsg"
                ? new XElement(wsdl + "nfeResultMsg", retorno)
                : new XElement(wsdl + (conteudo.Name.LocalName + "Response"), new XElement(wsdl + (conteudo.Name.LocalName + "Result"), retorno));
            return soap11 ? Soap.Envelope11(resposta) : Soap.Envelope12(resposta);
        }

        internal static string V(XElement e, string nome)
        {
            if (e == null) return "";
            var d = e.Descendants().FirstOrDefault(x => x.Name.LocalName == nome);
            return d == null ? "" : d.Value.Trim();
        }

        internal static string Agora()
        {
            return DateTimeOffset.UtcNow.ToOffset(TimeSpan.FromHours(-3)).ToString("yyyy-MM-ddTHH:mm:sszzz", CultureInfo.InvariantCulture);
        }

        private XElement Status(XElement cons)
        {
            // In this stub, tMed is fixed at 1 and the answer is always 107. The real service
            // reports its measured average time and can answer 108 or 109 when it is out of
            // operation.
            return new XElement(N + "retConsStatServ", new XAttribute("versao", "4.00"),
                new XElement(N + "tpAmb", V(cons, "tpAmb")),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "cStat", "107"),
                new XElement(N + "xMotivo", "Servico em Operacao"),
                new XElement(N + "cUF", V(cons, "cUF")),
                new XElement(N + "dhRecbto", Agora()),
                new XElement(N + "tMed", "1"));
        }

        // ---------------------------------------------------------------- autorizacao

        private XElement Autorizacao(XElement envi)
        {
            // In this stub, every batch is processed at once and answered 104 with its protocols,
            // whatever indSinc says. The real 4.00 service answers an asynchronous batch with 103
            // and a receipt that is fetched through NFeRetAutorizacao4, a service this stub
            // answers only with a fault.
            string cUF = "";
            var protocolos = new System.Collections.Generic.List<XElement>();
            foreach (var nfe in envi.Elements(N + "NFe"))
            {
                var inf = nfe.Element(N + "infNFe");
                cUF = V(inf?.Element(N + "ide"), "cUF");
                protocolos.Add(AutorizaNota(nfe, inf));
            }
            var ret = new XElement(N + "retEnviNFe", new XAttribute("versao", "4.00"),
                new XElement(N + "tpAmb", V(envi, "tpAmb")),
                new XElement(N + "verAplic", VerAplic));
            if (protocolos.Count == 0)
            {
                ret.Add(new XElement(N + "cStat", "225"), new XElement(N + "xMotivo", "Rejeicao: Falha no Schema XML do lote de NFe"),
                    new XElement(N + "cUF", cUF), new XElement(N + "dhRecbto", Agora()));
                return ret;
            }
            ret.Add(new XElement(N + "cStat", "104"), new XElement(N + "xMotivo", "Lote processado"),
                new XElement(N + "cUF", cUF), new XElement(N + "dhRecbto", Agora()), protocolos);
            return ret;
        }

        private XElement AutorizaNota(XElement nfe, XElement inf)
        {
            string id = (string)inf?.Attribute("Id") ?? "";
            string chave = id.StartsWith("NFe") ? id.Substring(3) : id;
            var ide = inf?.Element(N + "ide");
            string tpAmb = V(ide, "tpAmb");
            string cUF = V(ide, "cUF");

            string cStat, xMotivo;
            string nProt = null;
            XElement existente;
            // This stub only checks that a Signature element is present. The real service also
            // verifies the signature and certificate and validates the whole note against the
            // schema, so it rejects many notes that pass here.
            if (inf == null || nfe.Element(Ds + "Signature") == null)
            {
                cStat = "225"; xMotivo = "Rejeicao: Falha no Schema XML da NFe";
            }
            else if (chave.Length != 44 || chave != ChaveCalculada(inf))
            {
                cStat = "502"; xMotivo = "Rejeicao: Erro na Chave de Acesso - Campo Id nao corresponde a concatenacao dos campos correspondentes";
            }
            else if (!TotalConfere(inf))
            {
                cStat = "564"; xMotivo = "Rejeicao: Total do Produto / Servico difere do somatorio dos itens";
            }
            else if ((existente = _store.Nota(chave)) != null)
            {
                cStat = "204"; xMotivo = "Rejeicao: Duplicidade de NF-e [nProt:" + V(existente.Element(N + "protNFe"), "nProt") + "]";
            }
            else if ((existente = MesmoNumero(chave)) != null)
            {
                cStat = "539"; xMotivo = "Rejeicao: Duplicidade de NF-e com diferenca na Chave de Acesso [chNFe:" +
                    V(existente.Element(N + "protNFe"), "chNFe") + "]";
            }
            else if (NumeroInutilizado(chave))
            {
                cStat = "206"; xMotivo = "Rejeicao: NF-e ja esta inutilizada na Base de dados da SEFAZ";
            }
            else
            {
                cStat = "100"; xMotivo = "Autorizado o uso da NF-e";
                nProt = _store.Protocolo(cUF);
            }

            var infProt = new XElement(N + "infProt",
                new XElement(N + "tpAmb", tpAmb),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "chNFe", chave),
                new XElement(N + "dhRecbto", Agora()));
            if (nProt != null)
            {
                infProt.Add(new XAttribute("Id", "ID" + nProt), new XElement(N + "nProt", nProt));
                string dig = V(nfe.Element(Ds + "Signature"), "DigestValue");
                if (dig.Length > 0) infProt.Add(new XElement(N + "digVal", dig));
            }
            infProt.Add(new XElement(N + "cStat", cStat), new XElement(N + "xMotivo", xMotivo));
            var prot = new XElement(N + "protNFe", new XAttribute("versao", "4.00"), infProt);
            if (nProt != null)
                _store.Grava(chave, new XElement("registro", new XElement(nfe), new XElement(prot), new XElement("eventos")));
            return prot;
        }

        /// <summary>Access key built from ide and emit, with its check digit (modulo 11).</summary>
        private static string ChaveCalculada(XElement inf)
        {
            var ide = inf.Element(N + "ide");
            var emit = inf.Element(N + "emit");
            string dh = V(ide, "dhEmi");
            if (dh.Length < 7) return "";
            string doc = V(emit, "CNPJ");
            if (doc.Length == 0) doc = V(emit, "CPF");
            string base43 = V(ide, "cUF").PadLeft(2, '0') + dh.Substring(2, 2) + dh.Substring(5, 2) + doc.PadLeft(14, '0') +
                V(ide, "mod").PadLeft(2, '0') + V(ide, "serie").PadLeft(3, '0') + V(ide, "nNF").PadLeft(9, '0') +
                V(ide, "tpEmis") + V(ide, "cNF").PadLeft(8, '0');
            if (base43.Length != 43) return "";
            return base43 + DigitoVerificador(base43);
        }

        public static int DigitoVerificador(string base43)
        {
            int soma = 0, peso = 2;
            for (int i = base43.Length - 1; i >= 0; i--)
            {
                soma += (base43[i] - '0') * peso;
                peso = peso == 9 ? 2 : peso + 1;
            }
            int dv = 11 - soma % 11;
            return dv >= 10 ? 0 : dv;
        }

        private static bool TotalConfere(XElement inf)
        {
            var tot = inf.Element(N + "total")?.Element(N + "ICMSTot");
            if (tot == null) return false;
            decimal soma = 0;
            foreach (var prod in inf.Elements(N + "det").Select(d => d.Element(N + "prod")))
                soma += Dec(V(prod, "vProd"));
            return Math.Abs(soma - Dec(V(tot, "vProd"))) < 0.01m;
        }

        private static decimal Dec(string s)
        {
            decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out var d);
            return d;
        }

        /// <summary>An authorised note of the same emitter, model, series and number under another key.</summary>
        private XElement MesmoNumero(string chave)
        {
            string numero = chave.Substring(6, 28);   // CNPJ, mod, serie, nNF
            return _store.Notas().FirstOrDefault(r =>
            {
                string outra = V(r.Element(N + "protNFe"), "chNFe");
                return outra.Length == 44 && outra != chave && outra.Substring(6, 28) == numero;
            });
        }

        private bool NumeroInutilizado(string chave)
        {
            string cnpj = chave.Substring(6, 14), mod = chave.Substring(20, 2);
            int serie = int.Parse(chave.Substring(22, 3)), nNF = int.Parse(chave.Substring(25, 9));
            return _store.Inutilizacoes().Any(r => Cobre(r, cnpj, mod, serie, nNF, nNF));
        }

        private static bool Cobre(XElement inut, string cnpj, string mod, int serie, int ini, int fin)
        {
            int s, a, b;
            if (V(inut, "CNPJ").PadLeft(14, '0') != cnpj || V(inut, "mod") != mod) return false;
            if (!int.TryParse(V(inut, "serie"), out s) || s != serie) return false;
            if (!int.TryParse(V(inut, "nNFIni"), out a) || !int.TryParse(V(inut, "nNFFin"), out b)) return false;
            return ini <= b && fin >= a;
        }

        // ---------------------------------------------------------------- eventos

        private XElement Evento(XElement env)
        {
            string cOrgao = "", tpAmb = "";
            var retornos = new System.Collections.Generic.List<XElement>();
            foreach (var ev in env.Elements(N + "evento"))
            {
                var inf = ev.Element(N + "infEvento");
                cOrgao = V(inf, "cOrgao"); tpAmb = V(inf, "tpAmb");
                retornos.Add(RegistraEvento(ev, inf));
            }
            return new XElement(N + "retEnvEvento", new XAttribute("versao", "1.00"),
                new XElement(N + "idLote", V(env, "idLote")),
                new XElement(N + "tpAmb", tpAmb),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "cOrgao", cOrgao),
                new XElement(N + "cStat", retornos.Count > 0 ? "128" : "225"),
                new XElement(N + "xMotivo", retornos.Count > 0 ? "Lote de Evento Processado" : "Rejeicao: Falha no Schema XML"),
                retornos);
        }

        private XElement RegistraEvento(XElement ev, XElement inf)
        {
            string chave = V(inf, "chNFe");
            string tpEvento = V(inf, "tpEvento");
            string nSeq = V(inf, "nSeqEvento");
            var nota = chave.Length == 44 ? _store.Nota(chave) : null;
            bool manifesto = tpEvento == "210200" || tpEvento == "210210" || tpEvento == "210220" || tpEvento == "210240";
            string xEvento = Descricao(tpEvento);

            string cStat, xMotivo;
            string nProt = null;
            var eventos = nota?.Element("eventos");
            bool cancelada = eventos != null && eventos.Elements().Any(p => V(p.Element(N + "retEvento"), "tpEvento") == "110111");
            if (nota == null && !manifesto)
            {
                cStat = "217"; xMotivo = "Rejeicao: NF-e nao consta na base de dados da SEFAZ";
            }
            else if (eventos != null && eventos.Elements().Any(p =>
                         V(p.Element(N + "retEvento"), "tpEvento") == tpEvento && V(p.Element(N + "retEvento"), "nSeqEvento") == nSeq))
            {
                cStat = "573"; xMotivo = "Rejeicao: Duplicidade de evento";
            }
            else if (cancelada && tpEvento != "110111")
            {
                cStat = "218"; xMotivo = "Rejeicao: NF-e ja esta cancelada na base de dados da SEFAZ";
            }
            else if (tpEvento == "110111" && cancelada)
            {
                cStat = "573"; xMotivo = "Rejeicao: Duplicidade de evento";
            }
            else if (tpEvento == "110111" && V(inf.Element(N + "detEvento"), "nProt") != V(nota.Element(N + "protNFe"), "nProt"))
            {
                cStat = "222"; xMotivo = "Rejeicao: Protocolo de Autorizacao de Uso difere do cadastrado";
            }
            else
            {
                cStat = "135"; xMotivo = "Evento registrado e vinculado a NF-e";
                nProt = _store.Protocolo(chave.Length >= 2 ? chave.Substring(0, 2) : "91");
            }

            var infRet = new XElement(N + "infEvento",
                new XElement(N + "tpAmb", V(inf, "tpAmb")),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "cOrgao", V(inf, "cOrgao")),
                new XElement(N + "cStat", cStat),
                new XElement(N + "xMotivo", xMotivo),
                new XElement(N + "chNFe", chave),
                new XElement(N + "tpEvento", tpEvento),
                new XElement(N + "xEvento", xEvento),
                new XElement(N + "nSeqEvento", nSeq),
                new XElement(N + "dhRegEvento", Agora()));
            if (nProt != null)
            {
                infRet.SetAttributeValue("Id", "ID" + nProt);
                infRet.Add(new XElement(N + "nProt", nProt));
            }
            var ret = new XElement(N + "retEvento", new XAttribute("versao", "1.00"), infRet);
            if (nProt != null && nota != null)
            {
                eventos.Add(new XElement(N + "procEventoNFe", new XAttribute("versao", "1.00"), new XElement(ev), new XElement(ret)));
                _store.Grava(chave, nota);
            }
            return ret;
        }

        private static string Descricao(string tpEvento)
        {
            switch (tpEvento)
            {
                case "110111": return "Cancelamento registrado";
                case "110110": return "Carta de Correcao registrada";
                case "210200": return "Confirmacao da Operacao registrada";
                case "210210": return "Ciencia da Operacao registrada";
                case "210220": return "Desconhecimento da Operacao registrado";
                case "210240": return "Operacao nao Realizada registrada";
                default: return "Evento registrado";
            }
        }

        // ---------------------------------------------------------------- inutilizacao

        private XElement Inutilizacao(XElement inut)
        {
            var inf = inut.Element(N + "infInut");
            string cnpj = V(inf, "CNPJ").PadLeft(14, '0'), mod = V(inf, "mod");
            int serie, ini, fin;
            int.TryParse(V(inf, "serie"), out serie);
            int.TryParse(V(inf, "nNFIni"), out ini);
            int.TryParse(V(inf, "nNFFin"), out fin);

            string cStat, xMotivo;
            string nProt = null;
            bool usado = _store.Notas().Any(r =>
            {
                string c = V(r.Element(N + "protNFe"), "chNFe");
                if (c.Length != 44 || c.Substring(6, 14) != cnpj || c.Substring(20, 2) != mod) return false;
                int s = int.Parse(c.Substring(22, 3)), n = int.Parse(c.Substring(25, 9));
                return s == serie && n >= ini && n <= fin;
            });
            if (usado)
            {
                cStat = "241"; xMotivo = "Rejeicao: Um numero da faixa ja foi utilizado";
            }
            else if (_store.Inutilizacoes().Any(r => Cobre(r, cnpj, mod, serie, ini, fin)))
            {
                cStat = "256"; xMotivo = "Rejeicao: Uma NF-e da faixa ja esta inutilizada na Base de dados da SEFAZ";
            }
            else
            {
                cStat = "102"; xMotivo = "Inutilizacao de numero homologado";
                nProt = _store.Protocolo(V(inf, "cUF"));
            }

            var infRet = new XElement(N + "infInut",
                new XElement(N + "tpAmb", V(inf, "tpAmb")),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "cStat", cStat),
                new XElement(N + "xMotivo", xMotivo),
                new XElement(N + "cUF", V(inf, "cUF")),
                new XElement(N + "ano", V(inf, "ano")),
                new XElement(N + "CNPJ", V(inf, "CNPJ")),
                new XElement(N + "mod", mod),
                new XElement(N + "serie", V(inf, "serie")),
                new XElement(N + "nNFIni", V(inf, "nNFIni")),
                new XElement(N + "nNFFin", V(inf, "nNFFin")),
                new XElement(N + "dhRecbto", Agora()));
            if (nProt != null)
            {
                infRet.SetAttributeValue("Id", "ID" + nProt);
                infRet.Add(new XElement(N + "nProt", nProt));
                _store.GravaInutilizacao(nProt, new XElement(inf));
            }
            return new XElement(N + "retInutNFe", new XAttribute("versao", "4.00"), infRet);
        }

        // ---------------------------------------------------------------- distribuicao DFe

        /// <summary>
        /// The notes recorded here whose recipient (dest) is the CNPJ asked, as procNFe documents, by
        /// their NSU: after ultNSU (distNSU), one NSU (consNSU) or one key (consChNFe). docZip = base64
        /// of the gzipped nfeProc. A note gets its NSU (kept in its record) at the first distribution
        /// after its authorisation, in the order authorised, following the highest NSU the data folder
        /// holds, so the numbering carries on after a restart.
        /// </summary>
        private XElement Distribuicao(XElement dist)
        {
            var todas = _store.Notas().ToList();
            long proximo = todas.Select(r => (long?)r.Attribute("NSU") ?? 0).DefaultIfEmpty(0).Max();
            foreach (var r in todas.Where(r => r.Attribute("NSU") == null).OrderBy(r => Sequencia(V(r.Element(N + "protNFe"), "nProt"))))
            {
                r.SetAttributeValue("NSU", ++proximo);
                _store.Grava(V(r.Element(N + "protNFe"), "chNFe"), r);
            }
            string cnpj = V(dist, "CNPJ"), cpf = V(dist, "CPF");
            string doc = cnpj.Length > 0 ? cnpj : cpf;
            var notas = todas
                .Where(r => { var dest = r.Element(N + "NFe")?.Element(N + "infNFe")?.Element(N + "dest"); string d = V(dest, "CNPJ"); if (d.Length == 0) d = V(dest, "CPF"); return d.Length > 0 && d == doc; })
                .OrderBy(r => (long)r.Attribute("NSU"))
                .ToList();
            long max = notas.Count > 0 ? (long)notas.Last().Attribute("NSU") : 0;
            var escolhidos = new System.Collections.Generic.List<Tuple<long, XElement>>();
            string ult = V(dist.Element(N + "distNSU"), "ultNSU"), nsu = V(dist.Element(N + "consNSU"), "NSU"), ch = V(dist.Element(N + "consChNFe"), "chNFe");
            long n;
            for (int i = 0; i < notas.Count; i++)
            {
                long este = (long)notas[i].Attribute("NSU");
                if (dist.Element(N + "distNSU") != null && long.TryParse(ult, out n) && este > n && escolhidos.Count < 50) escolhidos.Add(Tuple.Create(este, notas[i]));
                else if (nsu.Length > 0 && long.TryParse(nsu, out n) && este == n) escolhidos.Add(Tuple.Create(este, notas[i]));
                else if (ch.Length > 0 && V(notas[i].Element(N + "protNFe"), "chNFe") == ch) escolhidos.Add(Tuple.Create(este, notas[i]));
            }
            long ultimo = escolhidos.Count > 0 ? escolhidos.Last().Item1 : (long.TryParse(ult, out n) ? Math.Min(n, max) : max);
            var ret = new XElement(N + "retDistDFeInt", new XAttribute("versao", "1.01"),
                new XElement(N + "tpAmb", V(dist, "tpAmb")),
                new XElement(N + "verAplic", VerAplic),
                new XElement(N + "cStat", escolhidos.Count > 0 ? "138" : "137"),
                new XElement(N + "xMotivo", escolhidos.Count > 0 ? "Documento localizado" : "Nenhum documento localizado"),
                new XElement(N + "dhResp", Agora()),
                new XElement(N + "ultNSU", ultimo.ToString("D15")),
                new XElement(N + "maxNSU", max.ToString("D15")));
            // In this stub, the recipient gets the full procNFe from its first query, and no
            // events are distributed. The real service gives a recipient only the summary (resNFe)
            // until a manifestation such as Ciencia da Operacao is registered, and it also
            // distributes events.
            if (escolhidos.Count > 0)
                ret.Add(new XElement(N + "loteDistDFeInt", escolhidos.Select(t => new XElement(N + "docZip",
                    new XAttribute("NSU", t.Item1.ToString("D15")), new XAttribute("schema", "procNFe_v4.00.xsd"),
                    Gzip64(new XElement(N + "nfeProc", new XAttribute("versao", "4.00"),
                        new XElement(t.Item2.Element(N + "NFe")), new XElement(t.Item2.Element(N + "protNFe"))))))));
            return ret;
        }

        /// <summary>The sequence of a protocol (its last 10 digits; Store.Protocolo), whatever its state and year.</summary>
        private static string Sequencia(string nProt)
        {
            return nProt.Length > 10 ? nProt.Substring(nProt.Length - 10) : nProt;
        }

        private static string Gzip64(XElement xml)
        {
            var bytes = System.Text.Encoding.UTF8.GetBytes(xml.ToString(SaveOptions.DisableFormatting));
            using (var ms = new System.IO.MemoryStream())
            {
                using (var gz = new System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress))
                    gz.Write(bytes, 0, bytes.Length);
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        // ---------------------------------------------------------------- consulta

        private XElement Consulta(XElement cons)
        {
            string chave = V(cons, "chNFe");
            var ret = new XElement(N + "retConsSitNFe", new XAttribute("versao", "4.00"),
                new XElement(N + "tpAmb", V(cons, "tpAmb")),
                new XElement(N + "verAplic", VerAplic));
            var nota = chave.Length == 44 ? _store.Nota(chave) : null;
            if (nota == null)
            {
                ret.Add(new XElement(N + "cStat", "217"), new XElement(N + "xMotivo", "Rejeicao: NF-e nao consta na base de dados da SEFAZ"),
                    new XElement(N + "cUF", chave.Length >= 2 ? chave.Substring(0, 2) : ""), new XElement(N + "dhRecbto", Agora()),
                    new XElement(N + "chNFe", chave));
                return ret;
            }
            var eventos = nota.Element("eventos").Elements().ToList();
            bool cancelada = eventos.Any(p => V(p.Element(N + "retEvento"), "tpEvento") == "110111");
            ret.Add(new XElement(N + "cStat", cancelada ? "101" : "100"),
                new XElement(N + "xMotivo", cancelada ? "Cancelamento de NF-e homologado" : "Autorizado o uso da NF-e"),
                new XElement(N + "cUF", chave.Substring(0, 2)),
                new XElement(N + "dhRecbto", Agora()),
                new XElement(N + "chNFe", chave),
                new XElement(nota.Element(N + "protNFe")),
                eventos.Select(e => new XElement(e)));
            return ret;
        }
    }
}
