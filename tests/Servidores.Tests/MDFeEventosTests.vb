Imports System.Data
Imports System.IO
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The MDF-e jobs of the FENRAVAN edition on the local SQL Server stand-in (127.0.0.1:1433, which the
''' fixture's ini names) and the local SEFAZ replacement: two authorised
''' notes (saved by FRMDadosTransp "Gravar", generated, transmitted and recorded as its "Confirmar" does) found by
''' FrmPequisaNFe's search, the MDF-e built as FrmNotaFiscalMDFe.Gera_Lista_MDFe builds it, saved and
''' transmitted with the window's handlers, then FrmEventosMDF's encerramento and cancelamento.
''' </summary>
<Collection("Servidores")>
Public Class MDFeEventosTests
    Implements IDisposable

    Private Const Projeto As String = ServidorLocal.NomeProjeto
    Private ReadOnly Servidor As ServidorLocal
    ''' <summary>
    ''' The schema setting as it was before the constructor repoints it; Dispose writes this value
    ''' back, so later test classes see the database unchanged.
    ''' </summary>
    Private ReadOnly EsquemaOriginal As String

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        ' Prepara runs on the test's own thread: it sets the pt-BR culture and starts that
        ' thread's message-box guard before any ADO call below shows a box or parses a date.
        Servidor.Prepara()
        ' The MDF-e and event schemas: the schema folder of NFe.exe (scripts/schemas-setup.sh), named by
        ' the MDF-e schema setting for the test.
        EsquemaOriginal = Configuracao().LocalArquivoSchema_MFDe
        ' The original value must be read before this write, or Dispose would restore the test
        ' folder instead.
        GravaEsquema(Pasta("Nfe_Net", "bin", "Debug", "C:", "Schemas"))
    End Sub

    ''' <summary>
    ''' Takes the first row of the MDF-e configuration; with no row the (0) index throws.
    ''' </summary>
    Private Shared Function Configuracao() As Configuracao
        Return New ADO.AdoConfiguracao(Projeto, ServidorLocal.Sistema, "").RecuperaConfiguracao_MDFe()(0)
    End Function

    ''' <summary>
    ''' The UPDATE has no WHERE, so every ConfiguracaoTransmissao row gets the same folder; it goes
    ''' through the program's own connection string, not the MariaDB helper of ServidorLocal.
    ''' </summary>
    Private Shared Sub GravaEsquema(Local As String)
        Using Conexao As New SqlClient.SqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso),
              Comando As New SqlClient.SqlCommand("UPDATE ConfiguracaoTransmissao SET LocalArquivoSchema_MFDe = @Local", Conexao)
            Comando.Parameters.AddWithValue("@Local", Local)
            Conexao.Open()
            Comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Climbs from the test host's folder until the joined path exists: from
    ''' tests/Servidores.Tests/bin/Debug it tries bin/Debug/Nfe_Net/..., then bin/Nfe_Net/..., and
    ''' so on up. If no ancestor holds it, Acima ends as Nothing and the final Combine throws.
    ''' </summary>
    Private Shared Function Pasta(ParamArray Partes As String()) As String
        Dim Acima = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' The ancestor's full path goes first, and the parts follow it in order.
        While Acima IsNot Nothing AndAlso Not Directory.Exists(Path.Combine({Acima.FullName}.Concat(Partes).ToArray()))
            Acima = Acima.Parent
        End While
        Return Path.Combine({Acima.FullName}.Concat(Partes).ToArray())
    End Function

    ''' <summary>
    ''' A sale saved by FRMDadosTransp "Gravar" (its number from the series), then, behind the licence
    ''' refusal of "Confirmar", generated, transmitted and recorded on the note; returns its number.
    ''' </summary>
    Private Function NotaAutorizada(Valor As Decimal) As Integer
        ' A single 18% ICMS item: a value of 120 gives ValorIcms 21.60, and 80 gives 14.40.
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "TECLADO", .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00",
            .Unidade = "UN", .Quantidade = 1D, .ValorUnitario = Valor, .ValorTotal = Valor, .Com = 1,
            .BaseIcms = Valor, .Icms = 18D, .ValorIcms = Math.Round(Valor * 0.18D, 2), .CstPis = "07", .CstCofins = "07"}}
        ' NumeroNota is blank, so saving takes the number, and the note's ICMS total copies the
        ' item's.
        Dim Nota As New NotaFiscal With {
            .NumeroNota = "", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1-Normal",
            .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0", .DestinoOperacao = "1 - Operação Interna",
            .TipoAtendimento = "1", .Status = "Em Lançamento", .ChaveAcesso = "", .Protocolo = "", .NumeroRecibo = "",
            .NumeroPedido = "", .ExibeNumeroPedido = "", .CodicaoPagamento = "", .LocalEntrega = "", .CepTransp = "", .FoneTransp = "",
            .ValorProduto = Valor, .ValorNota = Valor, .BaseCalculoIcms = Valor, .ValorIcms = Itens(0).ValorIcms}
        UtilNFe.LeConfiguracaoSomaNFE()
        ' The window writes its results back into this same Nota object; Codigo and NumeroNota are
        ' read from it after Gravar.
        Using Janela As New Cytanex.NFE.FRMDadosTransp With {.Lista_nota = Nota, .Lista_nota_Dados = Itens, .Lista_Ref = New List(Of NotaReferencia)}
            Janela.Controls.Find("Fornecedor", True)(0).Text = "NÃO"
            Janela.Valor_Total_Nota = Valor
            Janela.Show()
            ' Each "Name=Value" pair is split on '=': the first part names the control and the
            ' second is its text, so no value may contain '='. With the pt-BR culture, a value of
            ' 120 fills Valor1 with "120,00", and the due date is today plus 30 days as dd/MM/yy.
            For Each Campo In {"CondPag=1 - A Prazo", "Parcelas=1", "Dias1=30", "Vencimento1=" & Format(Date.Today.AddDays(30), "dd/MM/yy"), "Valor1=" & FormatNumber(Valor, 2)}
                Janela.Controls.Find(Campo.Split("="c)(0), True)(0).Text = Campo.Split("="c)(1)
            Next
            GravaNotaTests.Gravar(Janela, False)
        End Using
        Assert.True(Nota.Codigo > 0, "nota nao gravada " & Servidor.Log)

        ' Generated from the saved number as TransmissaoNFeTests generates a sale (the window's own note, with its
        ' blank due dates, stops in GeradorComplementoNFe.GerarDuplicatas).
        Dim Gerada As New NotaFiscal With {
            .NumeroNota = Nota.NumeroNota, .Modelo = "55", .Natureza = "VENDA", .Emissao = Nota.Emissao, .Cliente = Nota.Cliente,
            .TipoOperacao = "1 - Saida", .FomaEmissao = "1-Normal", .FinalidadeEmissao = "1", .ConsumidorFinal = "0", .ValorProduto = Valor}
        ' The generator writes the XML beside the program and exposes its file name and access
        ' key.
        Dim Gerador As New Gera_Arquivo_NFe_XML(Nothing, Nothing) With {.Nome_Projeto = Projeto, .Sistema_Implementado = ServidorLocal.Sistema}
        Assert.True(Gerador.GerarNFe(Gerada, Itens), Servidor.Log)
        Dim Dao As New DAONotaFiscal(AcessoDados.AcessoDadosST.GetClasseConexao(False).AbreConexao(), Nothing)
        ' The key is stored on the saved note before transmission, so the row carries it even if
        ' the send fails.
        Dao.GravaChaveAcesso(Nota.Codigo, Gerador.Chave_Acesso)
        ' The generated file is read whole and then deleted before the response is checked, so a
        ' refused note leaves no file behind.
        Dim Arquivo = Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML)
        ' AmbienteNFe is 2 when the settings mark a test environment, otherwise 1.
        Dim Transmissao As New TransmissaoNFe(Projeto, ServidorLocal.Sistema, "") With {
            .AmbienteNFe = If(Variaveis.ConfigSoma.AmientedeTeste, 2, 1), .Local_Armazenamento = Variaveis.ConfigSoma.LocalArmazenamento}
        Dim Protocolo As String = ""
        ' The protocol arrives only through this event during Transmitir; it stays "" if the event
        ' is never raised.
        AddHandler Transmissao.onProtocolo_TransmissaoNFe, Sub(P) Protocolo = P
        Dim Resposta = Transmissao.Transmitir(Nota.NumeroNota, File.ReadAllText(Arquivo), False)
        File.Delete(Arquivo)
        ' Only code 100 counts as authorised; the response's code and description go into the
        ' failure message.
        Assert.True(Resposta.Codigo = "100", Resposta.Codigo & " " & Resposta.Descricao & " " & Servidor.Log)
        ' Status, protocol and key are recorded the way the window's "Confirmar" records them, so
        ' the search below finds the note as authorised.
        Dao.RegistraProtocolo_Status_Recibo(Nota.Codigo, "Autorizado o uso da NF-e", Nota.NumeroNota, Protocolo, "", Gerador.Chave_Acesso)
        Return CInt(Nota.NumeroNota)
    End Function

    ''' <summary>
    ''' An MDF-e of the emitter's own vehicle with two authorised notes, found by the search of
    ''' FrmPequisaNFe, saved and transmitted as FrmNotaFiscalMDFe does; returns it with its Id.
    ''' </summary>
    Private Function MDFeAutorizado() As NotaFiscal_MDFe
        ' One search by number for each note, its row ticked and added to the list, as in the window.
        Dim Notas As New List(Of NFe)
        ' Two notes of 120 and 80, so the manifest's ValorTotal becomes 200 when each found row
        ' carries its note's value.
        For Each Numero In {NotaAutorizada(120D), NotaAutorizada(80D)}
            ' A number that matches more than one row would push the count past 2 and fail the
            ' check below.
            Notas.AddRange(New ADO.AdoNFe(Projeto, ServidorLocal.Sistema).Pesquisa_NFe(Numero, "", "", ""))
        Next
        Assert.True(Notas.Count = 2, "notas autorizadas nao encontradas " & Servidor.Log)

        Dim Emitente = New ADO.DAOEmitente(Projeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        ' The emitter's city is matched by case-insensitive name and exact state; with no match,
        ' Cidade is Nothing and the next line throws.
        Dim Cidade = New ADO.DAOCidades(Projeto, ServidorLocal.Sistema).Pesquisa_Cidades(0, "", "").
            Find(Function(C) C.Nome.ToUpper = Emitente.Cidade.ToUpper AndAlso C.Estado = Emitente.Estado)
        Emitente.IBGE_Municipio = Cidade.IBGECidade
        Dim Config = Configuracao()
        ' The number is reserved from the MDF-e series; loading, origin, destination and the
        ' single route entry are all the emitter's city, and TipoAmbiente is 2 under homologation.
        Dim Manifesto As New NotaFiscal_MDFe With {
            .TipoAmbiente = If(Config.Homologacao_MDFe, 2, 1), .Emissao = Date.Today, .Hora = Date.Now.ToString("HH:mm"),
            .NumeroNF = CStr(New ADO.AdoSerie(Projeto, ServidorLocal.Sistema).Reserva_Numero_MDFe()),
            .TipoTransporte = "1-Rodoviário", .Modelo = "58", .Serie = "1", .TipoEmissao = "1",
            .NomeMunicipio_Carregamento = Cidade.Nome, .CidadeOrigem = Cidade.Nome, .UFOrigem = Cidade.Estado,
            .CidadeDestino = Cidade.Nome, .UFDestino = Cidade.Estado, .IBGE_Municipio_Carregamento = Cidade.IBGECidade,
            .Lista_Percursos = New List(Of Cidade) From {Cidade},
            .RNTRC_Transportadora = Config.RNTRC, .RNTRC_Responsavel = Config.RNTRC, .CIOT = Config.CIOT,
            .CNPJ_CPF_Responsavel = Emitente.CNPJ, .Tipo_Proprietario_Veiculo = 0,
            .IE_Propietario_Veiculo = Emitente.InscricaoEstaduas, .CNPJ_CPF_Propietario_Veiculo = Emitente.CNPJ,
            .Nome_Proprietario_Veiculo = Emitente.Nome, .RNTRC_propietario_Veiculo = Config.RNTRC,
            .Placa_Veiculo = "ABC1D23", .Renavam = "12345678901", .UF_Veiculo = "MG", .Peso_Veiculo_Vazio = 5000D,
            .Capacidade_Maxima_Veiculo = 12000D, .Capacidade_Maxima_M3_Veiculo = 40D,
            .Motorista_Veiculo = "JOSE DA SILVA", .CPF_Motorista_Veiculo = "529.982.247-25",
            .Lista_NFe_Referenciadas = Notas, .Quant_NFe_Vinculado = 2, .Unid_Medida_Carga = "KG", .Cod_Unid_Medida_Carga = "01",
            .Peso_Carga = 800D, .ValorTotal = Notas.Sum(Function(N) N.ValorTotal), .Emitente = Emitente,
            .ChaveAcesso = "", .Protocolo = "", .Status = "", .Retorno_Sefaz = "",
            .Produto_Predominante = New Produto_Predominate, .Informacao_Lotacao = New Informacao_Lotacao,
            .Informacao_Pagamento = New Informacao_Pagamento}
        Dim Ado As New ADO.AdoMDFe(Projeto, ServidorLocal.Sistema)
        ' Saving comes first because each handler below writes to the row by Manifesto.Id.
        Manifesto.Id = Ado.Salvar_MDFe(Manifesto)
        Assert.True(Manifesto.Id > 0, "MDF-e nao salvo " & Servidor.Log)

        Dim Transmissao As New TransmissaoMDFe(Projeto, ServidorLocal.Sistema)
        ' The key and protocol reach the database only through these events, as the window's
        ' handlers store them.
        AddHandler Transmissao.onChaveAcesso, Sub(C) Ado.Atualiza_ChaveAcesso_MDFe(Manifesto.Id, C)
        AddHandler Transmissao.onProtocolo, Sub(P) Ado.Atualiza_Protocolo_MDFe(Manifesto.Id, P)
        Dim Resposta As String = ""
        AddHandler Transmissao.onRespostaSefaz,
            Sub(Codigo, Protocolo, Chave, Motivo, Data, QrCode)
                Resposta = Codigo & " " & Motivo
                ' Transmitida is true only for code 100; QrCode & "" below turns a missing QR code
                ' into an empty string.
                Manifesto.Transmitida = Codigo = "100"
                Manifesto.Protocolo = Protocolo
                Ado.Atualiza_Status_MDFe(Manifesto.Id, Motivo, Manifesto.Transmitida, Chave, Protocolo, Data, Motivo, QrCode & "")
            End Sub
        ' The handler has filled Resposta by the time this check runs, so a refusal reports its
        ' code and reason.
        Assert.True(Transmissao.Transmite_MDFe(Manifesto), Resposta & " " & Servidor.Log)
        Return Manifesto
    End Function

    <Fact>
    Public Sub MDFeDeDuasNotasAutorizadoEEncerrado()
        Dim Manifesto = MDFeAutorizado()

        ' The row is read back by Id to check what the handlers stored, not the in-memory object.
        Dim Gravado = New ADO.AdoMDFe(Projeto, ServidorLocal.Sistema).Pesquisar_MDFe_Completo(Manifesto.Id, 0, "", "")(0)
        Assert.True(Gravado.Transmitida, Gravado.Status & " " & Servidor.Log)
        ' The protocol must be 15 digits starting with 1.
        Assert.Matches("^1\d{14}$", Gravado.Protocolo)
        Assert.Equal(Manifesto.ChaveAcesso, Gravado.ChaveAcesso)
        ' Both notes must be stored as referenced documents of this manifest.
        Assert.Equal(2, New ADO.AdoMDFe(Projeto, ServidorLocal.Sistema).Pesquisar_MDFe_Referenciado(Manifesto.Id).Count)

        Dim Codigo As String = "", Protocolo As String = ""
        Dim Eventos As New TransmissaoMDFe(Projeto, ServidorLocal.Sistema)
        AddHandler Eventos.onRespostaSefaz, Sub(C, P, Ch, M, D, Q) Codigo = C & " " & M
        AddHandler Eventos.onProtocolo, Sub(P) Protocolo = P
        Dim Emitente = New ADO.DAOEmitente(Projeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        ' Closure uses the stored number, key and protocol, sequence 1, the emitter's CNPJ and
        ' state, and today as yyyy-MM-dd.
        Eventos.Encerra_MDFe(Gravado.NumeroNF, Gravado.ChaveAcesso, Gravado.Protocolo, 1, Emitente.CNPJ, Emitente.Estado,
                             Manifesto.UFDestino, Manifesto.IBGE_Municipio_Carregamento, Format(Now, "yyyy-MM-dd"))

        ' 135 is the SEFAZ code for a registered event; the reason is kept for the failure
        ' message.
        Assert.True(Codigo.StartsWith("135"), Codigo & " " & Servidor.Log)
        Assert.Matches("^1\d{14}$", Protocolo)
    End Sub

    <Fact>
    Public Sub MDFeAutorizadoECancelado()
        Dim Manifesto = MDFeAutorizado()
        Dim Codigo As String = "", Protocolo As String = ""
        Dim Eventos As New TransmissaoMDFe(Projeto, ServidorLocal.Sistema)
        AddHandler Eventos.onRespostaSefaz, Sub(C, P, Ch, M, D, Q) Codigo = C & " " & M
        AddHandler Eventos.onProtocolo, Sub(P) Protocolo = P

        ' Cancellation works on the in-memory manifest, with sequence 1 and a justification text.
        Eventos.Cancelar_MDFe(Manifesto, 1, "Cancelamento por erro na escolha do veiculo")

        Assert.True(Codigo.StartsWith("135"), Codigo & " " & Servidor.Log)
        Assert.Matches("^1\d{14}$", Protocolo)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test's instance, so the schema setting is restored after every test,
        ' even a failed one.
        GravaEsquema(EsquemaOriginal)
    End Sub
End Class
