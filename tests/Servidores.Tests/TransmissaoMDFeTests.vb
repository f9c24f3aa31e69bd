Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The jobs of TransmissaoMDFe against the local SEFAZ replacement: the taxpayer register
''' consulta (address from WebServiceSefaz, CadastroContribuinte) and the MDF-e transmission (fixed
''' https host of the homologation environment, pointed here by the run's hosts file); and the MDF
''' record of the MDF window (MDFFenravan_Refatorado) through the SQL Server stand-in.
''' </summary>
<Collection("Servidores")>
Public Class TransmissaoMDFeTests
    Private ReadOnly Servidor As ServidorLocal

    ''' <summary>
    ''' xUnit builds a new instance for every test, so Prepara runs before each test against the
    ''' shared collection fixture, not once per collection.
    ''' </summary>
    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    <Fact>
    Public Sub ConsultaCadastroDoEmitenteTrazONomeEAInscricaoDoCadastroDaEmpresa()
        ' The handler must be attached before Consulta_Contribuinte is called. Dados stays Nothing
        ' if the event is never raised, and the first assert catches that.
        Dim Transmissao As New TransmissaoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        Dim Dados As DadosContribuinte = Nothing
        AddHandler Transmissao.onRetornoConsultaContribuinte, Sub(D) Dados = D
        ' Empty filters are passed and the first emitter row is taken. This throws if the database
        ' has no emitter.
        Dim Empresa = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        ' The CNPJ goes through the same AcertaCamposNumero helper as the expected IE below, so
        ' the values sent and compared are in the same form as the ones returned.
        Dim Cnpj = UtilNFe.AcertaCamposNumero(Empresa.CNPJ)

        Transmissao.Consulta_Contribuinte(Cnpj, Empresa.Estado, Cnpj)

        ' Servidor.Log is the failure message, so a missing reply shows what the local server
        ' received.
        Assert.True(Dados IsNot Nothing, Servidor.Log)
        Assert.Equal("111", Dados.cStat)
        ' Assert.Single fails on zero entries and also on more than one, so the register must
        ' return exactly one match for the CNPJ.
        Dim Cadastro = Assert.Single(Dados.Cadastros)
        Assert.Equal(Cnpj, Cadastro.CNPJ)
        Assert.Equal(Empresa.Nome, Cadastro.xNome)
        Assert.Equal(UtilNFe.AcertaCamposNumero(Empresa.InscricaoEstaduas), Cadastro.IE)
        Assert.Equal("1", Cadastro.cSit)
    End Sub

    ''' <summary>
    ''' A road MDF-e numbered Numero of the emitter's own vehicle carrying one note, filled as
    ''' FrmNotaFiscalMDFe.Gera_Lista_MDFe fills it from the window.
    ''' </summary>
    Friend Shared Function ManifestoRodoviario(Numero As String) As Percistencia.NotaFiscal_MDFe
        ' The emitter's city is looked up by state and name. Its IBGE code is copied onto the
        ' emitter and used as the loading municipality, and later asserts take the key's first two
        ' digits from it.
        Dim Emitente = New ADO.DAOEmitente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).RecuperaDadosEmitente("", "")(0)
        Dim Cidade = New DAOCliente(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Busca_Cidade(0, Emitente.Estado, Emitente.Cidade)(0)
        Emitente.IBGE_Municipio = Cidade.IBGECidade
        ' The MDF-e configuration decides the environment: Homologacao_MDFe gives TipoAmbiente 2,
        ' otherwise 1. It also supplies the RNTRC and CIOT used for transporter, responsible and
        ' vehicle owner.
        Dim Configuracao = New ADO.AdoConfiguracao(ServidorLocal.NomeProjeto, ServidorLocal.Sistema, "").RecuperaConfiguracao_MDFe()(0)
        ' Origin, destination, loading city and the single route entry are all the emitter's city.
        ' The manifest lists one referenced note, and Quant_NFe_Vinculado is kept equal to that
        ' count.
        Return New Percistencia.NotaFiscal_MDFe With {
            .TipoAmbiente = If(Configuracao.Homologacao_MDFe, 2, 1), .NumeroNF = Numero, .Emissao = Date.Today, .Hora = "",
            .TipoTransporte = "1", .Modelo = "58", .Serie = "1", .TipoEmissao = "1",
            .NomeMunicipio_Carregamento = Cidade.Nome, .CidadeOrigem = Cidade.Nome, .UFOrigem = Cidade.Estado,
            .CidadeDestino = Cidade.Nome, .UFDestino = Cidade.Estado, .IBGE_Municipio_Carregamento = Cidade.IBGECidade,
            .Lista_Percursos = New List(Of Percistencia.Cidade) From {Cidade},
            .RNTRC_Transportadora = Configuracao.RNTRC, .RNTRC_Responsavel = Configuracao.RNTRC, .CIOT = Configuracao.CIOT,
            .CNPJ_CPF_Responsavel = Emitente.CNPJ, .Tipo_Proprietario_Veiculo = 0,
            .IE_Propietario_Veiculo = Emitente.InscricaoEstaduas, .CNPJ_CPF_Propietario_Veiculo = Emitente.CNPJ,
            .Nome_Proprietario_Veiculo = Emitente.Nome, .RNTRC_propietario_Veiculo = Configuracao.RNTRC,
            .Placa_Veiculo = "ABC1D23", .Renavam = "12345678901", .UF_Veiculo = "MG", .Peso_Veiculo_Vazio = 5000D,
            .Capacidade_Maxima_Veiculo = 12000D, .Capacidade_Maxima_M3_Veiculo = 40D,
            .Motorista_Veiculo = "JOSE DA SILVA", .CPF_Motorista_Veiculo = "529.982.247-25",
            .Lista_NFe_Referenciadas = New List(Of Percistencia.NFe) From {New Percistencia.NFe With {
                .ChaveAcesso = "31250111222333000181550010000005011000005014", .Cidade = Cidade.Nome, .UF = Cidade.Estado,
                .IBGE_Cidade = Cidade.IBGECidade, .IBGE_Estado = Cidade.IBGEEstado}},
            .Quant_NFe_Vinculado = 1, .Unid_Medida_Carga = "KG", .Cod_Unid_Medida_Carga = "01", .Peso_Carga = 800D, .ValorTotal = 250D,
            .Emitente = Emitente, .ChaveAcesso = "", .Protocolo = "", .Status = "", .Retorno_Sefaz = "",
            .Produto_Predominante = New Percistencia.Produto_Predominate, .Informacao_Lotacao = New Percistencia.Informacao_Lotacao,
            .Informacao_Pagamento = New Percistencia.Informacao_Pagamento}
    End Function

    ''' <summary>
    ''' The road MDF-e of ManifestoRodoviario generated, signed and sent by Transmite_MDFe.
    ''' </summary>
    <Fact>
    Public Sub MDFeAutorizadoComAChaveDoEmitenteENumero()
        ' The fixed number "701" is what the key check at the end of this test expects in the
        ' number field.
        Dim Manifesto = ManifestoRodoviario("701")
        Dim Transmissao As New TransmissaoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        Dim Codigo As String = "", Protocolo As String = ""
        ' Codigo joins the status code and message, so StartsWith("100") below checks the code
        ' part, and the message is still shown on failure.
        AddHandler Transmissao.onRespostaSefaz, Sub(C, P, Ch, M, D, Q) Codigo = C & " " & M
        AddHandler Transmissao.onProtocolo, Sub(P) Protocolo = P

        ' Transmite_MDFe returns a Boolean success flag. Codigo and the server log go into the
        ' failure message.
        Assert.True(Transmissao.Transmite_MDFe(Manifesto), Codigo & " " & Servidor.Log)

        Assert.StartsWith("100", Codigo)
        ' The protocol must be 15 digits beginning with 1.
        Assert.Matches("^1\d{14}$", Protocolo)
        ' Key: cUF of the emitter's city, AAMM, CNPJ, model 58, series, number, emission type, cMDF, DV.
        Dim Chave = Manifesto.ChaveAcesso
        ' The key's first two characters are compared with the first two digits of the loading
        ' city's IBGE code.
        Assert.Equal(Manifesto.IBGE_Municipio_Carregamento.Substring(0, 2), Chave.Substring(0, 2))
        ' Characters 6 to 19 follow the 2-digit cUF and the 4-digit AAMM, and must equal the
        ' 14-digit normalised CNPJ.
        Assert.Equal(UtilNFe.AcertaCamposNumero(Manifesto.Emitente.CNPJ), Chave.Substring(6, 14))
        ' Model "58", series "1" padded to "001" and number "701" padded to "000000701" give
        ' "58001000000701" at characters 20 to 33.
        Assert.Equal("58001000000701", Chave.Substring(20, 14))
    End Sub

    ''' <summary>
    ''' A third-party vehicle (owner type 1) with a CIOT, the payment the window records for it and an
    ''' emission date in the previous month.
    ''' </summary>
    <Fact>
    Public Sub MDFeDeVeiculoTerceirizadoComCiotDoMesAnterior()
        ' The number is reserved through AdoSerie instead of being fixed, and CStr turns it into
        ' the string ManifestoRodoviario expects.
        Dim Manifesto = ManifestoRodoviario(CStr(New ADO.AdoSerie(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Reserva_Numero_MDFe()))
        ' Day 1 of the current month minus one day is the last day of the previous month. For
        ' example, on 15 March it is the last day of February, and in January it is 31 December of
        ' the prior year.
        Dim Emissao = New Date(Date.Today.Year, Date.Today.Month, 1).AddDays(-1)
        With Manifesto
            .Emissao = Emissao
            ' Owner type 1 goes with a responsible RNTRC that differs from the configuration
            ' value. The infANTT assert below expects exactly this "12345678".
            .Tipo_Proprietario_Veiculo = 1 : .RNTRC_Responsavel = "12345678" : .CIOT = "987654321098"
            .CNPJ_CPF_Propietario_Veiculo = "11.222.333/0001-81" : .IE_Propietario_Veiculo = "" : .Nome_Proprietario_Veiculo = "TRANSPORTES TERCEIRO LTDA"
            .RNTRC_propietario_Veiculo = "87654321"
            .Produto_Predominante = New Percistencia.Produto_Predominate With {.tpCarga = "05-Carga geral", .xProd = "MERCADORIAS DIVERSAS", .cEAN = "", .NCM = ""}
            .Informacao_Lotacao = New Percistencia.Informacao_Lotacao With {
                .Carrega_CEP = "01310-100", .Carrega_latitude = "", .Carrega_longitude = "",
                .Descarrega_CEP = "01310-100", .Descarrega_latitude = "", .Descarrega_longitude = ""}
            ' Payment information is filled here because this case sends a contractor and contract
            ' value.
            .Informacao_Pagamento = New Percistencia.Informacao_Pagamento With {.indPag = "0-A Vista", .vContrato = 1500D}
        End With
        Dim Transmissao As New TransmissaoMDFe(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        Dim Codigo As String = ""
        AddHandler Transmissao.onRespostaSefaz, Sub(C, P, Ch, M, D, Q) Codigo = C & " " & M

        Assert.True(Transmissao.Transmite_MDFe(Manifesto), Codigo & " " & Servidor.Log)

        Assert.StartsWith("100", Codigo)
        ' Characters 2 to 5 of the key are AAMM, so they must match the previous-month emission
        ' date formatted as yyMM, not today's month.
        Assert.Equal(Emissao.ToString("yyMM"), Manifesto.ChaveAcesso.Substring(2, 4))
        ' The authorised MDF-e as stored: one infANTT with the responsible RNTRC, the given CIOT and the contractor.
        Dim Gravado = New ADO.AdoArquivoXML(ServidorLocal.NomeProjeto, ServidorLocal.Sistema).Recuperar("", "", "", Percistencia.TipoServico.TransmitirMDFe, Manifesto.ChaveAcesso, "")
        Assert.True(Gravado.Count = 1, "sem xml gravado " & Servidor.Log)
        Dim Documento = System.Xml.Linq.XDocument.Parse(Gravado(0).Arquivo)
        ' MDF-e elements are in this namespace. Without Ns, Descendants and Element would find
        ' nothing.
        Dim Ns As System.Xml.Linq.XNamespace = "http://www.portalfiscal.inf.br/mdfe"
        ' Assert.Single demands exactly one infANTT group in the stored document.
        Dim Antt = Assert.Single(Documento.Descendants(Ns + "infANTT"))
        ' The null-conditional operators turn a missing element into Nothing, so the test fails on
        ' the equality check instead of throwing.
        Assert.Equal("12345678", Antt.Element(Ns + "RNTRC")?.Value)
        Assert.Equal("987654321098", Antt.Element(Ns + "infCIOT")?.Element(Ns + "CIOT")?.Value)
        Assert.NotNull(Antt.Element(Ns + "infContratante"))
    End Sub

    ''' <summary>
    ''' A manifest with one note saved by MDFFenravan_Refatorado.GravaMDF, as the MDF window saves it,
    ''' and the note read back by ListaDados.
    ''' </summary>
    <Fact>
    Public Sub MDFSalvoComANotaLidaDeVolta()
        Dim Registro As New Cytanex.NFE.MDFFenravan_Refatorado()
        ' After GravaMDF returns, Codigo holds the saved MDF row's code. It is used both for
        ' reading back and for the cleanup deletes.
        Dim Codigo As Integer
        Dim Nota As New Cytanex.NFE.MDFDados With {.NumeroNfe = "501", .ChaveAcesso = "31250111222333000181550010000005011000005014",
                                                   .Cliente = "CLIENTE DOS SERVIDORES LTDA", .Valor = 250.35D}
        ' ServidorLocal.Avisos is joined into the failure message, so the warnings gathered during
        ' the save show when GravaMDF returns False.
        Assert.True(Registro.GravaMDF(New Cytanex.NFE.MDF With {.NumeroMDF = "702", .Modelo = "58", .Serie = "1", .UFCarregamento = "MG",
                                                               .UFDesCarregamento = "MG", .Placa = "ABC1D23", .Status = "MDF salva"},
                                      New List(Of Cytanex.NFE.MDFDados) From {Nota}, Codigo), String.Join(" | ", ServidorLocal.Avisos))
        ' Finally removes the rows even when an assert fails, so reruns do not find leftover
        ' records.
        Try
            Dim Lida = Assert.Single(Registro.ListaDados(IDNota:=Codigo))
            ' Comparing two arrays checks number, key and client in a single assert.
            Assert.Equal({"501", Nota.ChaveAcesso, Nota.Cliente}, {Lida.NumeroNfe, Lida.ChaveAcesso, Lida.Cliente})
            ' The value is checked apart from the strings so that the two decimal places of 250.35
            ' are verified.
            Assert.Equal(250.35D, Lida.Valor)
        Finally
            ' The detail rows tied to the MDF by CodigoMDF are deleted before the MDF row itself.
            ServidorLocal.Executa("DELETE FROM MDFDados WHERE CodigoMDF = @Valor", Codigo)
            ServidorLocal.Executa("DELETE FROM MDF WHERE codigo = @Valor", Codigo)
        End Try
    End Sub

    ''' <summary>
    ''' A manifest saved by GravaMDF, then given its access key and status through the same object:
    ''' both are in the table afterwards.
    ''' </summary>
    <Fact>
    Public Sub ChaveEStatusGravadosDepoisDeSalvarOMDF()
        Dim Registro As New Cytanex.NFE.MDFFenravan_Refatorado()
        Dim Codigo As Integer
        ' No notes are passed, so this save writes only the MDF header row.
        Assert.True(Registro.GravaMDF(New Cytanex.NFE.MDF With {.NumeroMDF = "703", .Modelo = "58", .Serie = "1", .UFCarregamento = "MG",
                                                               .UFDesCarregamento = "MG", .Placa = "ABC1D23", .Status = "MDF salva"},
                                      New List(Of Cytanex.NFE.MDFDados), Codigo), String.Join(" | ", ServidorLocal.Avisos))
        Try
            Const Chave As String = "31250111222333000181580010000007031000007030"
            ' The key and the status are written through the same Registro object that saved the
            ' row, using the returned Codigo.
            Assert.True(Registro.GravaChaveAcesso(Codigo, Chave))
            Assert.True(Registro.GravaStatus(Codigo, "Autorizado o uso do MDF-e"))
            ' Executa returns the selected column's value, and it is compared directly with what
            ' was written.
            Assert.Equal(Chave, ServidorLocal.Executa("SELECT ChaveAcesso FROM MDF WHERE codigo = @Valor", Codigo))
            Assert.Equal("Autorizado o uso do MDF-e", ServidorLocal.Executa("SELECT Status FROM MDF WHERE codigo = @Valor", Codigo))
        Finally
            ' Only the MDF row is deleted, because no MDFDados rows were saved for this manifest.
            ServidorLocal.Executa("DELETE FROM MDF WHERE codigo = @Valor", Codigo)
        End Try
    End Sub

End Class
