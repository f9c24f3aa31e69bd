/*
 * Checks a static text-reading method in the NFe assembly by writing one SQL line in three
 * encodings, reading each file back through reflection and comparing the first line. It then scans
 * some fixed script paths for mis-decoded accents. Every failure goes into one shared counter that
 * sets the exit code.
 */
using System;
using System.IO;
using System.Reflection;
using System.Text;

public class TesteEncoding
{
    private const string ESPERADO = "INSERT INTO cfop (codigo, descricao) VALUES ('5101', 'Venda de produção do estabelecimento');";
    /// <summary>
    /// Shared by Caso and the script loop in Main; any nonzero value makes Main return 1.
    /// </summary>
    private static int falhas = 0;

    static void Caso(MethodInfo m, string nome, string caminho)
    {
        string saida = (string)m.Invoke(null, new object[] { caminho });
        // Only the first line is compared, and trimming '\r' lets the CRLF written by Main match
        // ESPERADO.
        string primeiraLinha = saida.Split('\n')[0].TrimEnd('\r');
        bool ok = (primeiraLinha == ESPERADO);
        if (!ok) falhas++;
        Console.WriteLine("{0,-26} {1}", nome, ok ? "OK" : "FALHOU");
        Console.WriteLine("   lido: " + primeiraLinha);
        if (!ok) Console.WriteLine("   esp.: " + ESPERADO);
    }

    public static int Main()
    {
        Console.OutputEncoding = Encoding.UTF8;

        string baseDir = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
        string pasta = Path.Combine(baseDir, "amostras_encoding");
        Directory.CreateDirectory(pasta);

        string bom = Path.Combine(pasta, "utf8_bom.sql");
        string semBom = Path.Combine(pasta, "utf8_sem_bom.sql");
        string ansi = Path.Combine(pasta, "ansi_1252.sql");

        // The BOM file starts with the UTF-8 preamble and the no-BOM file does not. The 1252 file
        // stores each accented letter as a single byte, so only the byte content tells it apart
        // from UTF-8.
        File.WriteAllText(bom, ESPERADO + "\r\n", new UTF8Encoding(true));
        File.WriteAllText(semBom, ESPERADO + "\r\n", new UTF8Encoding(false));
        File.WriteAllText(ansi, ESPERADO + "\r\n", Encoding.GetEncoding(1252));

        Assembly nfe = Assembly.Load("NFe");
        // Because throwOnError is true, a missing type throws here instead of reaching the null
        // check below.
        Type tGeral = nfe.GetType("Nfe_Net.Geral", true, true);
        MethodInfo metodo = tGeral.GetMethod("LeTextoDetectandoCodificacao",
            BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static);

        if (metodo == null)
        {
            Console.WriteLine("metodo nao encontrado");
            // Exit code 2 is kept apart from 1, which means at least one case failed.
            return 2;
        }

        Caso(metodo, "UTF-8 com BOM", bom);
        Caso(metodo, "UTF-8 sem BOM", semBom);
        Caso(metodo, "Windows-1252 (ANSI)", ansi);

        // Teste nos scripts reais
        Console.WriteLine();
        string[] reaisScript = new string[] {
            @"C:\ProjetoNet\NFe_Net\Documentacao\CFOP\CFOP_Access97.sql",
            @"C:\ProjetoNet\NFe_Net\Documentacao\CFOP\CFOP_SQLServer2008R2.sql",
            @"C:\ProjetoNet\NFe_Net\BaseFenrotro\Tabelas.sql"
        };
        foreach (string caminho in reaisScript)
        {
            if (!File.Exists(caminho)) { Console.WriteLine("(nao existe) " + caminho); continue; }
            string conteudo = (string)metodo.Invoke(null, new object[] { caminho });
            // Palavras que dependem de acentuacao: se aparecer mojibake, falhou
            bool mojibake = conteudo.Contains("Ã§") || conteudo.Contains("Ã£") || conteudo.Contains("Ã©");
            if (mojibake) falhas++;
            Console.WriteLine("{0,-34} {1}  (acentos: {2})", Path.GetFileName(caminho),
                mojibake ? "MOJIBAKE" : "OK",
                conteudo.Contains("ção") || conteudo.Contains("ç") || conteudo.Contains("ã") ? "presentes" : "arquivo sem acento");
        }

        Console.WriteLine();
        Console.WriteLine(falhas == 0 ? "TODOS OS CASOS PASSARAM" : (falhas + " CASO(S) FALHARAM"));
        return falhas == 0 ? 0 : 1;
    }
}
