Imports System.Net.Mail
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports Cytanex.NFE.WsNFe
Imports EASendMail
Imports System.Data
Imports Dapper

''' <summary>
''' Checks the block record that the NFe web service holds for the local emitter's CNPJ and reports
''' the result through properties. Call VerificaBloqueio first, then read NaoConfigurado,
''' SistemaBloquado, WebServiceNaoAtivo, Msg1, Msg2 and Caption.
''' </summary>
Public Class ControleBloqueioNFeDapper
    ''' <summary>
    ''' Connection supplied by the caller and used for the Emitente and NotaFiscal queries; this
    ''' class never opens or closes it.
    ''' </summary>
    Dim conexao As IDbConnection

#Region " METODOS "
    Sub New(ByVal conexaoBanco As IDbConnection)
        Try
            conexao = conexaoBanco
            ' Picks the web service endpoint: the local one when the application folder path
            ' contains "bin\Debu", the remote one otherwise. Ws_NFe is created by a field
            ' initializer, which runs before this constructor body, so it already exists here. Any
            ' exception is swallowed and leaves Url unchanged.
            If Variaveis.GlPastaAplicativo.Contains("bin\Debu") Then
                Ws_NFe.Url = "http://localhost:3585/webservice/WsNFe.asmx"
            Else
                Ws_NFe.Url = "http://www.servidor-licencas.example/webservice/WsNFe.asmx"
            End If
        Catch ex As Exception
        End Try
    End Sub
    Dim _Msg1 As String = ""
    Dim _Msg2 As String = ""
    Dim _Caption As String = ""
    ''' <summary>
    ''' This class only ever sets these three flags to True, never back to False, so one instance
    ''' keeps reporting every problem found by earlier calls.
    ''' </summary>
    Dim _NaoConfigurado As Boolean = False
    Dim _SistemaBloquado As Boolean
    Dim _WebServiceNaoAtivo As Boolean
    Property Msg1 As String
        Set(value As String)
            _Msg1 = value
        End Set
        Get
            Return _Msg1
        End Get
    End Property

    Property Msg2 As String
        Set(value As String)
            _Msg2 = value
        End Set
        Get
            Return _Msg2
        End Get
    End Property

    Property Caption As String
        Set(value As String)
            _Caption = value
        End Set
        Get
            Return _Caption
        End Get
    End Property

    Property NaoConfigurado As Boolean
        Set(value As Boolean)
            _NaoConfigurado = value
        End Set
        Get
            Return _NaoConfigurado
        End Get
    End Property
    Property SistemaBloquado As Boolean
        Set(value As Boolean)
            _SistemaBloquado = value
        End Set
        Get
            Return _SistemaBloquado
        End Get
    End Property
    Property WebServiceNaoAtivo As Boolean
        Set(value As Boolean)
            _WebServiceNaoAtivo = value
        End Set
        Get
            Return _WebServiceNaoAtivo
        End Get
    End Property


    Protected GlNomeProjeto As String
    Public Property Nome_do_Projeto() As String
        Get
            Nome_do_Projeto = GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' A blank value leaves the shared UtilNFe.Gl_NomeProjeto as it was. Either way the
            ' local copy is refreshed from that shared value, so it always holds the last
            ' non-blank name set anywhere.
            If Not String.IsNullOrWhiteSpace(Value) Then BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Protected SistemaImplementado As String
    Public Property Sistema_Implementado() As String
        Get
            Sistema_Implementado = SistemaImplementado
        End Get
        Set(ByVal Value As String)
            ' Same rule as Nome_do_Projeto: blank values keep the shared setting, and the local
            ' copy mirrors it.
            If Not String.IsNullOrWhiteSpace(Value) Then BeltaRex.UtilNFe.Gl_SistemaImplementado = Value
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Dim Ws_NFe As New WsNFe.WsNFe
    ''' <summary>
    ''' Holds the last record fetched by BuscaBloqueio and is replaced on each successful call.
    ''' IncluirPadrao and AlteraDadosEmissao fill in its fields before sending it to the service.
    ''' </summary>
    Dim Bloqueio As New WsNFe.BloqueioNFe
    Public Sub VerificaBloqueio()
        Try


            ' BuscaBloqueio returns False only when no CNPJ could be read from Emitente; that case
            ' is reported as NaoConfigurado and no rule is checked. A failed web service call
            ' still returns True, so Bloqueio may still hold an earlier record.
            Dim Retorno As Boolean = BuscaBloqueio()
            ' Caption is cleared first because the warning rules below test what an earlier rule
            ' left in it.
            Caption = ""
            If Retorno = False Then
                NaoConfigurado = True
                Exit Sub
            End If
            If Bloqueio IsNot Nothing Then
                ' A record without a CNPJ counts as nothing registered for this emitter;
                ' IncluirPadrao uses the same test before registering one.
                If Bloqueio.CNPJ IsNot Nothing Then
                    'SISTEMA BLOQUEADO? (SIM: aparece a mensagem de bloqueio com o contato para o desbloqueio)
                    If Bloqueio.Bloqueado = True Then
                        Msg1 = "Sistema para emissão de NFe bloqueado."
                        Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte-nfe.example para o desbloqueio."
                        Caption = Msg1
                        SistemaBloquado = True
                    End If

                    'Periodo de utilização finalizado? (SIM: aparece a mensagem de período finalizado com o contato para a liberação)
                    If IsDate(Bloqueio.DataLimite) Then
                        If CDate(Bloqueio.DataLimite) < Date.Now Then
                            Msg1 = "Periodo de utilização Finalizado."
                            Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte-nfe.example para a liberação."
                            Caption = Msg1
                            SistemaBloquado = True
                        Else
                            ' DateDiff counts day boundaries and the +1 counts today as well: with
                            ' three boundaries to DataLimite, Dias is 4 and Caption reads "4
                            ' dia(s) para o bloqueio do sistema.". Warnings appear only at 10 days
                            ' or fewer.
                            Dim Dias As Integer = DateDiff("d", Date.Now, CDate(Bloqueio.DataLimite)) + 1
                            If Dias <= 10 Then
                                ' "bloqueado" matches the Msg1 of the blocked branch and
                                ' "Finalizado" the expired one, so a countdown never hides either
                                ' block.
                                If Not (Caption.Contains("bloqueado") Or Caption.Contains("Finalizado")) Then Caption = Dias.ToString & " dia(s) para o bloqueio do sistema."
                            End If
                        End If
                    End If

                    'Numero de Notas a emitir está ativo? (SIM: avalia o numero de notas ja emitidas; se as notas liberadas estão esgotadas aparece a mensagem de quantidade esgotada)
                    'Se restarem poucas notas a emitir, Caption mostra a quantidade restante para o sistema ser bloqueado
                    If IsNumeric(Bloqueio.NumeroNotasEmitir) AndAlso Bloqueio.NumeroNotasEmitir > 0 Then
                        ' Compares the quota with every row in NotaFiscal. A failed count returns
                        ' 0, which can never reach a positive quota.
                        Dim TotalNota As Integer = NumeroNotasEmitidas()
                        If Bloqueio.NumeroNotasEmitir <= TotalNota Then
                            Msg1 = "Quantidade de Nota(s) liberada(s) para a emissão esgotada."
                            Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte-nfe.example para a liberação."
                            Caption = Msg1
                            SistemaBloquado = True
                        Else
                            ' Example: a quota of 50 with 47 rows leaves 3, shown as "3 Nota(s)
                            ' para o bloqueio do sistema.". The warning appears at 5 or fewer
                            ' remaining.
                            Dim Notas As Integer = Bloqueio.NumeroNotasEmitir - TotalNota
                            If Notas <= 5 Then
                                If Not (Caption.Contains("bloqueado") Or Caption.Contains("Finalizado") Or Caption.Contains("esgotada")) Then Caption = Notas.ToString & " Nota(s) para o bloqueio do sistema."
                            End If
                        End If
                    End If
                Else
                    NaoConfigurado = True
                End If
            Else
                ' Reached when the web service returned Nothing for the CNPJ.
                NaoConfigurado = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the NotaFiscal row count, or 0 if the query fails; BuscaTotalNota runs the same
    ''' query.
    ''' </summary>
    Public Function NumeroNotasEmitidas() As Integer
        Try
            Dim Sql As String = "SELECT COUNT(*) FROM NotaFiscal"
            Return conexao.QuerySingle(Of Integer)(Sql)

        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Adds Quantidade to the current quota and sends the total to the service: a quota of 50 plus
    ''' 20 sends 70. It acts only when a positive quota already exists. Errors are swallowed, so the
    ''' caller gets no signal.
    ''' </summary>
    Public Sub AlteraQuantidadeNota(Quantidade As Integer)
        Try
            ' The Boolean result is ignored; the checks below test the record itself.
            BuscaBloqueio()
            If Bloqueio IsNot Nothing Then
                If Bloqueio.CNPJ IsNot Nothing Then
                    If IsNumeric(Bloqueio.NumeroNotasEmitir) AndAlso Bloqueio.NumeroNotasEmitir > 0 Then
                        Dim Nome As String = ""
                        Dim Telefone As String = ""
                        Dim Email As String = ""

                        ' Nome, Telefone and Email are filled by BuscaCNPJ but not used here.
                        Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, Email)
                        Quantidade = Quantidade + Bloqueio.NumeroNotasEmitir
                        Ws_NFe.AlterarQuantidadeNota(Quantidade, CNPJ)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first Emitente row and returns its CNPJ with dots, hyphens, slashes and
    ''' backslashes removed, so "12.345.678/0001-90" becomes "12345678000190". It fills Nome and
    ''' Telefone with single quotes doubled and sets Email to empty. Returns an empty string when
    ''' there is no row or the read fails, and callers treat that as not configured.
    ''' </summary>
    Private Function BuscaCNPJ(ByRef Nome As String, ByRef Telefone As String, ByRef Email As String) As String
        Dim Cnpj As String = ""
        Try
            Dim sql As String = "SELECT TOP 1 CNPJ, Nome, Telefone FROM Emitente"
            ' The row is a late-bound object, so CNPJ, Nome and Telefone are resolved at run time.
            ' A null CNPJ throws and leaves the result empty. A null Nome or Telefone throws after
            ' Cnpj is set, so the CNPJ is still returned.
            Dim dados = conexao.QueryFirstOrDefault(Of Object)(sql)
            If dados IsNot Nothing Then
                Cnpj = dados.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                Nome = dados.Nome.Replace("'", "''")
                Telefone = dados.Telefone.Replace("'", "''")
                Email = ""
            End If
        Catch ex As Exception
        End Try
        Return Cnpj
    End Function
    ''' <summary>
    ''' Returns True whenever a CNPJ was found, even if the web service call then fails. In that
    ''' case WebServiceNaoAtivo is set and Bloqueio keeps its previous contents, so callers must
    ''' check that flag separately.
    ''' </summary>
    Public Function BuscaBloqueio() As Boolean
        Dim Resultado As Boolean = False
        Try
            Dim Nome As String = ""
            Dim Telefone As String = ""
            Dim Email As String = ""
            Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, Email)
            If CNPJ.Length > 0 Then
                Try
                    Bloqueio = Ws_NFe.BloqueioNfe(CNPJ)
                Catch ex As Exception
                    WebServiceNaoAtivo = True
                End Try
                Resultado = True
            End If
        Catch ex As Exception
        End Try
        Return Resultado
    End Function
    ''' <summary>
    ''' Registers a trial record when the service has none for CNPJ: unblocked, limit seven days
    ''' ahead, five notes. Returns True only when the service answers with a positive numeric Id. A
    ''' non-numeric answer is shown in a message box and gives False, and an existing record means
    ''' nothing is sent and False is returned.
    ''' </summary>
    Public Function IncluirPadrao(ByVal CNPJ As String, Nome As String, Telefone As String, Email As String, EQualator As Boolean) As Boolean
        Dim Id As String = ""
        Dim Resultado As Boolean = False
        Try
            ' The CNPJ is stripped of punctuation first, matching the form BuscaCNPJ produces.
            Dim BloqueioLiberado As WsNFe.BloqueioNFe = Ws_NFe.BloqueioNfe(CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", ""))
            If BloqueioLiberado.CNPJ Is Nothing Then
                Bloqueio.Bloqueado = False
                Bloqueio.CNPJ = CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                ' DataLimite is sent as text with a two-digit year; VerificaBloqueio later reads
                ' it back with IsDate and CDate.
                Bloqueio.DataLimite = Format(Date.Now.AddDays(7), "dd/MM/yy")
                Bloqueio.NumeroNotasEmitir = 5
                Bloqueio.Nome = Nome
                Bloqueio.EQualator = EQualator
                Bloqueio.Telefone = Telefone
                Bloqueio.Email = Email
                Id = Ws_NFe.IncluirBloqueioNfe(Bloqueio)
                If IsNumeric(Id) = False Then
                    MsgBox("Ocorreu o seguinte erro Registrando o sistema:" & vbCr & Id)
                    Exit Function
                End If
                If CInt(Id) > 0 Then Resultado = True Else Resultado = False
            End If
        Catch ex As Exception
        End Try
        Return Resultado
    End Function
    ''' <summary>
    ''' Sends the last issued note number NFe to the service for the emitter's CNPJ. When the
    ''' service has no record, it first registers one with no note quota and a limit ten years
    ''' ahead, then sends the local NotaFiscal count as Quantidade. Otherwise Quantidade stays 0.
    ''' </summary>
    Public Sub AlteraDadosEmissao(NFe As String)
        Try
            Dim Quantidade As Integer = 0
            Dim Nome As String = ""
            Dim Telefone As String = ""
            Dim Email As String = ""
            'Testar se existe cadastro senão cadastra outro (CNPJ)
            Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, Email)

            Dim BloqueioLiberado As WsNFe.BloqueioNFe = Ws_NFe.BloqueioNfe(CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", ""))
            If BloqueioLiberado.CNPJ Is Nothing Then
                Bloqueio.Bloqueado = False
                Bloqueio.CNPJ = CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                Bloqueio.DataLimite = Format(Date.Now.AddYears(10), "dd/MM/yy")
                Bloqueio.NumeroNotasEmitir = 0
                Bloqueio.Nome = Nome
                Bloqueio.Telefone = Telefone
                Bloqueio.Email = Email
                Bloqueio.EQualator = 0
                ' The returned Id is not checked here, and the update below runs regardless.
                Ws_NFe.IncluirBloqueioNfe(Bloqueio)
                Quantidade = BuscaTotalNota()
            End If

            Ws_NFe.AlteraUltimaEmissaoNFe(CNPJ, NFe, Quantidade)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same query and failure rule as NumeroNotasEmitidas: the NotaFiscal row count, or 0 on error.
    ''' </summary>
    Public Function BuscaTotalNota() As Integer
        Try
            Dim Sql As String = "SELECT COUNT(*) FROM NotaFiscal"
            Return conexao.QuerySingle(Of Integer)(Sql)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Passes IDEmpresa and the boleto straight to the service's IncluiNossoNumeroReceita; unlike
    ''' the other methods, nothing here catches exceptions.
    ''' </summary>
    Public Function GravaBoletoTalrorex(ByVal IDEmpresa As String, ByVal Boleto As WsNFe.BoletoEmitidoNfe)
        Ws_NFe.IncluiNossoNumeroReceita(IDEmpresa, Boleto)
    End Function

#End Region

End Class
