// Stand-in, not the real service: the MDF-e 3.00 services of the local SEFAZ replacement (SVRS).
// Each answer follows from the request and from the MDF-e this replacement recorded before:
//  MDFeRecepcaoSinc    mdfeDadosMsg = base64(gzip(MDFe)) -> mdfeRecepcaoResult/retMDFe with protMDFe:
//                      100 and a protocol, or the rejection the MDF-e leads to (data not gzip+base64,
//                      missing signature, key that does not match ide/emit, key already authorised,
//                      same emitter/model/series/number authorised under another key)
//  MDFeRecepcaoEvento  mdfeDadosMsg = eventoMDFe -> mdfeRecepcaoEventoResult/retEventoMDFe: 135 for
//                      cancelamento (110111), encerramento (110112) and inclusao de condutor (110114)
//                      of a MDF-e recorded in the same environment (tpAmb), or 217 (unknown), 218
//                      (cancelled), 609 (closed), 222 (protocol differs), 573 (event already
//                      registered), 215 (unsigned or another event type)
// The codes and texts of the rejections are this replacement's, after the NF-e ones.
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class MDFeServices
    {
        private static readonly XNamespace M = "http://www.portalfiscal.inf.br/mdfe";
        private static readonly XNamespace Ds = "http://www.w3.org/2000/09/xmldsig#";
        private const string VerAplic = "SefazLocal_1.0";
        private readonly Store _store;

        public MDFeServices(Store store)
        {
            _store = store;
        }

        /// <summary>servico: the last segment of the path (any case, without ".asmx").</summary>
        public Resposta Handle(string servico, string body)
        {
            var conteudo = Soap.Conteudo(body);
            var msg = conteudo.DescendantsAndSelf().FirstOrDefault(e => e.Name.LocalName == "mdfeDadosMsg");
            if (msg == null)
                return Soap.Falha12("Esperado mdfeDadosMsg, recebido " + conteudo.Name.LocalName);
            XElement retorno;
            string resultado;
            lock (_store.Trava)
            {
                if (string.Equals(servico, "MDFeRecepcaoSinc", StringComparison.OrdinalIgnoreCase))
                {
                    servico = "MDFeRecepcaoSinc";
                    resultado = "mdfeRecepcaoResult";
                    retorno = Recepcao(msg.Value.Trim());
                }
                else if (string.Equals(servico, "MDFeRecepcaoEvento", StringComparison.OrdinalIgnoreCase))
                {
                    servico = "MDFeRecepcaoEvento";
                    resultado = "mdfeRecepcaoEventoResult";
                    var ev = msg.Elements().FirstOrDefault();
                    if (ev == null) return Soap.Falha12("mdfeDadosMsg vazio");
                    retorno = Evento(ev);
                }
                else
                    return Soap.Falha12("Servico " + servico + " nao disponivel nesta replica local da SEFAZ");
            }
            XNamespace wsdl = "http://www.portalfiscal.inf.br/mdfe/wsdl/" + servico;
            return Soap.Envelope12(new XElement(wsdl + resultado, retorno));
        }

        private static string V(XElement e, string nome)
        {
            return NFeServices.V(e, nome);
        }

        // ---------------------------------------------------------------- recepcao

        private XElement Recepcao(string dados)
        {
            XElement mdfe = null;
            try
            {
                mdfe = XElement.Parse(Gunzip64(dados));
            }
            catch (Exception)
            {
            }
            var inf = mdfe?.Element(M + "infMDFe");
            var ide = inf?.Element(M + "ide");
            string id = (string)inf?.Attribute("Id") ?? "";
            string chave = id.StartsWith("MDFe") ? id.Substring(4) : id;
            string tpAmb = V(ide, "tpAmb"), cUF = V(ide, "cUF");

            string cStat, xMotivo;
            string nProt = null;
            XElement existente;
            if (mdfe == null)
            {
                cStat = "244"; xMotivo = "Rejeicao: Falha na descompactacao da area de dados";
            }
            else if (mdfe.Name != M + "MDFe" || inf == null || mdfe.Element(Ds + "Signature") == null)
            {
                cStat = "215"; xMotivo = "Rejeicao: Falha no schema XML";
            }
            else if (chave.Length != 44 || chave != ChaveCalculada(inf))
            {
                cStat = "502"; xMotivo = "Rejeicao: Erro na Chave de Acesso - Campo Id nao corresponde a concatenacao dos campos correspondentes";
            }
            else if ((existente = _store.Mdfe(chave)) != null)
            {
                cStat = "204"; xMotivo = "Rejeicao: Duplicidade de MDF-e [nProt:" + V(existente.Element(M + "protMDFe"), "nProt") + "]";
            }
            else if ((existente = MesmoNumero(chave)) != null)
            {
                cStat = "539"; xMotivo = "Rejeicao: Duplicidade de MDF-e com diferenca na Chave de Acesso [chMDFe:" +
                    V(existente.Element(M + "protMDFe"), "chMDFe") + "]";
            }
            else
            {
                cStat = "100"; xMotivo = "Autorizado o uso do MDF-e";
                nProt = _store.Protocolo(cUF);
            }

            var ret = new XElement(M + "retMDFe", new XAttribute("versao", "3.00"),
                new XElement(M + "tpAmb", tpAmb),
                new XElement(M + "cUF", cUF),
                new XElement(M + "verAplic", VerAplic),
                new XElement(M + "cStat", cStat),
                new XElement(M + "xMotivo", xMotivo));
            if (inf == null) return ret;

            var infProt = new XElement(M + "infProt",
                new XElement(M + "tpAmb", tpAmb),
                new XElement(M + "verAplic", VerAplic),
                new XElement(M + "chMDFe", chave),
                new XElement(M + "dhRecbto", NFeServices.Agora()));
            if (nProt != null)
            {
                infProt.Add(new XAttribute("Id", "MDFe" + nProt), new XElement(M + "nProt", nProt));
                string dig = V(mdfe.Element(Ds + "Signature"), "DigestValue");
                if (dig.Length > 0) infProt.Add(new XElement(M + "digVal", dig));
            }
            infProt.Add(new XElement(M + "cStat", cStat), new XElement(M + "xMotivo", xMotivo));
            var prot = new XElement(M + "protMDFe", new XAttribute("versao", "3.00"), infProt);
            if (nProt != null)
                _store.GravaMdfe(chave, new XElement("registro", new XElement(mdfe), new XElement(prot), new XElement("eventos")));
            ret.Add(prot);
            return ret;
        }

        private static string Gunzip64(string dados)
        {
            using (var gz = new GZipStream(new MemoryStream(Convert.FromBase64String(dados)), CompressionMode.Decompress))
            using (var leitor = new StreamReader(gz, Encoding.UTF8))
                return leitor.ReadToEnd();
        }

        /// <summary>Access key built from ide and emit (cUF, AAMM of dhEmi, CNPJ, mod, serie, nMDF, tpEmis, cMDF) with its check digit.</summary>
        private static string ChaveCalculada(XElement inf)
        {
            var ide = inf.Element(M + "ide");
            var emit = inf.Element(M + "emit");
            string dh = V(ide, "dhEmi");
            if (dh.Length < 7) return "";
            string doc = V(emit, "CNPJ");
            if (doc.Length == 0) doc = V(emit, "CPF");
            string base43 = V(ide, "cUF").PadLeft(2, '0') + dh.Substring(2, 2) + dh.Substring(5, 2) + doc.PadLeft(14, '0') +
                V(ide, "mod").PadLeft(2, '0') + V(ide, "serie").PadLeft(3, '0') + V(ide, "nMDF").PadLeft(9, '0') +
                V(ide, "tpEmis") + V(ide, "cMDF").PadLeft(8, '0');
            if (base43.Length != 43 || !base43.All(char.IsDigit)) return "";
            return base43 + NFeServices.DigitoVerificador(base43);
        }

        /// <summary>An authorised MDF-e of the same emitter, model, series and number under another key.</summary>
        private XElement MesmoNumero(string chave)
        {
            string numero = chave.Substring(6, 28);   // CNPJ, mod, serie, nMDF
            return _store.Mdfes().FirstOrDefault(r =>
            {
                string outra = V(r.Element(M + "protMDFe"), "chMDFe");
                return outra.Length == 44 && outra != chave && outra.Substring(6, 28) == numero;
            });
        }

        // ---------------------------------------------------------------- eventos

        private XElement Evento(XElement ev)
        {
            var inf = ev.Element(M + "infEvento");
            string chave = V(inf, "chMDFe");
            string tpEvento = V(inf, "tpEvento");
            string nSeq = V(inf, "nSeqEvento");
            string tpAmb = V(inf, "tpAmb");
            var det = inf?.Element(M + "detEvento");
            var mdfe = chave.Length == 44 ? _store.Mdfe(chave) : null;
            // A MDF-e authorised in the other environment is not in the base the event is sent to.
            if (mdfe != null && V(mdfe.Element(M + "protMDFe"), "tpAmb") != tpAmb) mdfe = null;
            var eventos = mdfe?.Element("eventos");
            Func<string, bool> registrado = tipo => eventos != null &&
                eventos.Elements().Any(p => V(p.Element(M + "retEventoMDFe"), "tpEvento") == tipo);

            string cStat, xMotivo;
            string nProt = null;
            // The event's signature is only required to exist, not verified as the real SEFAZ
            // does, and detEvento is never checked against the event's schema.
            if (ev.Name != M + "eventoMDFe" || inf == null || ev.Element(Ds + "Signature") == null ||
                (tpEvento != "110111" && tpEvento != "110112" && tpEvento != "110114"))
            {
                cStat = "215"; xMotivo = "Rejeicao: Falha no schema XML";
            }
            else if (mdfe == null)
            {
                cStat = "217"; xMotivo = "Rejeicao: MDF-e nao consta na base de dados da SEFAZ";
            }
            else if (eventos.Elements().Any(p => V(p.Element(M + "retEventoMDFe"), "tpEvento") == tpEvento &&
                                                 V(p.Element(M + "retEventoMDFe"), "nSeqEvento") == nSeq))
            {
                cStat = "573"; xMotivo = "Rejeicao: Duplicidade de evento";
            }
            else if (registrado("110111"))
            {
                cStat = "218"; xMotivo = "Rejeicao: MDF-e ja esta cancelado na base de dados da SEFAZ";
            }
            else if (registrado("110112"))
            {
                cStat = "609"; xMotivo = "Rejeicao: MDF-e ja esta encerrado na base de dados da SEFAZ";
            }
            else if (tpEvento != "110114" && V(det, "nProt") != V(mdfe.Element(M + "protMDFe"), "nProt"))
            {
                cStat = "222"; xMotivo = "Rejeicao: Protocolo de Autorizacao de Uso difere do cadastrado";
            }
            else
            {
                cStat = "135"; xMotivo = "Evento registrado e vinculado a MDF-e";
                nProt = _store.Protocolo(chave.Substring(0, 2));
            }

            var infRet = new XElement(M + "infEvento",
                new XElement(M + "tpAmb", tpAmb),
                new XElement(M + "verAplic", VerAplic),
                new XElement(M + "cOrgao", V(inf, "cOrgao")),
                new XElement(M + "cStat", cStat),
                new XElement(M + "xMotivo", xMotivo),
                new XElement(M + "chMDFe", chave),
                new XElement(M + "tpEvento", tpEvento),
                new XElement(M + "xEvento", Descricao(tpEvento)),
                new XElement(M + "nSeqEvento", nSeq),
                new XElement(M + "dhRegEvento", NFeServices.Agora()));
            if (nProt != null)
            {
                infRet.SetAttributeValue("Id", "ID" + nProt);
                infRet.Add(new XElement(M + "nProt", nProt));
            }
            var ret = new XElement(M + "retEventoMDFe", new XAttribute("versao", "3.00"), infRet);
            if (nProt != null)
            {
                eventos.Add(new XElement(M + "procEventoMDFe", new XAttribute("versao", "3.00"), new XElement(ev), new XElement(ret)));
                _store.GravaMdfe(chave, mdfe);
            }
            return ret;
        }

        private static string Descricao(string tpEvento)
        {
            switch (tpEvento)
            {
                case "110111": return "Cancelamento";
                case "110112": return "Encerramento";
                case "110114": return "Inclusao Condutor";
                default: return "Evento";
            }
        }
    }
}
