// Stand-in, not the real service: the IBPT rates API (GET /api/v1/produtos?token=&cnpj=&codigo=&uf=&ex=)
// of the local replacement. It answers the rates of the NCM asked, for the UF asked, from the rates
// file (Tabelas/Ibpt.csv: the columns of the IBPT table, ';', plus the UF), as JSON (Codigo, UF, EX,
// Descricao, Nacional, Estadual, Importado, Municipal, Tipo, VigenciaInicio, VigenciaFim, Chave,
// Versao, Fonte); 401 without a token, 400 without a 14-digit CNPJ, 404 when the NCM is not in the
// file for that UF, each with a JSON Message.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SefazLocal
{
    internal sealed class Ibpt
    {
        private readonly string _arquivo;

        public Ibpt(string arquivo)
        {
            _arquivo = arquivo;
        }

        public Resposta Handle(string query)
        {
            var q = Parametros(query);
            string token = Param(q, "token"), cnpj = Param(q, "cnpj"), codigo = Param(q, "codigo");
            string uf = Param(q, "uf").ToUpperInvariant(), ex = Param(q, "ex");
            // Any non-empty token passes here, and it is never compared with anything; the real
            // IBPT API rejects a token it has not issued.
            if (token.Length == 0)
                return Json(401, "{\"Message\":\"Token nao informado.\"}");
            if (cnpj.Length != 14 || !cnpj.All(char.IsDigit))
                return Json(400, "{\"Message\":\"CNPJ invalido.\"}");

            var linha = Linhas().FirstOrDefault(l => l["uf"].ToUpperInvariant() == uf && l["codigo"] == codigo &&
                                                      Ex(l["ex"]) == Ex(ex));
            if (linha == null)
                return Json(404, "{\"Message\":\"Produto " + Texto(codigo) + " nao encontrado para a UF " + Texto(uf) + ".\"}");

            var campos = new List<string>
            {
                "\"Codigo\":\"" + Texto(linha["codigo"]) + "\"",
                "\"UF\":\"" + Texto(linha["uf"]) + "\"",
                "\"EX\":" + Ex(linha["ex"]),
                "\"Descricao\":\"" + Texto(linha["descricao"]) + "\"",
                "\"Nacional\":" + Numero(linha["nacionalfederal"]),
                "\"Estadual\":" + Numero(linha["estadual"]),
                "\"Importado\":" + Numero(linha["importadosfederal"]),
                "\"Municipal\":" + Numero(linha["municipal"]),
                "\"Tipo\":\"" + Texto(linha["tipo"]) + "\"",
                "\"VigenciaInicio\":\"" + Texto(linha["vigenciainicio"]) + "\"",
                "\"VigenciaFim\":\"" + Texto(linha["vigenciafim"]) + "\"",
                "\"Chave\":\"" + Texto(linha["chave"]) + "\"",
                "\"Versao\":\"" + Texto(linha["versao"]) + "\"",
                "\"Fonte\":\"" + Texto(linha["fonte"]) + "\""
            };
            return Json(200, "{" + string.Join(",", campos) + "}");
        }

        /// <summary>The rows of the rates file, by the (lower-case) names of its header.</summary>
        private IEnumerable<Dictionary<string, string>> Linhas()
        {
            if (!File.Exists(_arquivo)) yield break;
            string[] cabecalho = null;
            foreach (var texto in File.ReadAllLines(_arquivo, Encoding.UTF8))
            {
                if (texto.Trim().Length == 0) continue;
                var campos = texto.Split(';').Select(c => c.Trim()).ToArray();
                if (cabecalho == null)
                {
                    cabecalho = campos.Select(c => c.ToLowerInvariant()).ToArray();
                    continue;
                }
                var linha = new Dictionary<string, string>();
                for (int i = 0; i < cabecalho.Length; i++) linha[cabecalho[i]] = i < campos.Length ? campos[i] : "";
                yield return linha;
            }
        }

        private static Dictionary<string, string> Parametros(string query)
        {
            var q = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var par in (query ?? "").TrimStart('?').Split('&'))
            {
                if (par.Length == 0) continue;
                int i = par.IndexOf('=');
                string nome = i < 0 ? par : par.Substring(0, i);
                string valor = i < 0 ? "" : par.Substring(i + 1);
                q[Uri.UnescapeDataString(nome.Replace('+', ' '))] = Uri.UnescapeDataString(valor.Replace('+', ' ')).Trim();
            }
            return q;
        }

        private static string Param(Dictionary<string, string> q, string nome)
        {
            string v;
            return q.TryGetValue(nome, out v) ? v : "";
        }

        /// <summary>The exception number; an empty one is 0.</summary>
        private static int Ex(string ex)
        {
            int n;
            return int.TryParse(ex, out n) ? n : 0;
        }

        private static string Numero(string s)
        {
            decimal d;
            decimal.TryParse(s.Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out d);
            return d.ToString(CultureInfo.InvariantCulture);
        }

        internal static string Texto(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s ?? "")
            {
                if (c == '"' || c == '\\') sb.Append('\\').Append(c);
                else if (c < ' ') sb.Append("\\u").Append(((int)c).ToString("x4"));
                else sb.Append(c);
            }
            return sb.ToString();
        }

        internal static Resposta Json(int status, string corpo)
        {
            return new Resposta { Status = status, Tipo = "application/json; charset=utf-8", Corpo = corpo };
        }
    }
}
