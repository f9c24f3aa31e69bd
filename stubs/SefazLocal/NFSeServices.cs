// Stand-in, not the real service: the national NFS-e calls of ComunicaoSefaz TransmissaoNFSe (ADN parametrizacao and
// Sefin Nacional), answered on this machine from what is sent and from the NFS-e this replacement recorded
// (data folder, nfse/<key>.xml). The environment is the host's: *.producaorestrita.* is restricted
// production (tpAmb 2), the others production (tpAmb 1).
//  GET  /parametrizacao/<IBGE>/convenio          -> parametrosConvenio of a joined municipality (every
//                                                   code whose IBGE check digit holds), or 404
//  GET  /parametrizacao/<IBGE>/<cServ>/<date>/aliquota -> aliquotas{cServ: [{Aliq}]} from the rate table
//                                                   (Tabelas/AliquotaIss.csv), or 404
//  POST /SefinNacional/nfse {"dpsXmlGZipB64"}   -> 201 with nfseXmlGZipB64: the NFS-e built from the DPS,
//                                                   numbered per emitter (nNFSe) and in the national base
//                                                   (nDFSe), with its 50-digit key; or 400 with erros
//                                                   (not gzip+base64, unsigned, Id not matching the DPS,
//                                                   environment of another host, DPS already received)
//  POST /SefinNacional/nfse/<key>/eventos {"pedidoRegistroEventoXmlGZipB64"} -> 201 with eventoXmlGZipB64:
//                                                   the cancellation (e101101) registered for a NFS-e recorded
//                                                   here; or 400/404 with erros (unsigned, key differs from the
//                                                   path, unknown NFS-e, already cancelled, other event)
// The error codes and texts are this replacement's.
using System;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class NFSeServices
    {
        private static readonly XNamespace S = "http://www.sped.fazenda.gov.br/nfse";
        private static readonly XNamespace Ds = "http://www.w3.org/2000/09/xmldsig#";
        private const string VerAplic = "SefazLocal_1.0";
        private readonly Store _store;
        private readonly string _cadastro, _ceps, _aliquotas;

        public NFSeServices(Store store, string cadastro, string ceps, string aliquotas)
        {
            _store = store;
            _cadastro = cadastro;
            _ceps = ceps;
            _aliquotas = aliquotas;
        }

        /// <summary>partes: the path's segments, starting with "parametrizacao".</summary>
        public Resposta Parametrizacao(string[] partes)
        {
            string ibge = partes.Length > 1 ? partes[1] : "";
            if (!MunicipioValido(ibge))
                return Ibpt.Json(404, "{\"mensagem\":\"Municipio " + Ibpt.Texto(ibge) + " nao encontrado\"}");
            // Every municipality that passes the check digit gets the same fixed parameters,
            // whereas the real ADN answers each municipality's own convenio.
            if (partes.Length == 3 && partes[2] == "convenio")
                return Ibpt.Json(200, "{\"parametrosConvenio\":{\"aderenteAmbienteNacional\":true,\"aderenteEmissorNacional\":true," +
                    "\"situacaoEmissaoPadraoContribuintesRFB\":1,\"aderenteMAN\":true,\"permiteAproveitametoDeCreditos\":false},\"mensagem\":null}");
            if (partes.Length == 5 && partes[4] == "aliquota")
            {
                string aliq = Aliquota(ibge, partes[2]);
                if (aliq == null)
                    return Ibpt.Json(404, "{\"mensagem\":\"Aliquota do servico " + Ibpt.Texto(partes[2]) + " nao parametrizada no municipio " + ibge + "\"}");
                return Ibpt.Json(200, "{\"aliquotas\":{\"" + Ibpt.Texto(partes[2]) + "\":[{\"Incidencia\":\"" + ibge + "\",\"Aliq\":" + aliq +
                    ",\"DtIni\":\"" + Ibpt.Texto(partes[3]) + "T00:00:00\",\"DtFim\":null}]},\"mensagem\":null}");
            }
            return Ibpt.Json(404, "{\"mensagem\":\"Recurso nao disponivel nesta replica local\"}");
        }

        /// <summary>partes: the path's segments after "SefinNacional" ("nfse" or "nfse", key, "eventos").</summary>
        public Resposta Sefin(Uri url, string[] partes, string body)
        {
            string tpAmb = url.Host.Contains("producaorestrita") ? "2" : "1";
            lock (_store.Trava)
            {
                if (partes.Length == 1) return Dps(tpAmb, Campo(body, "dpsXmlGZipB64"));
                if (partes.Length == 3 && partes[2] == "eventos") return Evento(tpAmb, partes[1], Campo(body, "pedidoRegistroEventoXmlGZipB64"));
            }
            return Erro(404, "E9999", "Recurso nao disponivel nesta replica local");
        }

        // ---------------------------------------------------------------- DPS -> NFS-e

        private Resposta Dps(string tpAmbHost, string dados)
        {
            XElement dps = Xml(dados);
            if (dps == null) return Erro(400, "E0001", "Falha na descompactacao ou na leitura do XML da DPS (dpsXmlGZipB64)");
            var inf = dps.Element(S + "infDPS");
            // The DPS is only required to carry a ds:Signature element. The real Sefin Nacional
            // verifies that signature and validates the DPS against its schema; this stub does
            // neither.
            if (dps.Name != S + "DPS" || inf == null || dps.Element(Ds + "Signature") == null)
                return Erro(400, "E0002", "DPS fora do leiaute ou sem assinatura");
            var prest = inf.Element(S + "prest");
            string cnpj = V(prest, "CNPJ"), cpf = V(prest, "CPF");
            string doc = cnpj.Length > 0 ? cnpj : cpf;
            string cLocEmi = V(inf, "cLocEmi");
            string id = (string)inf.Attribute("Id") ?? "";
            string esperado = "DPS" + cLocEmi + (cnpj.Length > 0 ? "2" : "1") + doc.PadLeft(14, '0') +
                V(inf, "serie").PadLeft(5, '0') + V(inf, "nDPS").PadLeft(15, '0');
            if (id != esperado)
                return Erro(400, "E0003", "Id da DPS nao corresponde a concatenacao dos campos correspondentes (" + esperado + ")");
            if (V(inf, "tpAmb") != tpAmbHost)
                return Erro(400, "E0004", "Ambiente da DPS (tpAmb " + V(inf, "tpAmb") + ") diferente do ambiente do servico (" + tpAmbHost + ")");
            var notas = _store.Nfses().ToList();
            var repetida = notas.FirstOrDefault(r => (string)r.Descendants(S + "infDPS").First().Attribute("Id") == id);
            if (repetida != null)
                return Erro(400, "E0005", "DPS ja recebida, NFS-e " + Chave(repetida));

            long nNFSe = notas.Count(r => V(r.Descendants(S + "emit").First(), cnpj.Length > 0 ? "CNPJ" : "CPF") == doc) + 1;
            long nDFSe = _store.Sequencia("nfse-ndfe.txt");
            string dhProc = NFeServices.Agora();
            string base49 = cLocEmi + "2" + (cnpj.Length > 0 ? "2" : "1") + doc.PadLeft(14, '0') + nNFSe.ToString("D13") +
                dhProc.Substring(2, 2) + dhProc.Substring(5, 2) + nDFSe.ToString("D9");
            string chave = base49 + NFeServices.DigitoVerificador(base49);

            var serv = inf.Element(S + "serv");
            string cLocPrestacao = V(serv?.Element(S + "locPrest"), "cLocPrestacao");
            var valores = inf.Element(S + "valores");
            decimal vServ = Dec(V(valores?.Element(S + "vServPrest"), "vServ"));
            decimal vRet = Dec(V(valores?.Element(S + "trib")?.Element(S + "tribFed"), "vRetCP"));
            string pAliq = V(valores?.Element(S + "trib")?.Element(S + "tribMun"), "pAliq");
            string cTribNac = V(serv?.Element(S + "cServ"), "cTribNac");
            if (pAliq.Length == 0 && cTribNac.Length >= 6)
                pAliq = Aliquota(cLocPrestacao, cTribNac.Substring(0, 2) + "." + cTribNac.Substring(2, 2) + "." + cTribNac.Substring(4, 2) + ".000") ?? "";
            var registro = Cadastro(doc);
            var ender = registro?.Element("ender");
            var emit = new XElement(S + "emit", new XElement(S + (cnpj.Length > 0 ? "CNPJ" : "CPF"), doc),
                new XElement(S + "xNome", registro == null ? doc : V(registro, "xNome")),
                new XElement(S + "enderNac", new XElement(S + "xLgr", V(ender, "xLgr")), new XElement(S + "nro", V(ender, "nro")),
                    new XElement(S + "xBairro", V(ender, "xBairro")), new XElement(S + "cMun", V(ender, "cMun")),
                    new XElement(S + "UF", V(registro, "UF")), new XElement(S + "CEP", V(ender, "CEP"))));
            if (V(prest, "fone").Length > 0) emit.Add(new XElement(S + "fone", V(prest, "fone")));
            if (V(prest, "email").Length > 0) emit.Add(new XElement(S + "email", V(prest, "email")));
            var vals = new XElement(S + "valores", new XElement(S + "vBC", F(vServ)));
            if (pAliq.Length > 0)
                vals.Add(new XElement(S + "pAliqAplic", F(Dec(pAliq))), new XElement(S + "vISSQN", F(Math.Round(vServ * Dec(pAliq) / 100m, 2))));
            if (vRet > 0) vals.Add(new XElement(S + "vTotalRet", F(vRet)));
            vals.Add(new XElement(S + "vLiq", F(vServ - vRet)));

            var nfse = new XElement(S + "NFSe", new XAttribute("versao", "1.01"),
                new XElement(S + "infNFSe", new XAttribute("Id", "NFS" + chave),
                    new XElement(S + "xLocEmi", Municipio(cLocEmi)),
                    new XElement(S + "xLocPrestacao", Municipio(cLocPrestacao)),
                    new XElement(S + "nNFSe", nNFSe),
                    new XElement(S + "cLocIncid", cLocPrestacao),
                    new XElement(S + "xLocIncid", Municipio(cLocPrestacao)),
                    new XElement(S + "xTribNac", V(serv?.Element(S + "cServ"), "xDescServ")),
                    new XElement(S + "verAplic", VerAplic),
                    new XElement(S + "ambGer", "2"),
                    new XElement(S + "tpEmis", "1"),
                    new XElement(S + "cStat", "100"),
                    new XElement(S + "dhProc", dhProc),
                    new XElement(S + "nDFSe", nDFSe),
                    emit, vals, new XElement(dps)));
            _store.GravaNfse(chave, new XElement("registro", nfse, new XElement("eventos")));
            return Ibpt.Json(201, "{\"tipoAmbiente\":" + tpAmbHost + ",\"versaoAplicativo\":\"" + VerAplic + "\",\"dataHoraProcessamento\":\"" + dhProc +
                "\",\"idDps\":\"" + id + "\",\"chaveAcesso\":\"" + chave + "\",\"nfseXmlGZipB64\":\"" + Gzip64(nfse) + "\",\"alertas\":[]}");
        }

        // ---------------------------------------------------------------- eventos

        private Resposta Evento(string tpAmbHost, string chave, string dados)
        {
            XElement pedido = Xml(dados);
            if (pedido == null) return Erro(400, "E0001", "Falha na descompactacao ou na leitura do XML do evento (pedidoRegistroEventoXmlGZipB64)");
            var pedReg = pedido.DescendantsAndSelf(S + "pedRegEvento").FirstOrDefault();
            var inf = pedReg?.Element(S + "infPedReg");
            // Here too, a Signature element anywhere in the request is enough, and it is never
            // verified as the real service does.
            if (inf == null || !pedido.Descendants(Ds + "Signature").Any())
                return Erro(400, "E0002", "Pedido de registro de evento fora do leiaute ou sem assinatura");
            if (V(inf, "chNFSe") != chave)
                return Erro(400, "E0006", "Chave do evento (" + V(inf, "chNFSe") + ") diferente da chave do recurso (" + chave + ")");
            if (V(inf, "tpAmb") != tpAmbHost)
                return Erro(400, "E0004", "Ambiente do evento (tpAmb " + V(inf, "tpAmb") + ") diferente do ambiente do servico (" + tpAmbHost + ")");
            var registro = _store.Nfse(chave);
            if (registro == null) return Erro(404, "E0007", "NFS-e " + chave + " nao encontrada");
            var tipo = inf.Elements().FirstOrDefault(e => Regex.IsMatch(e.Name.LocalName, "^e[0-9]{6}$"));
            if (tipo == null || tipo.Name.LocalName != "e101101")
                return Erro(400, "E0008", "Evento " + (tipo == null ? "" : tipo.Name.LocalName.Substring(1)) + " nao disponivel nesta replica local");
            var eventos = registro.Element("eventos");
            if (eventos.Elements().Any(e => e.Descendants(S + "e101101").Any()))
                return Erro(400, "E0009", "NFS-e " + chave + " ja cancelada");

            string dhProc = NFeServices.Agora();
            int nSeq = eventos.Elements().Count() + 1;
            var evento = new XElement(S + "evento", new XAttribute("versao", "1.01"),
                new XElement(S + "infEvento", new XAttribute("Id", "EVT" + chave + "101101" + nSeq.ToString("D3")),
                    new XElement(S + "verAplic", VerAplic),
                    new XElement(S + "ambGer", "2"),
                    new XElement(S + "nSeqEvento", nSeq),
                    new XElement(S + "dhProc", dhProc),
                    new XElement(S + "nDFe", _store.Sequencia("nfse-ndfe.txt")),
                    new XElement(pedReg)));
            eventos.Add(evento);
            _store.GravaNfse(chave, registro);
            return Ibpt.Json(201, "{\"tipoAmbiente\":" + tpAmbHost + ",\"versaoAplicativo\":\"" + VerAplic + "\",\"dataHoraProcessamento\":\"" + dhProc +
                "\",\"eventoXmlGZipB64\":\"" + Gzip64(evento) + "\"}");
        }

        // ---------------------------------------------------------------- tables and helpers

        /// <summary>The IBGE municipality code: 7 digits, the last the check digit of the first six (weights 1,2,1,2,1,2; digits of each product summed).</summary>
        private static bool MunicipioValido(string ibge)
        {
            if (ibge.Length != 7 || !ibge.All(char.IsDigit)) return false;
            int soma = 0;
            for (int i = 0; i < 6; i++)
            {
                int p = (ibge[i] - '0') * (i % 2 == 0 ? 1 : 2);
                soma += p / 10 + p % 10;
            }
            return (10 - soma % 10) % 10 == ibge[6] - '0';
        }

        /// <summary>The municipality's rate for the service (cServ as 01.07.01.000), from the rate table; null when it has none.</summary>
        private string Aliquota(string ibge, string cServ)
        {
            if (!File.Exists(_aliquotas)) return null;
            var linha = File.ReadAllLines(_aliquotas, Encoding.UTF8).Where(l => !l.StartsWith("#")).Skip(1)
                .Select(l => l.Split(';')).FirstOrDefault(c => c.Length >= 3 && c[0].Trim() == ibge && c[1].Trim() == cServ);
            return linha?[2].Trim();
        }

        /// <summary>The name of a municipality, from the CEP table (Tabelas/Cep.csv); the code when it is not there.</summary>
        private string Municipio(string ibge)
        {
            var linha = File.Exists(_ceps)
                ? File.ReadAllLines(_ceps, Encoding.UTF8).Where(l => !l.StartsWith("#")).Skip(1)
                    .Select(l => l.Split(';')).FirstOrDefault(c => c.Length >= 6 && c[5].Trim() == ibge)
                : null;
            return linha == null ? ibge : linha[3].Trim();
        }

        /// <summary>The emitter's registration (Tabelas/Cadastro.xml) by CNPJ or CPF; null when absent.</summary>
        private XElement Cadastro(string doc)
        {
            return File.Exists(_cadastro)
                ? XElement.Load(_cadastro).Elements("infCad").FirstOrDefault(c => ((string)c.Element("CNPJ") ?? (string)c.Element("CPF") ?? "").Trim() == doc)
                : null;
        }

        private static string Chave(XElement registro)
        {
            return ((string)registro.Descendants(S + "infNFSe").First().Attribute("Id")).Substring(3);
        }

        private static Resposta Erro(int status, string codigo, string descricao)
        {
            return Ibpt.Json(status, "{\"dataHoraProcessamento\":\"" + NFeServices.Agora() + "\",\"erros\":[{\"Codigo\":\"" + codigo +
                "\",\"Descricao\":\"" + Ibpt.Texto(descricao) + "\"}]}");
        }

        /// <summary>A string member of a JSON object (base64 here, so no escapes).</summary>
        private static string Campo(string json, string nome)
        {
            var m = Regex.Match(json ?? "", "\"" + nome + "\"\\s*:\\s*\"([^\"]*)\"");
            return m.Success ? m.Groups[1].Value : "";
        }

        /// <summary>The document of a base64 gzip; null when it is not one.</summary>
        private static XElement Xml(string dados)
        {
            try
            {
                using (var gz = new GZipStream(new MemoryStream(Convert.FromBase64String(dados)), CompressionMode.Decompress))
                using (var leitor = new StreamReader(gz, Encoding.UTF8))
                    return XElement.Parse(leitor.ReadToEnd());
            }
            catch (Exception)
            {
                return null;
            }
        }

        private static string Gzip64(XElement xml)
        {
            var bytes = Encoding.UTF8.GetBytes(xml.ToString(SaveOptions.DisableFormatting));
            using (var ms = new MemoryStream())
            {
                using (var gz = new GZipStream(ms, CompressionMode.Compress))
                    gz.Write(bytes, 0, bytes.Length);
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        private static string V(XElement e, string nome)
        {
            return NFeServices.V(e, nome);
        }

        private static decimal Dec(string s)
        {
            decimal d;
            decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out d);
            return d;
        }

        private static string F(decimal d)
        {
            return d.ToString("0.00", CultureInfo.InvariantCulture);
        }
    }
}
