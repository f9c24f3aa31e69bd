// Stand-in, not the real services: the two public look-ups the program makes over https, answered
// on this machine. ReceitaWS (GET /v1/cnpj/<14 digits>, ComunicaoSefaz ConsultarCNPJ) answers the company of
// the register (Tabelas/Cadastro.xml, its first active registration of that CNPJ) in ReceitaWS's JSON:
// status OK with nome, fantasia, logradouro, numero, complemento, bairro, municipio, uf, cep,
// telefone, email; status ERROR with a message when the CNPJ is not in it. ViaCEP (GET
// /ws/<8 digits>/json/, ComunicaoSefaz ConsultarCEP) answers the address of the CEP table (Tabelas/Cep.csv) in
// ViaCEP's JSON: cep, logradouro, bairro, localidade, uf, ibge; {"erro": true} when the CEP is not
// in it; 400 when it is not 8 digits.
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class ConsultaPublica
    {
        private readonly string _cadastro, _ceps;

        public ConsultaPublica(string cadastro, string ceps)
        {
            _cadastro = cadastro;
            _ceps = ceps;
        }

        public Resposta Cnpj(string cnpj)
        {
            var registros = File.Exists(_cadastro)
                ? XElement.Load(_cadastro).Elements("infCad").Where(c => ((string)c.Element("CNPJ") ?? "").Trim() == cnpj).ToList()
                : new System.Collections.Generic.List<XElement>();
            if (cnpj.Length != 14 || registros.Count == 0)
                return Ibpt.Json(200, "{\"status\":\"ERROR\",\"message\":\"CNPJ " + Ibpt.Texto(cnpj) + " nao encontrado\"}");
            var r = registros.FirstOrDefault(c => (string)c.Element("cSit") == "1") ?? registros[0];
            var e = r.Element("ender");
            string cep = V(e, "CEP");
            if (cep.Length == 8) cep = cep.Substring(0, 2) + "." + cep.Substring(2, 3) + "-" + cep.Substring(5);
            return Ibpt.Json(200, Objeto("status", "OK",
                "cnpj", cnpj.Substring(0, 2) + "." + cnpj.Substring(2, 3) + "." + cnpj.Substring(5, 3) + "/" + cnpj.Substring(8, 4) + "-" + cnpj.Substring(12),
                "nome", V(r, "xNome"), "fantasia", V(r, "xFant"), "logradouro", V(e, "xLgr"), "numero", V(e, "nro"),
                "complemento", V(e, "xCpl"), "bairro", V(e, "xBairro"), "municipio", V(e, "xMun"), "uf", V(r, "UF"),
                "cep", cep, "telefone", V(e, "fone"), "email", V(r, "email")));
        }

        public Resposta Cep(string cep)
        {
            if (cep.Length != 8 || !cep.All(char.IsDigit))
                return Ibpt.Json(400, "{\"erro\":true}");
            var linha = File.Exists(_ceps)
                ? File.ReadAllLines(_ceps, Encoding.UTF8).Where(l => !l.StartsWith("#")).Skip(1)
                    .Select(l => l.Split(';')).FirstOrDefault(c => c.Length >= 6 && c[0].Trim() == cep)
                : null;
            if (linha == null) return Ibpt.Json(200, "{\"erro\":true}");
            return Ibpt.Json(200, Objeto("cep", cep.Substring(0, 5) + "-" + cep.Substring(5), "logradouro", linha[1].Trim(),
                "bairro", linha[2].Trim(), "localidade", linha[3].Trim(), "uf", linha[4].Trim(), "ibge", linha[5].Trim()));
        }

        private static string V(XElement e, string nome)
        {
            return ((string)e?.Element(nome) ?? "").Trim();
        }

        /// <summary>A JSON object of string members, given as name, value, name, value, ...</summary>
        private static string Objeto(params string[] pares)
        {
            var membros = new string[pares.Length / 2];
            for (int i = 0; i < membros.Length; i++)
                membros[i] = "\"" + pares[2 * i] + "\":\"" + Ibpt.Texto(pares[2 * i + 1]) + "\"";
            return "{" + string.Join(",", membros) + "}";
        }
    }
}
