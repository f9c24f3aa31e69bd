Imports ComunicaoSefaz
Imports BeltaRex

''' <summary>
''' Consulta na SEFAZ / Receita o CNPJ digitado num cadastro e confere
''' com o cadastro. Os dados que o cadastro ainda não tem são preenchidos
''' direto; os que divergem vão para a tela de conferência, onde o usuário
''' marca o que quer aplicar.
''' </summary>
''' <remarks>
''' <see cref="ExecutarAsync"/> e <see cref="AoSairAsync"/> são assíncronos;
''' <see cref="Executar"/> faz a mesma consulta de forma síncrona e
''' <see cref="Divergencias"/> só compara, sem alterar o cadastro.
''' </remarks>
Public Class ConsultaCnpjCadastro
    ''' <summary>Tela que abriga a conferência (o cursor de espera vai nela).</summary>
    Private ReadOnly _dono As System.Windows.Forms.Form
    Private ReadOnly _conferencia As ConferenciaCadastroSefaz
    ''' <summary>CNPJ da própria empresa, pra escolher o certificado.</summary>
    Private ReadOnly _cnpjEmpresa As Func(Of String)
    ''' <summary>
    ''' Set only after a query returned and the form is still open. A failed or abandoned query
    ''' leaves it unchanged, so the same CNPJ can be tried again.
    ''' </summary>
    Private _ultimoCnpj As String = ""
    Private _cnpjAoEntrar As String = ""

    ''' <summary>
    ''' Último CNPJ já conferido por <see cref="Divergencias"/>; o mesmo CNPJ
    ''' não é conferido de novo em seguida.
    ''' </summary>
    Private _ultimoInformado As String = ""

    ''' <summary>
    ''' Set only by ExecutarAsync while it awaits. A second call arriving meanwhile, such as another
    ''' leave-field event, is refused by Consultavel.
    ''' </summary>
    Private _emAndamento As Boolean

#Region "Propriedades"
    ''' <summary>
    ''' Consulta mesmo quando não há certificado digital da empresa.
    ''' </summary>
    Public Property ConsultaReceitaSemCertificado As Boolean

    ''' <summary>
    ''' Se deve ou não mostrar o aviso que a consulta na SEFAZ / Receita devolver.
    ''' </summary>
    Public Property MostrarAvisoSefaz As Boolean = True
#End Region


    Public Sub New(dono As System.Windows.Forms.Form)
        Me.New(dono, New ConferenciaCadastroSefaz(New ProvedorCertificadoSefaz(UtilNFe.Gl_NomeProjeto,
                       UtilNFe.Gl_SistemaImplementado)), AddressOf CnpjDaEmpresa)
    End Sub

    Public Sub New(dono As System.Windows.Forms.Form, conferencia As ConferenciaCadastroSefaz,
                   cnpjEmpresa As Func(Of String))
        _dono = dono
        _conferencia = conferencia
        _cnpjEmpresa = cnpjEmpresa
    End Sub

    ''' <summary>CNPJ da própria empresa, cadastrada no sistema.</summary>
    Public Shared Function CnpjDaEmpresa() As String
        ' Any failure, or no company registered, yields an empty CNPJ. Only the first registered
        ' company is used.
        Try
            Dim empresa = (New DAOEmitente() With {
                .Nome_Projeto = UtilNFe.Gl_NomeProjeto,
                .Sistema_Implementado = UtilNFe.Gl_SistemaImplementado}).RecuperaDadosEmitente()
            Return If(empresa IsNot Nothing AndAlso empresa.Count > 0, empresa(0).CNPJ, "")
        Catch
            Return ""
        End Try
    End Function

    Public Sub AoEntrar(cnpj As String)
        _cnpjAoEntrar = ConsultaCadastroSefaz.LimparCnpj(cnpj)
    End Sub

    ''' <summary>Estado da própria empresa, cadastrada no sistema.</summary>
    Public Shared Function UfDaEmpresa() As String
        Try
            Dim empresa = (New DAOEmitente() With {
                .Nome_Projeto = UtilNFe.Gl_NomeProjeto,
                .Sistema_Implementado = UtilNFe.Gl_SistemaImplementado}).RecuperaDadosEmitente()
            Return If(empresa IsNot Nothing AndAlso empresa.Count > 0, empresa(0).Estado, "")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>O que aconteceu na consulta.</summary>
    Public Class Resultado
        ''' <summary>Se o CNPJ foi consultado (agora ou na consulta anterior).</summary>
        Public Property Consultou As Boolean

        ''' <summary>Se trocou algum dado no cadastro.</summary>
        Public Property Alterou As Boolean

        Public ReadOnly Property Aplicados As New List(Of String)

        ''' <summary>Marcados pra trocar mas a tela não pôde preencher.</summary>
        Public ReadOnly Property NaoAplicados As New List(Of String)
    End Class

    ''' <summary>
    ''' Pra usar ao sair do campo de CNPJ: só consulta se o CNPJ mudou desde
    ''' que o usuário entrou no campo (<see cref="AoEntrar"/>).
    ''' </summary>
    Public Async Function AoSairAsync(cnpj As String, destino As IDestinoCadastro,
                                      ufReferencia As String) As Task
        ' Compares digits only, so reformatting the same CNPJ does not trigger a query.
        If ConsultaCadastroSefaz.LimparCnpj(cnpj) = _cnpjAoEntrar Then Exit Function
        Await ExecutarAsync(cnpj, destino, ufReferencia)
    End Function

    ''' <summary>
    ''' Consulta o CNPJ se tiver 14 dígitos, for válido, não repetir o último
    ''' consultado e houver certificado (ou <see cref="ConsultaReceitaSemCertificado"/>).
    ''' Preenche o que o cadastro não tem, pergunta o que diverge e avisa o
    ''' que não pôde ser preenchido. Devolve um <see cref="Resultado"/>.
    ''' </summary>
    Public Async Function ExecutarAsync(cnpj As String, destino As IDestinoCadastro,
                                        ufReferencia As String) As Task(Of Resultado)
        Dim digitos = ConsultaCadastroSefaz.LimparCnpj(cnpj)
        ' Checked before validity, so a repeat returns Consultou = True without asking the user
        ' again.
        If Repetido(digitos) Then Return New Resultado With {.Consultou = True}
        If Not Consultavel(digitos) Then Return New Resultado

        Dim cnpjEmpresa = _cnpjEmpresa()
        If Not PodeConsultar(cnpjEmpresa) Then Return New Resultado

        Dim dados As DadosCadastro = Nothing
        _emAndamento = True
        ' The wait cursor goes on the owner form and is restored in Finally, unless the form was
        ' closed during the await.
        Dim cursorAntes = _dono.Cursor
        _dono.Cursor = Cursors.WaitCursor
        Try
            dados = Await _conferencia.ConferirAsync(digitos, cnpjEmpresa, ufReferencia, False)
        Catch
            Return New Resultado
        Finally
            _emAndamento = False
            If Not _dono.IsDisposed Then _dono.Cursor = cursorAntes
        End Try
        ' If the form closed while waiting, nothing is applied or shown, and the CNPJ is not
        ' recorded as consulted.
        If _dono.IsDisposed Then Return New Resultado
        _ultimoCnpj = digitos
        Return Concluir(dados, destino)
    End Function

    ''' <summary>
    ''' O mesmo que <see cref="ExecutarAsync"/>, de forma síncrona.
    ''' </summary>
    Public Function Executar(cnpj As String, destino As IDestinoCadastro,
                             ufReferencia As String) As Resultado
        Dim digitos = ConsultaCadastroSefaz.LimparCnpj(cnpj)
        If Repetido(digitos) Then Return New Resultado With {.Consultou = True}
        If Not Consultavel(digitos) Then Return New Resultado

        Dim cnpjEmpresa = _cnpjEmpresa()
        If Not PodeConsultar(cnpjEmpresa) Then Return New Resultado

        Dim dados As DadosCadastro = Nothing
        Dim cursorAntes = _dono.Cursor
        _dono.Cursor = Cursors.WaitCursor
        Try
            dados = _conferencia.Conferir(digitos, cnpjEmpresa, ufReferencia, False)
        Catch
            Return New Resultado
        Finally
            _dono.Cursor = cursorAntes
        End Try
        _ultimoCnpj = digitos
        Return Concluir(dados, destino)
    End Function

    ''' <summary>
    ''' Lista os campos em que o cadastro diverge da SEFAZ / Receita, sem
    ''' abrir tela nem alterar o cadastro. CNPJ inválido, repetido, sem
    ''' certificado ou falha na consulta devolvem lista vazia.
    ''' </summary>
    Public Function Divergencias(cnpj As String, destino As IDestinoCadastro,
                                 ufReferencia As String) As List(Of String)
        Dim rotulos As New List(Of String)
        Dim digitos = ConsultaCadastroSefaz.LimparCnpj(cnpj)
        ' Uses its own _ultimoInformado, so it neither blocks nor is blocked by ExecutarAsync.
        ' Unlike PodeConsultar, it always requires a certificate.
        If Not Consultavel(digitos) OrElse digitos = _ultimoInformado Then Return rotulos

        Dim cnpjEmpresa = _cnpjEmpresa()
        If Not _conferencia.TemCertificado(cnpjEmpresa) Then Return rotulos

        Dim dados As DadosCadastro
        Try
            dados = _conferencia.Conferir(digitos, cnpjEmpresa, ufReferencia, False)
            ' Set before comparing, so the CNPJ counts as checked once the query returns, even if
            ' the comparison then fails.
            _ultimoInformado = digitos
            For Each div In AplicadorCadastroSefaz.Comparar(destino, dados).Campos
                rotulos.Add(div.Rotulo)
            Next
        Catch
            ' Falha na consulta: devolve a lista como está.
        End Try
        Return rotulos
    End Function

#Region "Comportamentos da consulta"
    ''' <summary>Já consultou esse mesmo CNPJ agora há pouco.</summary>
    Private Function Repetido(digitos As String) As Boolean
        ' The length check keeps the initial empty value from ever counting as a repeat.
        Return digitos.Length = 14 AndAlso digitos = _ultimoCnpj
    End Function

    ''' <summary>Pode consultar: certificado da empresa ou consulta sem ele.</summary>
    Private Function PodeConsultar(cnpjEmpresa As String) As Boolean
        Return ConsultaReceitaSemCertificado OrElse _conferencia.TemCertificado(cnpjEmpresa)
    End Function

    ''' <summary>Tem 14 dígitos, é válido e não tem conferência sua rodando.</summary>
    Private Function Consultavel(digitos As String) As Boolean
        Return Not _emAndamento AndAlso digitos.Length = 14 AndAlso UtilNFe.ValidarCNPJ(digitos)
    End Function

    Private Function Concluir(dados As DadosCadastro, destino As IDestinoCadastro) As Resultado
        Dim res As New Resultado With {.Consultou = True}

        ' The notice is shown before any comparison, even when nothing differs.
        If dados.Aviso.Length > 0 AndAlso MostrarAvisoSefaz Then _
            MsgBox(dados.Aviso, vbInformation, "Consulta na SEFAZ")

        Dim conferencia = AplicadorCadastroSefaz.Comparar(destino, dados)
        If conferencia.Campos.Count = 0 Then Return res

        ' Fields empty in the record are filled without asking. Fields that already hold a value
        ' go to the dialog. Both share the same Dados.
        Dim auto = New ResultadoConferencia With {.Dados = dados}
        Dim perguntar = New ResultadoConferencia With {.Dados = dados}
        For Each campo As CampoDivergente In conferencia.Campos
            If campo.AtualVazio Then
                auto.Campos.Add(campo)
            Else
                perguntar.Campos.Add(campo)
            End If
        Next

        ' Registra counts only fields whose Aplicar is set, matching failures by Rotulo.
        Registra(res, auto, AplicadorCadastroSefaz.Aplicar(destino, auto))

        If perguntar.Campos.Count > 0 Then
            Dim texto = "O cadastro tem dados diferentes dos que a SEFAZ/Receita " &
                        "informam para o CNPJ consultado." & vbCrLf &
                        "Marque o que deseja corrigir no cadastro."
            ' Divergent fields are applied only if the user confirms.
            If FrmConferenciaCadastro.Perguntar(_dono, "Conferência do cadastro", texto, perguntar) Then _
                Registra(res, perguntar, AplicadorCadastroSefaz.Aplicar(destino, perguntar))
        End If

        ' Failures from both the automatic round and the dialog are reported in one message.
        If res.NaoAplicados.Count > 0 Then
            MsgBox("Não foi possível preencher: " & String.Join(", ", res.NaoAplicados) & "." & vbCrLf &
                   "Informe manualmente (por exemplo, cidade que não está na lista).", vbExclamation, "Consulta na SEFAZ")
        End If
        Return res
    End Function

    Private Shared Sub Registra(res As Resultado, conferencia As ResultadoConferencia, falhas As List(Of String))
        For Each campo In conferencia.Campos
            If Not campo.Aplicar Then Continue For
            If falhas.Contains(campo.Rotulo) Then
                res.NaoAplicados.Add(campo.Rotulo)
            Else
                res.Aplicados.Add(campo.Rotulo)
            End If
        Next
        ' OrElse keeps an earlier True. For example, 2 fields auto-filled followed by a cancelled
        ' dialog still gives Alterou = True.
        res.Alterou = res.Alterou OrElse res.Aplicados.Count > 0
    End Sub
#End Region

End Class
