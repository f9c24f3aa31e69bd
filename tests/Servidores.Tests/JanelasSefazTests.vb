Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The windows of NFe's Fiscal menu that talk to SEFAZ about the notes issued to the company, each
''' against the local SEFAZ replacement: the manifestação do destinatário (FrmManifestoCliente), the
''' DFe distribution (FrmBaixa_NFe_Sefaz) and the download of one note by its key (FrmDownloadXMLEntrada).
''' A supplier's note to the company is what SEFAZ would hold: it is put in the replacement's store.
''' </summary>
<Collection("Servidores")>
Public Class JanelasSefazTests
    Private ReadOnly Servidor As ServidorLocal
    Private Shared ReadOnly Nfe As XNamespace = "http://www.portalfiscal.inf.br/nfe"

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    Private Shared Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>
    ''' A note from a supplier to the company (its CNPJ from the emitter's record), authorised, in
    ''' the replacement's store; its access key.
    ''' </summary>
    Private Function NotaDoFornecedor(Numero As Integer, Valor As String) As String
        Dim Cnpj = New BeltaRex.ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0).CNPJ
        Dim Chave = "31" & Format(Date.Now, "yyMM") & "45997418000153" & "55" & "001" & Numero.ToString("D9") & "1" & "12345678"
        Chave &= CStr(DigitoChave(Chave))
        Dim Registro As New XElement("registro",
            New XElement(Nfe + "NFe", New XElement(Nfe + "infNFe", New XAttribute("Id", "NFe" & Chave), New XAttribute("versao", "4.00"),
                New XElement(Nfe + "ide", New XElement(Nfe + "cUF", "31"), New XElement(Nfe + "nNF", Numero), New XElement(Nfe + "dhEmi", Format(Date.Now, "yyyy-MM-ddTHH:mm:ss-03:00")), New XElement(Nfe + "tpNF", "1")),
                New XElement(Nfe + "emit", New XElement(Nfe + "CNPJ", "45997418000153"), New XElement(Nfe + "xNome", "FORNECEDOR DOS SERVIDORES LTDA"), New XElement(Nfe + "IE", "0010000000000")),
                New XElement(Nfe + "dest", New XElement(Nfe + "CNPJ", Cnpj), New XElement(Nfe + "xNome", "EMPRESA")),
                New XElement(Nfe + "total", New XElement(Nfe + "ICMSTot", New XElement(Nfe + "vNF", Valor))))),
            New XElement(Nfe + "protNFe", New XAttribute("versao", "4.00"), New XElement(Nfe + "infProt",
                New XElement(Nfe + "tpAmb", "2"), New XElement(Nfe + "chNFe", Chave), New XElement(Nfe + "dhRecbto", Format(Date.Now, "yyyy-MM-ddTHH:mm:ss-03:00")),
                New XElement(Nfe + "nProt", "131" & Numero.ToString("D12")), New XElement(Nfe + "cStat", "100"), New XElement(Nfe + "xMotivo", "Autorizado o uso da NF-e"))),
            New XElement("eventos"))
        Dim Pasta = CStr(GetType(ServidorLocal).GetField("Pasta", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Servidor))
        Directory.CreateDirectory(Path.Combine(Pasta, "dados", "nfe"))
        Registro.Save(Path.Combine(Pasta, "dados", "nfe", Chave & ".xml"))
        Return Chave
    End Function

    Private Shared Function DigitoChave(Chave As String) As Integer
        Dim Soma = 0, Peso = 2
        For I = Chave.Length - 1 To 0 Step -1
            Soma += CInt(Chave(I).ToString) * Peso
            Peso = If(Peso = 9, 2, Peso + 1)
        Next
        Dim Resto = Soma Mod 11
        Return If(Resto < 2, 0, 11 - Resto)
    End Function

    ''' <summary>Fiscal > Manifesto do Destinatário: the "ciência da operação" of a note is registered.</summary>
    <Fact>
    Public Sub ManifestoRegistraACiencia()
        Dim Chave = NotaDoFornecedor(7001, "150.00")
        Using Janela As New FrmManifestoCliente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
            Janela.Show()
            Controle(Of TextBox)(Janela, "txtChave").Text = Chave
            Controle(Of ComboBox)(Janela, "CbCodigo").Text = "210210 – Ciencia da Operacao"
            Controle(Of Button)(Janela, "CmdManifestar").PerformClick()
            Dim Resposta = Controle(Of Control)(Janela, "Resposta").Text
            Assert.StartsWith("135", Resposta & " " & Servidor.Log)
            Assert.Contains("Protocolo: 131", Resposta)
        End Using
    End Sub

    ''' <summary>
    ''' Fiscal > Baixar NF-e Sefaz: "Baixar" fetches the notes distributed to the company, saves their
    ''' headers (CabecalhoNFe) and lists them. The replacement numbers its documents (NSU) from 1 in
    ''' each run, so the company's last NSU starts from 0, and the headers of earlier runs (the test
    ''' supplier's) are dropped.
    ''' </summary>
    <Fact>
    Public Sub BaixaListaAsNotasDistribuidas()
        Dim Chave = NotaDoFornecedor(7005, "275.50")
        Using Conexao = ServidorLocal.Banco()
            For Each Comando_Sql In {"UPDATE NSU SET UltimoNSU = 0", "DELETE FROM CabecalhoNFe WHERE CNPJ = '45997418000153'"}
                Using Comando As New MySql.Data.MySqlClient.MySqlCommand(Comando_Sql, Conexao)
                    Comando.ExecuteNonQuery()
                End Using
            Next
        End Using
        Using Janela As New FrmBaixa_NFe_Sefaz With {.NomeProjeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema}
            Janela.Show()
            Controle(Of Button)(Janela, "CmdBaixar").PerformClick()
            Dim Linhas = Controle(Of DataGridView)(Janela, "GridC").Rows.Cast(Of DataGridViewRow)()
            Dim Linha = Linhas.SingleOrDefault(Function(L) CStr(L.Cells("GChaveAcesso").Value) = Chave)
            Assert.True(Linha IsNot Nothing, Servidor.Log)
            Assert.Equal(7005, CInt(Linha.Cells("GNumeroNF").Value))
            Assert.Equal(275.5D, CDec(Linha.Cells("GValorTotal").Value))
        End Using
    End Sub

    ''' <summary>
    ''' Fiscal > Baixar NF-e Sefaz, "Salvar XML": a header whose stored XML is cut short can't be
    ''' saved, and the window says so instead of reporting every file saved.
    ''' </summary>
    <Fact>
    Public Sub SalvarXmlInvalidoAvisaOErro()
        Dim Chave = "31" & Format(Date.Now, "yyMM") & "45997418000153" & "55" & "001" & "000007007" & "1" & "12345678"
        Chave &= CStr(DigitoChave(Chave))
        Dim Destino = Path.Combine(Path.GetTempPath(), "salvarxml-" & Guid.NewGuid().ToString("N"))
        Using Conexao = ServidorLocal.Banco()
            Using Comando As New MySql.Data.MySqlClient.MySqlCommand("DELETE FROM CabecalhoNFe WHERE ChaveAcesso = @Chave; " &
                "INSERT INTO CabecalhoNFe (Arquivo, ChaveAcesso, CNPJ, CPF, cStat, DataAutorizacao, Emissao, IE, NumeroNF, Protocolo, RazaoSocial, Situacao, Tipo_Manifesto, ValorTotal) " &
                "VALUES (@Arquivo, @Chave, '45997418000153', '', '100', NOW(), NOW(), '', 7007, '', 'FORNECEDOR DOS SERVIDORES LTDA', '1', '', 80)", Conexao)
                Comando.Parameters.AddWithValue("@Chave", Chave)
                Comando.Parameters.AddWithValue("@Arquivo", Text.Encoding.UTF8.GetBytes("<nfeProc><NFe><infNFe Id=""NFe" & Chave & """>"))
                Comando.ExecuteNonQuery()
            End Using
        End Using
        Dim Antes = ServidorLocal.Avisos.Count
        Try
            Using Janela As New FrmBaixa_NFe_Sefaz With {.NomeProjeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema, .CaminhoSalvar = Destino}
                Janela.Show()
                Controle(Of TextBox)(Janela, "Chave").Text = Chave
                Controle(Of Button)(Janela, "CmdFiltrar").PerformClick()
                Dim Grade = Controle(Of DataGridView)(Janela, "GridC")
                Assert.Equal(1, Grade.Rows.Count)
                Grade.Rows(0).Cells(1).Value = True
                Controle(Of Button)(Janela, "CmdSalvarXML").PerformClick()
            End Using
            Dim Vistos = String.Join(" | ", ServidorLocal.Avisos.Skip(Antes))
            Assert.DoesNotContain("gerados com sucesso", Vistos)
            Assert.Contains("erro salvando o XML", Vistos)
        Finally
            ServidorLocal.Executa("DELETE FROM CabecalhoNFe WHERE ChaveAcesso = @Valor", Chave)
            If Directory.Exists(Destino) Then Directory.Delete(Destino, True)
        End Try
    End Sub

    ''' <summary>Fiscal > Download XML de Entrada: a note fetched by its key is saved where the window says.</summary>
    <Fact>
    Public Sub DownloadGravaOXmlDaChave()
        Dim Chave = NotaDoFornecedor(7003, "350.00")
        Dim Destino = Path.Combine(Path.GetTempPath(), "download-" & Guid.NewGuid().ToString("N"))
        Dim Arquivo As String = ""
        Using Janela As New FrmDownloadXMLEntrada With {.NomeProjeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema, .Caminho_Salvar_Arquivo = Destino}
            AddHandler Janela.ArquivoXML, Sub(Nome) Arquivo = Nome
            Janela.Show()
            Controle(Of TextBox)(Janela, "ChaveAcesso").Text = Chave
            Controle(Of Button)(Janela, "CmdConfirmar").PerformClick()
        End Using
        Try
            Dim Gravado = Path.Combine(Destino, Format(Date.Now, "MMyyyy"), Chave & ".xml")
            Assert.True(File.Exists(Gravado), Arquivo & " " & Servidor.Log)
            Assert.Equal(Gravado, Arquivo)
            Assert.Contains(Chave, File.ReadAllText(Gravado))
        Finally
            If Directory.Exists(Destino) Then Directory.Delete(Destino, True)
        End Try
    End Sub
End Class
