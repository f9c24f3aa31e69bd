Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports BeltaRex.Percistencia

''' <summary>Fachada que orquestra a conferência de cadastro de uma empresa: resolve
''' o certificado, consulta a SEFAZ (em todas as UFs via <see cref="ConsultaCadastroSefaz"/>
''' ou em uma UF específica), consulta a Receita pelo CNPJ e pede ao
''' <see cref="AplicadorCadastroSefaz"/> para montar o <see cref="DadosCadastro"/>.</summary>
Public Class ConferenciaCadastroSefaz

    Private ReadOnly _certificado As Func(Of String, X509Certificate2)
    Private ReadOnly _diagnosticoCertificado As Func(Of String, String)
    Private ReadOnly _criaConsulta As Func(Of X509Certificate2, ConsultaCadastroSefaz)
    Private ReadOnly _receita As Func(Of String, Cliente)

    ''' <summary>Monta a fachada. <paramref name="certificado"/> resolve, pelo CNPJ da
    ''' <em>empresa</em>, o certificado que assina a consulta à SEFAZ. <paramref name="criaConsulta"/>
    ''' e <paramref name="receita"/> são fábricas por certificado/CNPJ.</summary>
    Public Sub New(ByVal certificado As Func(Of String, X509Certificate2),
                   ByVal criaConsulta As Func(Of X509Certificate2, ConsultaCadastroSefaz),
                   ByVal receita As Func(Of String, Cliente),
                   Optional ByVal diagnosticoCertificado As Func(Of String, String) = Nothing)
        _certificado = certificado
        _criaConsulta = criaConsulta
        _receita = receita
        _diagnosticoCertificado = diagnosticoCertificado
    End Sub

    ''' <summary>Monta a fachada com o certificado da empresa tirado de <paramref name="provedor"/>,
    ''' a consulta <see cref="ConsultaCadastroSefaz"/> e a Receita pelo CNPJ.</summary>
    Public Sub New(ByVal provedor As ProvedorCertificadoSefaz)
        Me.New(AddressOf provedor.Obter, Function(cert) New ConsultaCadastroSefaz(cert),
               AddressOf ConsultarReceita, AddressOf provedor.Diagnostico)
    End Sub

    ''' <summary>Para a tela habilitar ou desabilitar o botão de buscar conforme haja
    ''' certificado para a empresa.</summary>
    Public Function TemCertificado(ByVal cnpjEmpresa As String) As Boolean
        ' The resolver is called again on every check, so the answer reflects the certificates
        ' available at that moment.
        Return _certificado(cnpjEmpresa) IsNot Nothing
    End Function

    ''' <summary>Por que não há certificado utilizável para a empresa. Para a mensagem de
    ''' ajuda ao usuário.</summary>
    Public Function MotivoSemCertificado(ByVal cnpjEmpresa As String) As String
        ' Without a diagnostic delegate, the same fixed message is returned whatever the CNPJ.
        Return If(_diagnosticoCertificado IsNot Nothing, _diagnosticoCertificado(cnpjEmpresa),
                  "Nenhum certificado digital cadastrado.")
    End Function

    ''' <summary>
    ''' Conferência síncrona: resolve certificado, consulta SEFAZ e Receita e produz o <see cref="DadosCadastro"/>.
    ''' </summary>
    ''' <param name="cnpj">CNPJ do cliente a ser conferido.</param>
    ''' <param name="cnpjEmpresa">CNPJ da empresa dona do certificado.</param>
    ''' <param name="ufReferencia">UF para a qual o usuário espera a inscrição; pode estar vazia.</param>
    ''' <param name="todasAsUFs">Se for <c>True</c>, consulta todas as UFs; senão, usa a UF informada.</param>
    Public Function Conferir(ByVal cnpj As String, ByVal cnpjEmpresa As String,
                             ByVal ufReferencia As String, Optional ByVal todasAsUFs As Boolean = False) As DadosCadastro
        Dim receita As Cliente = Nothing
        ' Any failure in the Receita lookup leaves receita as Nothing. The result then carries
        ' only SEFAZ data, and TemReceita is False.
        Try
            receita = _receita(cnpj)
        Catch ex As Exception
        End Try

        Dim situacao As SituacaoContribuinteSefaz = Nothing
        ' The certificate is resolved by the company's CNPJ, while both lookups use the customer's
        ' CNPJ. Without a certificate SEFAZ is skipped and situacao stays Nothing, so Combinar
        ' returns only Receita data with no warning.
        Dim cert = _certificado(cnpjEmpresa)
        If cert IsNot Nothing Then
            situacao = SituacaoContribuinteSefaz.Avaliar(
                ConsultarSefaz(_criaConsulta(cert), cnpj, ufReferencia, todasAsUFs), ufReferencia)
        End If

        Return AplicadorCadastroSefaz.Combinar(receita, situacao, ufReferencia)
    End Function

    ''' <summary>
    ''' Versão assíncrona de <see cref="Conferir(String, String, String, Boolean)"/>.
    ''' </summary>
    ''' <param name="cnpj">CNPJ do cliente a ser conferido.</param>
    ''' <param name="cnpjEmpresa">CNPJ da empresa dona do certificado.</param>
    ''' <param name="ufReferencia">UF para a qual o usuário espera a inscrição; pode estar vazia.</param>
    ''' <param name="todasAsUFs">Se for <c>True</c>, consulta todas as UFs; senão, usa a UF informada.</param>
    Public Function ConferirAsync(ByVal cnpj As String, ByVal cnpjEmpresa As String,
                                  ByVal ufReferencia As String, Optional ByVal todasAsUFs As Boolean = False) As Task(Of DadosCadastro)
        ' The whole Conferir runs on a thread-pool thread, so the injected delegates are called
        ' off the UI thread.
        Return Task.Run(Function() Conferir(cnpj, cnpjEmpresa, ufReferencia, todasAsUFs))
    End Function

    ' Por padrão (sem "todas as UFs") consulta só a UF escolhida. Com "todas", ou se a UF de
    ' referência não tem serviço ou não responde com sucesso, percorre todas as UFs.
    Private Shared Function ConsultarSefaz(ByVal consulta As ConsultaCadastroSefaz, ByVal cnpj As String,
                                           ByVal ufReferencia As String, ByVal todasAsUFs As Boolean) As List(Of ResultadoConsultaUF)
        Dim uf As String = (If(ufReferencia, "")).Trim().ToUpperInvariant()
        If Not todasAsUFs AndAlso uf.Length > 0 Then
            ' The match is made against the trimmed, upper-cased reference UF.
            Dim ufEscolhida = ConsultaCadastroSefaz.UFs.FirstOrDefault(Function(u) u.Sigla = uf)
            If ufEscolhida IsNot Nothing AndAlso ufEscolhida.TemServico Then
                Dim resultadoUF = consulta.ConsultarUF(ufEscolhida, cnpj)
                ' Only an Encontrado status stops here. An unknown UF, a UF without a service or any other
                ' status falls through to querying every UF. The single result is wrapped in a
                ' list so that Avaliar always receives the same shape.
                If resultadoUF.Status = StatusConsultaUF.Encontrado Then Return New List(Of ResultadoConsultaUF) From {resultadoUF}
            End If
        End If
        ' A blank reference UF also ends up here.
        Return consulta.ConsultarTodas(cnpj)
    End Function

    Private Shared Function ConsultarReceita(ByVal cnpj As String) As Cliente
        Dim validacao As RemoteCertificateValidationCallback = ServicePointManager.ServerCertificateValidationCallback
        Dim lista As List(Of Cliente) = Nothing
        Try
            lista = New ConsultarCNPJ().Sefaz_Dados_Pessoa_Juridica(cnpj)
        Finally
            ServicePointManager.ServerCertificateValidationCallback = validacao
        End Try
        Return If(lista IsNot Nothing AndAlso lista.Count > 0, lista(0), Nothing)
    End Function
End Class
