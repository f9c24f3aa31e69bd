// Stand-in, not the real program: a plain replacement for UniDANFE, the outside program the NF-e DANFE and the
// correction letter are printed with (Cytanex.NFE ImpressaoDANFE.GeraPeloUnidanfe starts unidanfe.exe from the C:\Unimake
// folder with the XML's path, then options such as "cancelada=1"). It reads that XML and writes, beside it, a text
// file named after the key: <key>-danfe.txt for a note (nfeProc or NFe: key, protocol, emitter, recipient, items,
// totals; marked cancelled with cancelada=1) and <key>-cce.txt for a correction letter (procEventoNFe 110110).
// Nothing is sent to a printer. Exit code 0 when the file is written, 1 otherwise (the reason on standard error).
//
//   unidanfe.exe <xml> [cancelada=1]
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace UniDanfe
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            // The path may hold spaces, which split it into several arguments; the options are name=value.
            bool cancelada = args.Any(a => a.Equals("cancelada=1", StringComparison.OrdinalIgnoreCase));
            string xml = string.Join(" ", args.Where(a => !a.Contains("=")));
            if (!File.Exists(xml))
            {
                Console.Error.WriteLine("unidanfe: XML not found: " + xml);
                return 1;
            }
            XElement raiz;
            using (Stream arquivo = File.OpenRead(xml)) raiz = XDocument.Load(arquivo).Root;   // by path, "C:\..." would be read as a URI
            string evento = V(raiz, "tpEvento");
            var texto = new StringBuilder();
            string chave, sufixo;
            if (raiz.Descendants().Any(e => e.Name.LocalName == "infNFe"))
            {
                chave = A(raiz, "infNFe", "Id").Replace("NFe", "");
                sufixo = "-danfe.txt";
                Danfe(raiz, chave, cancelada, texto);
            }
            else if (evento == "110110")
            {
                chave = V(raiz, "chNFe");
                sufixo = "-cce.txt";
                Carta(raiz, chave, texto);
            }
            else
            {
                Console.Error.WriteLine("unidanfe: neither a note nor a correction letter: " + xml);
                return 1;
            }
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(xml)), chave + sufixo), texto.ToString());
            return 0;
        }

        private static void Danfe(XElement raiz, string chave, bool cancelada, StringBuilder t)
        {
            t.AppendLine("DANFE - Documento Auxiliar da Nota Fiscal Eletrônica");
            if (cancelada) t.AppendLine("*** NF-e CANCELADA ***");
            t.AppendLine("Chave de acesso: " + chave);
            t.AppendLine("Protocolo de autorização: " + V(raiz, "nProt") + " " + V(raiz, "dhRecbto"));
            XElement ide = E(raiz, "ide");
            t.AppendLine("Número: " + V(ide, "nNF") + "  Série: " + V(ide, "serie") + "  Emissão: " + V(ide, "dhEmi") + "  Natureza: " + V(ide, "natOp"));
            Parte(t, "Emitente", E(raiz, "emit"));
            Parte(t, "Destinatário", E(raiz, "dest"));
            t.AppendLine("Itens:");
            foreach (XElement p in raiz.Descendants().Where(e => e.Name.LocalName == "prod"))
                t.AppendLine(string.Join(" | ", new[] { "cProd", "xProd", "NCM", "CFOP", "uCom", "qCom", "vUnCom", "vProd" }.Select(n => V(p, n))));
            XElement tot = E(raiz, "ICMSTot");
            t.AppendLine("Totais: Base ICMS " + V(tot, "vBC") + "  ICMS " + V(tot, "vICMS") + "  Produtos " + V(tot, "vProd") + "  Frete " + V(tot, "vFrete")
                + "  Seguro " + V(tot, "vSeg") + "  Desconto " + V(tot, "vDesc") + "  IPI " + V(tot, "vIPI") + "  Total da nota " + V(tot, "vNF"));
        }

        private static void Parte(StringBuilder t, string titulo, XElement e)
        {
            string documento = V(e, "CNPJ") != "" ? "CNPJ " + V(e, "CNPJ") : "CPF " + V(e, "CPF");
            t.AppendLine(titulo + ": " + V(e, "xNome") + "  " + documento + "  IE " + V(e, "IE"));
            t.AppendLine("  " + V(e, "xLgr") + ", " + V(e, "nro") + " - " + V(e, "xBairro") + " - " + V(e, "xMun") + "/" + V(e, "UF") + "  CEP " + V(e, "CEP"));
        }

        private static void Carta(XElement raiz, string chave, StringBuilder t)
        {
            t.AppendLine("CARTA DE CORREÇÃO ELETRÔNICA");
            t.AppendLine("Chave de acesso da NF-e: " + chave);
            t.AppendLine("Emitente: CNPJ " + V(raiz, "CNPJ"));
            t.AppendLine("Sequência: " + V(raiz, "nSeqEvento") + "  Data: " + V(raiz, "dhEvento") + "  Protocolo: " + V(raiz, "nProt"));
            t.AppendLine("Correção: " + V(raiz, "xCorrecao"));
            t.AppendLine("Condições de uso: " + V(raiz, "xCondUso"));
        }

        // The first element of that local name under e (any namespace), or null.
        private static XElement E(XElement e, string nome)
        {
            return e?.Descendants().FirstOrDefault(d => d.Name.LocalName == nome);
        }

        private static string V(XElement e, string nome)
        {
            return E(e, nome)?.Value ?? "";
        }

        private static string A(XElement e, string nome, string atributo)
        {
            return (string)E(e, nome)?.Attribute(atributo) ?? "";
        }
    }
}
