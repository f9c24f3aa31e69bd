// Stand-in, not the real service: the taxpayer register consulta (CadConsultaCadastro4) of the local
// SEFAZ replacement. ConsCad{infCons{xServ, UF, CNPJ|IE|CPF}} -> retConsCad{infCons{verAplic, cStat,
// xMotivo, UF, the document asked, dhCons, cUF, infCad...}} with the registrations of the register
// file (Tabelas/Cadastro.xml: infCad elements as the answer carries them) in the UF asked whose CNPJ,
// IE or CPF is the one asked: 111 (one), 112 (more than one), or 259 (none).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class ConsultaCadastro
    {
        private static readonly XNamespace N = "http://www.portalfiscal.inf.br/nfe";
        private const string VerAplic = "SefazLocal_1.0";
        private static readonly Dictionary<string, string> CodigosUF = new Dictionary<string, string>
        {
            { "RO", "11" }, { "AC", "12" }, { "AM", "13" }, { "RR", "14" }, { "PA", "15" }, { "AP", "16" }, { "TO", "17" },
            { "MA", "21" }, { "PI", "22" }, { "CE", "23" }, { "RN", "24" }, { "PB", "25" }, { "PE", "26" }, { "AL", "27" },
            { "SE", "28" }, { "BA", "29" }, { "MG", "31" }, { "ES", "32" }, { "RJ", "33" }, { "SP", "35" }, { "PR", "41" },
            { "SC", "42" }, { "RS", "43" }, { "MS", "50" }, { "MT", "51" }, { "GO", "52" }, { "DF", "53" }
        };
        private readonly string _arquivo;

        public ConsultaCadastro(string arquivo)
        {
            _arquivo = arquivo;
        }

        public XElement Consulta(XElement consCad)
        {
            var pedido = consCad.Element(N + "infCons");
            string uf = NFeServices.V(pedido, "UF").ToUpperInvariant();
            string campo = new[] { "CNPJ", "IE", "CPF" }.FirstOrDefault(c => pedido?.Element(N + c) != null) ?? "CNPJ";
            string documento = NFeServices.V(pedido, campo);

            var achados = File.Exists(_arquivo) && documento.Length > 0
                ? XElement.Load(_arquivo).Elements("infCad")
                    .Where(c => ((string)c.Element("UF") ?? "").Trim().ToUpperInvariant() == uf &&
                                ((string)c.Element(campo) ?? "").Trim() == documento)
                    .ToList()
                : new List<XElement>();

            string cStat, xMotivo;
            if (achados.Count == 1) { cStat = "111"; xMotivo = "Consulta cadastro com uma ocorrencia"; }
            else if (achados.Count > 1) { cStat = "112"; xMotivo = "Consulta cadastro com mais de uma ocorrencia"; }
            else { cStat = "259"; xMotivo = "Rejeicao: " + campo + " da consulta nao cadastrado como contribuinte na UF"; }

            string cUF;
            CodigosUF.TryGetValue(uf, out cUF);
            return new XElement(N + "retConsCad", new XAttribute("versao", "2.00"),
                new XElement(N + "infCons",
                    new XElement(N + "verAplic", VerAplic),
                    new XElement(N + "cStat", cStat),
                    new XElement(N + "xMotivo", xMotivo),
                    new XElement(N + "UF", uf),
                    new XElement(N + campo, documento),
                    new XElement(N + "dhCons", NFeServices.Agora()),
                    new XElement(N + "cUF", cUF ?? ""),
                    achados.Select(NaNfe)));
        }

        /// <summary>The register's element in the NF-e namespace, children included.</summary>
        private static XElement NaNfe(XElement e)
        {
            return new XElement(N + e.Name.LocalName, e.Attributes(),
                e.HasElements ? (object)e.Elements().Select(NaNfe) : e.Value);
        }
    }
}
