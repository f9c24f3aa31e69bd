// Stand-in, not the real service: the update service WsNFeAtualiza.asmx (SOAP 1.1, namespace
// http://tempuri.org/) read by Cytanex.NFE ModAtualizacaoAutomatica, answering from a local folder of versions
// (<version>.zip, the files the FTP side serves under /Atualizacao, see ftp-setup.sh):
//  Retorna_Dados_WService_Atualizacao(CNPJ)    -> PAtualizacao: the CNPJ asked, Versao = the newest
//        version in the folder (numeric parts compared), Atualizar = the folder holds one, DataServer =
//        today, UltimaVersao/DataUltimaAtualizacao = what the CNPJ last reported. The permission of use
//        is a licence, so like the licence service it is always refused: Validade = the day before.
//  Atualuza_Dados_WService_UltimaAtualizacao(CNPJ, Versao) -> records the version the CNPJ installed.
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class Atualizacao
    {
        private static readonly XNamespace T = "http://tempuri.org/";
        private readonly string _versoes;
        private readonly string _registros;

        public Atualizacao(string versoes, string dados)
        {
            _versoes = versoes;
            _registros = Path.Combine(dados, "atualizacao");
            Directory.CreateDirectory(_registros);
        }

        public Resposta Handle(string body)
        {
            var pedido = Soap.Conteudo(body);
            string metodo = pedido.Name.LocalName;
            string cnpj = new string(Texto(pedido, "CNPJ").Where(char.IsDigit).ToArray());
            string arq = Path.Combine(_registros, cnpj + ".xml");
            XElement resultado;
            switch (metodo)
            {
                case "Retorna_Dados_WService_Atualizacao":
                    var registro = File.Exists(arq) ? XElement.Load(arq) : new XElement("registro");
                    string versao = MaisNova();
                    resultado = new XElement(T + (metodo + "Result"),
                        new XElement(T + "CNPJ", Texto(pedido, "CNPJ")),
                        new XElement(T + "Validade", DateTime.Today.AddDays(-1).ToString("yyyy-MM-dd")),
                        new XElement(T + "Versao", versao),
                        new XElement(T + "UltimaVersao", (string)registro.Element("Versao") ?? ""),
                        new XElement(T + "DataUltimaAtualizacao", (string)registro.Element("Data") ?? ""),
                        new XElement(T + "MensagemEspecial", ""),
                        new XElement(T + "Atualizar", versao.Length > 0 ? "true" : "false"),
                        new XElement(T + "DataServer", DateTime.Today.ToString("yyyy-MM-dd")));
                    break;
                case "Atualuza_Dados_WService_UltimaAtualizacao":
                    if (cnpj.Length == 0) return Soap.Falha11("CNPJ nao informado");
                    new XElement("registro", new XElement("Versao", Texto(pedido, "Versao")),
                        new XElement("Data", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))).Save(arq);
                    resultado = null;
                    break;
                default:
                    return Soap.Falha11("Metodo nao disponivel: " + metodo);
            }
            return Soap.Envelope11(new XElement(T + (metodo + "Response"), resultado));
        }

        /// <summary>The newest &lt;version&gt;.zip of the folder, by its numeric parts ("6.01.10" after "6.01.9"); "" when none.</summary>
        private string MaisNova()
        {
            if (!Directory.Exists(_versoes)) return "";
            return Directory.GetFiles(_versoes, "*.zip").Select(Path.GetFileNameWithoutExtension)
                .OrderByDescending(v => Regex.Replace(v, @"\d+", m => m.Value.PadLeft(10, '0')), StringComparer.Ordinal)
                .FirstOrDefault() ?? "";
        }

        private static string Texto(XElement e, string nome)
        {
            foreach (var d in e.Descendants())
                if (d.Name.LocalName == nome) return d.Value;
            return "";
        }
    }
}
