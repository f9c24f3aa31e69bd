// TSql: part of stubs/SqlServerLocal, the local stand-in for SQL Server. It rewrites the T-SQL
// (and the few Access forms) that this program's own SQL uses into MariaDB's dialect, before the server runs a
// batch or an sp_executesql text on MariaDB. Text in, text out: it detours nothing, and any text that holds none
// of the forms below passes unchanged. Each rule names the code that sends the form (file:line).
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace SqlServerLocal
{
    public static class TSql
    {
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.Singleline;

        public static string ParaMariaDB(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return sql;
            // String literals are set aside, so no rule touches their text. A T-SQL literal has no backslash
            // escapes, so its backslashes are doubled for MariaDB (paths such as C:\Schemas in
            // ConfiguracaoTransmissao, written by Cytanex.NFE FRMConfiguracaoNFE).
            var lits = new List<string>();
            // Date text ('12/10/26', 'MM/dd/yyyy HH:mm:ss') is read month first, as SQL Server reads it for a login
            // with its default language, and handed on as 'yyyy-MM-dd' (MariaDB would read it year first), whatever
            // table it goes to (Nfe_Net ImportaXML.vb:1804, AdoFuncionario.vb:165/170/218/223, BeltaRex NotaAutoPecas.vb:125).
            string s = Regex.Replace(sql, @"'(?:[^']|'')*'", m =>
            {
                lits.Add(Regex.Replace(m.Value.Replace("\\", "\\\\"), @"^'(\d{1,2})/(\d{1,2})/(\d{2}|\d{4})(\s+\d{1,2}:\d{2}(?::\d{2})?)?'$", Data));
                return "\u0001" + (lits.Count - 1) + "\u0002";
            });

            // (nolock), WITH (NOLOCK) table hints: dropped (BeltaRex ADO/AdoNSU.vb:111, NFeFenravanIBD.vb:60,
            // OperadoraFenravanDapper.vb:31, Cytanex.NFE ModAtualizacaoAutomatica.vb:220 "Configuracao(NOLOCK)").
            s = Regex.Replace(s, @"(?:\bWITH\s*)?\(\s*NOLOCK\s*\)", "", I);
            // [name] -> `name` (Nfe_Net AdoRelNFSaida.vb:27, BeltaRex ADO/AdoSerie.vb:315, AdocClassRepository.vb:276,
            // ClienteFenroTroDapper.vb:621 [END], VerificadorCampos.vb:79).
            s = Regex.Replace(s, @"\[([^\]\u0001]+)\]", "`$1`");
            // Column SSL, reserved in MariaDB (Nfe_Net AdoConfiguracao.vb:69, :136).
            s = Regex.Replace(s, @"(?<![\w.`])SSL\b(?!`)", "`SSL`", I);
            // DECLARE @Temp TABLE (...); INSERT ... OUTPUT INSERTED.Codigo INTO @Temp ...; SELECT Codigo FROM @Temp
            // -> the insert, then the new key under the column name the caller reads (BeltaRex NotaFenravan.vb:875/891/1020,
            // NotaFenravanDapper.vb:1037/1049/1060, NotaAutoPecas.vb:633/859).
            s = Regex.Replace(s, @"\bDECLARE\s+@\w+\s+TABLE\s*\([^()]*(?:\([^()]*\)[^()]*)*\)\s*;?", "", I);
            s = Regex.Replace(s, @"\bOUTPUT\s+INSERTED\.\w+\s+INTO\s+@\w+", "", I);
            s = Regex.Replace(s, @"\bSELECT\s+(\w+)\s+FROM\s+@\w+", "SELECT LAST_INSERT_ID() AS $1", I);
            // INSERT ... OUTPUT INSERTED.Codigo VALUES (...) -> the insert; SELECT LAST_INSERT_ID() AS Codigo
            // (BeltaRex NotaFenravan.vb:1933, NotaFenravanDapper.vb:1751, NotaAutoPecasDapper.vb:912).
            for (Match m; (m = Regex.Match(s, @"\bOUTPUT\s+INSERTED\.(\w+)\s*", I)).Success;)
            {
                int fim = Fim(s, m.Index + m.Length);
                s = s.Substring(0, fim) + "; SELECT LAST_INSERT_ID() AS " + m.Groups[1].Value + s.Substring(fim);
                s = s.Remove(m.Index, m.Length);
            }
            // SCOPE_IDENTITY(), @@IDENTITY (AcessoDados AcessoDadosST.vb:493/566/573, AcessoAdoNet.vb:587,
            // BeltaRex FornecedorNfeFenravanDapper.vb:105, cClassFenravanDapper.vb:84, NFSeDapper.vb:104).
            s = Regex.Replace(s, @"\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "LAST_INSERT_ID()", I);
            // IDENTITY(seed,step) column -> AUTO_INCREMENT, which counts from 1 by 1 as the program's
            // IDENTITY(1,1) does (BeltaRex ADOImpostoGeralRepository.vb:74).
            s = Regex.Replace(s, @"\bIDENTITY\s*\(\s*1\s*,\s*1\s*\)", "AUTO_INCREMENT", I);
            // ISNULL(a,b) -> IFNULL (BeltaRex NFeFenravanIBD.vb:62, ProdutoAutoPecas.vb:920, Cytanex.NFE DAOMDFDapper.vb:112);
            // LEN -> CHAR_LENGTH (BeltaRex ADO/AdoMDFe.vb:748/787, MDFeDapper.vb:736/771, Cytanex.NFE FenravanSintegra.vb:109/345);
            // IIF(c,a,b) -> IF (Cytanex.NFE FenravanSintegra.vb:109/345);
            // SUBSTRING (x,...) with a space (BeltaRex NotaFenravan.vb:2093).
            s = Regex.Replace(s, @"\bISNULL\s*\(", "IFNULL(", I);
            s = Regex.Replace(s, @"\bIIF\s*\(", "IF(", I);
            s = Regex.Replace(s, @"\bLEN\s*\(", "CHAR_LENGTH(", I);
            s = Regex.Replace(s, @"\bSUBSTRING\s+\(", "SUBSTRING(", I);
            // A number glued to the GROUP BY after it, ">0group by" (BeltaRex ADO/AdoMDFe.vb:748-749, :787-788): SQL Server
            // ends the number at the letter, MariaDB reads "0group" as a name; a space is put between them.
            s = Regex.Replace(s, @"(?<![\w.])(\d+)(?=GROUP\s+BY\b)", "$1 ", I);
            // SELECT TOP n ... -> SELECT ... LIMIT n, at the end of that select (BeltaRex NotaFenravan.vb:2090/2374,
            // AdoMDFe.vb:165, ProdutoAutoPecas.vb:920, Nfe_Net ImportaXML.vb:275/811/1503/2111).
            for (Match m; (m = Regex.Match(s, @"\bSELECT(\s+DISTINCT)?\s+TOP\s+(\d+)\s+", I | RegexOptions.RightToLeft)).Success;)
            {
                int fim = Fim(s, m.Index + m.Length);
                string antes = s.Substring(0, fim).TrimEnd();
                s = antes.Substring(0, m.Index) + "SELECT" + m.Groups[1].Value + " " + antes.Substring(m.Index + m.Length)
                    + " LIMIT " + m.Groups[2].Value + s.Substring(fim);
            }
            // OUTER APPLY (Select * from T where cond) as A (BeltaRex NFeFenravanIBD.vb:61, NFeFenravanDapper.vb:36): MariaDB
            // has no LATERAL, and this apply looks up one row, so each A.col becomes a correlated subquery, named col
            // in the select list.
            for (Match m; (m = Regex.Match(s, @"\s*\bOUTER\s+APPLY\s*\(\s*SELECT\s+\*\s+FROM\s+(\w+)\s+WHERE\s+", I)).Success;)
            {
                int fim = Fim(s, m.Index + m.Length);
                Match a = fim < s.Length ? Regex.Match(s.Substring(fim + 1), @"^\s*(?:AS\s+)?(\w+)", I) : Match.Empty;
                if (!a.Success) break;
                string tabela = " FROM " + m.Groups[1].Value + " WHERE " + s.Substring(m.Index + m.Length, fim - m.Index - m.Length) + " LIMIT 1)";
                s = s.Substring(0, m.Index) + s.Substring(fim + 1 + a.Length);
                int from = Regex.Match(s, @"\bFROM\b", I).Index;
                s = Regex.Replace(s, @"\b" + a.Groups[1].Value + @"\.(\w+)(\s+AS\b)?", c => "(SELECT " + c.Groups[1].Value + tabela
                    + (c.Index < from && !c.Groups[2].Success ? " AS " + c.Groups[1].Value : c.Groups[2].Value), I);
            }
            // UPDATE t SET ... FROM t INNER JOIN ... [WHERE ...] -> UPDATE t INNER JOIN ... SET ... [WHERE ...]
            // (BeltaRex ADO/ADOCabecalhoNFe.vb:284, :356).
            s = Regex.Replace(s, @"\bUPDATE\s+(\w+)\s+SET\s+((?:(?!\bFROM\b)[^;])+?)\s+FROM\s+\1\s+((?:INNER\s+|LEFT\s+)?JOIN\s[^;]+?)(\s+WHERE\s[^;]*)?(?=;|$)",
                "UPDATE $1 $3 SET $2$4", I);
            // Access forms the program also sends: #MM/dd/yy# date and #HH:mm:ss# time literals (Nfe_Net AdoRelNFSaida.vb:34,
            // AdoConfiguracao.vb:84/140, BeltaRex ADO/AdoInformacoesComplementares.vb:193, Cytanex.NFE PedidoFenravan.vb:344) and
            // "Delete * from" (Nfe_Net AdoTipoDoc.vb:168, AdoTipoMonetario.vb:162).
            s = Regex.Replace(s, @"#(\d{1,2})/(\d{1,2})/(\d{2}|\d{4})(\s+\d{1,2}:\d{2}(?::\d{2})?)?#", m =>
            {
                int mes = int.Parse(m.Groups[1].Value), dia = int.Parse(m.Groups[2].Value), ano = int.Parse(m.Groups[3].Value);
                if (ano < 100) ano += ano < 30 ? 2000 : 1900;
                return string.Format("'{0:D4}-{1:D2}-{2:D2}{3}'", ano, mes, dia, m.Groups[4].Value);
            });
            s = Regex.Replace(s, @"#(\d{1,2}:\d{2}(?::\d{2})?)#", "'$1'");
            s = Regex.Replace(s, @"\bDELETE\s+\*\s+FROM\b", "DELETE FROM", I);
            // The update check's session lock and clean-up (Cytanex.NFE ExecutorAtualizacoes.vb:148, :182, :258, :271):
            // sp_getapplock answers 0 when granted and <0 on timeout; GET_LOCK answers 1 and 0.
            s = Regex.Replace(s, @"\bDECLARE\s+@\w+\s+int\s*;", "", I);
            s = Regex.Replace(s, @"\bEXEC\s+(@\w+)\s*=\s*sp_getapplock\s+@Resource\s*=\s*(\S+?)\s*,[^;]*?@LockTimeout\s*=\s*(\d+)",
                "SET $1 = GET_LOCK($2, $3 / 1000) - 1", I);
            s = Regex.Replace(s, @"\bEXEC\s+sp_releaseapplock\s+@Resource\s*=\s*([^,;\s]+)[^;]*", "DO RELEASE_LOCK($1)", I);
            s = Regex.Replace(s, @"\bIF\s+@@TRANCOUNT\s*>\s*0\s+ROLLBACK(\s+TRANSACTION)?", "ROLLBACK", I);
            s = Regex.Replace(s, @"\bSET\s+(?:XACT_ABORT|NOCOUNT|LOCK_TIMEOUT)\s+[^;]*;?", "", I);
            s = Regex.Replace(s, @"\bFROM\s+sys\.tables\s+WHERE\s+name\s*=",
                "FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME =", I);

            return Regex.Replace(s, "\u0001(\\d+)\u0002", m => lits[int.Parse(m.Groups[1].Value)]);
        }

        // 'MM/dd/yy[yy][ time]' as 'yyyy-MM-dd[ time]'; a two-digit year below 50 is 20yy, as on SQL Server. Text that
        // is no date month first stays as it is.
        static string Data(Match m)
        {
            int mes = int.Parse(m.Groups[1].Value), dia = int.Parse(m.Groups[2].Value), ano = int.Parse(m.Groups[3].Value);
            if (ano < 100) ano += ano < 50 ? 2000 : 1900;
            if (mes < 1 || mes > 12 || dia < 1 || dia > DateTime.DaysInMonth(ano, mes)) return m.Value;
            return string.Format("'{0:D4}-{1:D2}-{2:D2}{3}'", ano, mes, dia, m.Groups[4].Value);
        }

        // Where the statement or parenthesised select that holds position i ends: at the ")" that closes its
        // parenthesis, at a ";", or at the end of the text.
        static int Fim(string s, int i)
        {
            for (int nivel = 0; i < s.Length; i++)
            {
                if (s[i] == '(') nivel++;
                else if (s[i] == ')' && nivel-- == 0) break;
                else if (s[i] == ';' && nivel == 0) break;
            }
            return i;
        }
    }
}
