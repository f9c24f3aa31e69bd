' Holds application-wide state as module-level globals: connections, file paths, invoice lists,
' error text and the ConfigSoma and ConfiguracaoNFE settings structures. It also holds the helpers
' that set up data access. IniciaBase lazily creates or replaces the shared ClAcesso and copies
' its TipoBanco into Utilitarios. IniciaBaseAccess reads a database path through
' RecuperaLocalBaseAccess, opens a new Access connection and returns it without storing it. Any
' code in the program can change these globals, so the values seen depend on the order in which
' callers set them.
Imports AcessoDados
Imports BeltaRex.Percistencia

Public Module Variaveis
    Public Const Versao_Aplicativo As String = "6.01.10"
    ''' <summary>
    ''' This field is not touched by IniciaBaseAccess, whose local variable of the same name shadows
    ''' it.
    ''' </summary>
    Public ClAcessoAccess As AcessoAdoNet = New AcessoAdoNet
    ''' <summary>
    ''' Nothing until IniciaBase runs; later IniciaBase calls return this same object unless a
    ''' replacement is passed in.
    ''' </summary>
    Public ClAcesso As AcessoDadosST
    Public AcessoAdo As AcessoAdoNet
    Public TrataErro As TratamentoErro
    Public Ativa_Depuracao As Boolean = False
    ''' <summary>
    ''' One shared buffer for SQL text, so any caller that sets it overwrites what another caller
    ''' left there.
    ''' </summary>
    Public StrSql As String = ""
    ''' <summary>
    ''' When non-empty, RecuperaLocalBaseAccess reads the database path from this file instead of
    ''' BaseDados.txt.
    ''' </summary>
    Public GlLocalAccess As String = ""
    Public GlListaNota As New NotaFiscal

    Public GlListaDadosNota As New List(Of NotaFiscalDados)
    Public GlPastaAplicativo As String = ""
    Public GlNomeArquivoNotaEmProcesso As String = ""
    Public GlNomeArquivoNotaCompleto As String = ""
    Public SistemaIniciado As Boolean = False
    Public GlErro As String = ""
    Public GlLocalSintegra As String = ""
    Public GlBaseDBF As String = ""
    Public GlMD5 As String = ""
    ''' <summary>
    ''' Filled by CarregaEstados, which appends without clearing, so a second call duplicates every
    ''' entry.
    ''' </summary>
    Public Estados As New List(Of EstadosFederacao)

    Public Function IniciaBaseAccess() As AcessoDadosST
        ' Local variable that shadows the module field, so the connection made here exists only in
        ' the return value.
        Dim ClAcessoAccess As AcessoDadosST
        Dim strlocal As String = RecuperaLocalBaseAccess()
        ' If no path file exists, or it is empty, the path is empty or Nothing, File.Exists
        ' returns False, and the exception below is raised.
        If System.IO.File.Exists(strlocal) Then
            ClAcessoAccess?.FechaConexao()
            ClAcessoAccess = Nothing
            ClAcessoAccess = AcessoDadosST.GetClasseConexao
            ' The path comes from the first line of the path file, used exactly as read.
            ClAcessoAccess.BancoDados = strlocal
            ClAcessoAccess.TipoBanco = AcessoDadosST.TipodoBanco.Access
            ClAcessoAccess.AbreConexao()

        Else
            Throw New Exception($"O arquivo de banco de dados {strlocal}  Não foi encontrado.")
        End If
        Return ClAcessoAccess
    End Function
    ''' <summary>
    ''' Delegates to Utilitarios.AcertaNumero with the same arguments.
    ''' </summary>
    Public Function acertaNumero(ByVal Numero As String, ByVal CasasDecimais As Integer) As String
        Dim NovoAcessoAdo As New AcessoAdoNet
        Return Utilitarios.AcertaNumero(Numero, CasasDecimais)
    End Function

    ''' <summary>
    ''' Returns the first line of the path file. For example, with GlLocalAccess empty it reads
    ''' BaseDados.txt beside the executable. A missing file gives "", and an empty file gives
    ''' Nothing, because ReadLine returns Nothing at end of file.
    ''' </summary>
    Public Function RecuperaLocalBaseAccess() As String
        Dim StrRetorno As String = ""
        Dim NomeArquivo As String = IO.Path.Combine(Application.StartupPath, "BaseDados.txt")
        If GlLocalAccess IsNot Nothing AndAlso GlLocalAccess.Length > 0 Then

            NomeArquivo = GlLocalAccess
        End If
        If IO.File.Exists(NomeArquivo) Then
            Using file As IO.StreamReader = New IO.StreamReader(NomeArquivo)
                StrRetorno = file.ReadLine
                file.Close()
            End Using

        End If


        Return StrRetorno
    End Function

    ''' <summary>
    ''' Adds 27 code and abbreviation pairs, MG first and the rest in alphabetical order.
    ''' </summary>
    Public Sub CarregaEstados()
        Try
            Dim estado As EstadosFederacao

            estado.Codigo = "31"
            estado.Nome = "MG"
            ' EstadosFederacao is a Structure, so each Add stores a copy, and reusing one estado
            ' variable still yields distinct entries.
            Estados.Add(estado)

            estado.Codigo = "12"
            estado.Nome = "AC"
            Estados.Add(estado)

            estado.Codigo = "27"
            estado.Nome = "AL"
            Estados.Add(estado)

            estado.Codigo = "16"
            estado.Nome = "AP"
            Estados.Add(estado)

            estado.Codigo = "13"
            estado.Nome = "AM"
            Estados.Add(estado)

            estado.Codigo = "29"
            estado.Nome = "BA"
            Estados.Add(estado)

            estado.Codigo = "23"
            estado.Nome = "CE"
            Estados.Add(estado)

            estado.Codigo = "53"
            estado.Nome = "DF"
            Estados.Add(estado)

            estado.Codigo = "32"
            estado.Nome = "ES"
            Estados.Add(estado)

            estado.Codigo = "52"
            estado.Nome = "GO"
            Estados.Add(estado)

            estado.Codigo = "21"
            estado.Nome = "MA"
            Estados.Add(estado)

            estado.Codigo = "50"
            estado.Nome = "MS"
            Estados.Add(estado)

            estado.Codigo = "51"
            estado.Nome = "MT"
            Estados.Add(estado)

            estado.Codigo = "15"
            estado.Nome = "PA"
            Estados.Add(estado)

            estado.Codigo = "25"
            estado.Nome = "PB"
            Estados.Add(estado)

            estado.Codigo = "26"
            estado.Nome = "PE"
            Estados.Add(estado)

            estado.Codigo = "22"
            estado.Nome = "PI"
            Estados.Add(estado)

            estado.Codigo = "41"
            estado.Nome = "PR"
            Estados.Add(estado)

            estado.Codigo = "33"
            estado.Nome = "RJ"
            Estados.Add(estado)

            estado.Codigo = "24"
            estado.Nome = "RN"
            Estados.Add(estado)

            estado.Codigo = "11"
            estado.Nome = "RO"
            Estados.Add(estado)

            estado.Codigo = "14"
            estado.Nome = "RR"
            Estados.Add(estado)

            estado.Codigo = "43"
            estado.Nome = "RS"
            Estados.Add(estado)

            estado.Codigo = "42"
            estado.Nome = "SC"
            Estados.Add(estado)

            estado.Codigo = "28"
            estado.Nome = "SE"
            Estados.Add(estado)

            estado.Codigo = "35"
            estado.Nome = "SP"
            Estados.Add(estado)

            estado.Codigo = "17"
            estado.Nome = "TO"
            Estados.Add(estado)

        Catch ex As Exception
            ' Errors are shown in a message box instead of being thrown, so callers cannot tell
            ' that the list is incomplete.
            MsgBox(ex.ToString)
        End Try

    End Sub
    Public Function Recupera_Emitente() As List(Of Emitente)
        ' The DAO is built from the project and system names held in UtilNFe, and both filters
        ' passed to RecuperaDadosEmitente are empty strings.
        Dim Emit As New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Return Emit.RecuperaDadosEmitente("", "")
    End Function

    ''' <summary>
    ''' With no argument, the first call creates and configures ClAcesso and later calls reuse it.
    ''' Passing ClNew replaces the shared connection for every later caller.
    ''' </summary>
    Public Function IniciaBase(Optional ClNew As AcessoDadosST = Nothing) As AcessoDadosST
        Try
            If ClNew Is Nothing Then
                If ClAcesso Is Nothing Then
                    ClAcesso = AcessoDadosST.GetClasseConexao
                    ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
                    ClAcesso.SistemaImplementado = UtilNFe.Gl_SistemaImplementado
                End If
            Else
                ClAcesso = ClNew
            End If
            ' Runs on every call, so Utilitarios.tipoBanco follows whichever connection is
            ' current.
            Utilitarios.tipoBanco = ClAcesso.TipoBanco

        Catch ex As Exception
            ' The new exception carries the original's full ToString text, stack trace included,
            ' as its message.
            Throw New Exception(ex.ToString)
        End Try
        Return ClAcesso
    End Function


    Public Enum TipoAmbiente
        Producao = 1
        Homologacao = 2
    End Enum


    ''' <summary>
    ''' Settings read elsewhere through the ConfigSoma global. Being a Structure, a copy taken into
    ''' a local variable and then changed does not update ConfigSoma.
    ''' </summary>
    Public Structure DadosSoma
        Dim SeguroCompoe As Boolean
        Dim SeguroICMS As Boolean
        Dim SeguroPIS As Boolean
        Dim SeguroCofins As Boolean

        Dim FreteCompoe As Boolean
        Dim FreteICMS As Boolean
        Dim FretePIS As Boolean
        Dim FreteCofins As Boolean


        Dim OutrasDespesasCompoe As Boolean
        Dim OutrasDespesasICMS As Boolean
        Dim OutrasDespesasPIS As Boolean
        Dim OutrasDespesasCofins As Boolean

        Dim DescontoTotalNota As Boolean
        Dim DescontoICMS As Boolean
        Dim DescontoPIS As Boolean
        Dim DescontoCofins As Boolean


        Dim PisCompoe As Boolean
        Dim CofinsCompoe As Boolean
        Dim IPICOmpoe As Boolean
        Dim ValorIcmsSTCompoe As Boolean
        Dim LancarComissaoBaixaPorItem As Boolean
        Dim AmientedeTeste As Boolean
        Dim FerderacaoEmitente As String
        Dim SerieNfe As String
        Dim Espera As String
        Dim Boleto As String
        Dim LocalArmazenamento As String
        Dim CRT As String
        Dim VersaoXML As String
        Dim ControleCreditoCliente As Boolean
        Dim Naoimprimedatasaida As Boolean
        Dim VerificaEstoque As Boolean
        Dim CodigoManual As Boolean
        Dim SenhaLeracaoCredito As String
        Dim NumeroCopiasDanfe As String
        Dim NaoBaixaEstoque As Boolean
        Dim NaoBaixaEstoqueFiscal As Boolean
        Dim BloqueiaNNF As Boolean
        Dim BloqueiaPesoVolume As Boolean
        Dim BuscaPedidoTXT As Boolean
        Dim PesquisaPedidoProducao As Boolean
        Dim EmailContabilidade As String
        Dim ExibeImposotFederal As Boolean

        Dim TipoExibicao As Integer
        Dim InfoCompl As String
        Dim PaginaQualatorl As String
        Dim EmpresaID As String
        Dim PesquisaQualatorl As Boolean
        Dim ObsCliente As Boolean
        Dim PesquisaSelecao As Boolean
        Dim PermitePedidoFaturado As Boolean
        Dim ExigirFormaPag As Boolean
        Dim GerarDespesaAcessoria As Boolean
        Dim ValorDespesa As Decimal
        Dim TributaFrete As Boolean
        Dim TributaDespesasAcessoria As Boolean
        Dim AbateDescontoImposto As Boolean
        Dim BloqueiaCampos As Boolean
        Dim AcrecentaDiferencaBaseNoTotalNota As Boolean
        Dim AcrescimoImpostoBase As Boolean
        Dim AcrescetaCodigoFabricante As Boolean
        Dim ImprimeBoletoAutomatico As Boolean
        Dim NaoPedirSenhaClienteAtraso As Boolean
        Dim NaoCalculaDifal As Boolean
        Dim ArquivoLogo As String

        Dim TributaSeguro As Boolean
        Dim TributaFretePisConfins As Boolean
        Dim TributaSeguoPisConfins As Boolean
        Dim TributaDespesasAcessoriasPisConfins As Boolean
        Dim AbateDescontoPisConfins As Boolean
        Dim TributaIPI As Boolean
        Dim difalporDentro As Boolean
        Dim IPI_Base_ICMS_ST As Boolean
        Dim TextoBoleto As String
        Dim Transmissao_Unife As Boolean
        Dim AbaterIcmsPISCofins As Boolean
        Dim LocalChave As String
        Dim MesAno As Boolean
        Dim AnoMes As Boolean

        Dim ResponsavelTecnico As Boolean

        Dim ImpressoraPadrao As String
        Dim PermiteValorZero As Boolean
        Dim PermiteCalculoICMSSimples As Boolean

        Dim UsarReformaTributaria As Boolean
        Dim NaoUsarCFOPDifalPadrao As Boolean
        Dim TributaFreteIBSCBS As Boolean
        Dim TributaDespesaAcessoriaIBSCBS As Boolean
        Dim TributaSeguroIBSCBS As Boolean
        Dim AbateDescontoIBSCBS As Boolean
        Dim AbatePISCofinsIBSCBS As Boolean
        Dim AbateIcmsIBSCBS As Boolean
        Dim TributaIPIIBSCBS As Boolean

        Dim InformarICMSDadosCompl As Boolean
        Dim PerrIcmsCompl As Decimal
    End Structure
    ''' <summary>
    ''' Folder paths and Ambiente are plain strings; Ambiente is not typed as TipoAmbiente, so
    ''' nothing here limits its values.
    ''' </summary>
    Public Structure _ConfiguracaoNFE
        Dim Caminhoenviar As String
        Dim Caminhoenviados As String
        Dim CaminhoRetorno As String
        Dim CaminhoErro As String
        Dim caminhoSoValidar As String
        Dim Ambiente As String

    End Structure
    Public Structure EstadosFederacao
        Public Codigo As String
        Public Nome As String
    End Structure
    Public ConfiguracaoNFE As _ConfiguracaoNFE

    Public ConfigSoma As DadosSoma
    ''' <summary>
    ''' AAMM is stored as text beside the integer Ano and Mes, and nothing in this class keeps them
    ''' consistent.
    ''' </summary>
    Public Class DadosChaveNFe

        Public Property cUF As String
        Public Property AAMM As String
        Public Property Ano As Integer
        Public Property Mes As Integer
        Public Property CNPJ As String
        Public Property Modelo As String
        Public Property Serie As Integer
        Public Property NumeroNFe As String
        Public Property TpEmis As Integer
        Public Property cNF As String
        Public Property DV As Integer

    End Class
    ''' <summary>
    ''' Declared without a value, so it is Nothing until some code assigns a writer.
    ''' </summary>
    Public fluxoTexto As IO.StreamWriter
    ''' <summary>
    ''' Read once when the module initializes, not on each use.
    ''' </summary>
    Public GlMaquina As String = System.Environment.MachineName
    Public GlUsuarioWindows As String = System.Environment.UserName
End Module
