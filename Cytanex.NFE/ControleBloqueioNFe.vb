Imports BeltaRex.Variaveis
Imports BeltaRex.UtilNFe
''' <summary>
''' Checks through a web service whether this installation may still issue NFe, using the emitter's
''' CNPJ as the key, and registers the installation there when the service has no record of it.
''' VerificaBloqueio fills the message, caption and flag properties that callers read afterwards.
''' </summary>
Public Class ControleBloqueioNFe

    ''' <summary>
    ''' Used only to count notes: NumeroNotasEmitidas and BuscaTotalNota read through it.
    ''' </summary>
    Dim dao As BeltaRex.DAONotaFiscal


    ''' <summary>
    ''' Msg1 is the headline and Msg2 the contact line of the last blocking condition found. A later
    ''' condition overwrites an earlier one.
    ''' </summary>
    Public Property Msg1 As String = ""

    Public Property Msg2 As String = ""

    Public Property Caption As String = ""

    ''' <summary>
    ''' Set when there is no emitter CNPJ, or when the service returned no record for it. Like
    ''' SistemaBloquado, it is only ever set to True here and never cleared, so reusing an instance
    ''' keeps earlier results.
    ''' </summary>
    Public Property NaoConfigurado As Boolean = False

    Public Property SistemaBloquado As Boolean

    Public Property WebServiceNaoAtivo As Boolean


    Protected GlNomeProjeto As String
    Public Property Nome_do_Projeto() As String
        Get
            Nome_do_Projeto = GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' A blank value leaves Gl_NomeProjeto as it was. Either way, the local copy is then
            ' taken from Gl_NomeProjeto, so reading back after a blank set gives the existing
            ' value.
            If Not String.IsNullOrWhiteSpace(Value) Then
                Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property


    Protected SistemaImplementado As String
    Public Property Sistema_Implementado() As String
        Get
            Sistema_Implementado = SistemaImplementado
        End Get
        Set(ByVal Value As String)
            ' Same pattern as Nome_do_Projeto: only a non-blank value replaces
            ' Gl_SistemaImplementado, and the local copy always mirrors it.
            If Not String.IsNullOrWhiteSpace(Value) Then
                Gl_SistemaImplementado = Value
            End If
            SistemaImplementado = Gl_SistemaImplementado

        End Set
    End Property

    Dim Ws_NFe As New WsNFe.WsNFe
    ''' <summary>
    ''' Starts as an empty record so the registration methods can fill it. BuscaBloqueio replaces it
    ''' with the service's answer.
    ''' </summary>
    Dim Bloqueio As New WsNFe.BloqueioNFe

    Sub New(DaoNFe As BeltaRex.DAONotaFiscal)

        Try
            dao = DaoNFe
            '  Verifica se esta debug, se tiver, ativa o local host
            If GlPastaAplicativo.Contains("bin\Debu") = True Then
                Ws_NFe.Url = "http://localhost:3585/webservice/WsNFe.asmx"
            Else
                ' Quando estiver em produção
                Ws_NFe.Url = "http://www.servicobloqueio.example/webservice/WsNFe.asmx"
            End If

        Catch ex As Exception

        End Try

    End Sub

    Sub VerificaBloqueio()
        Try
            'Verifica se a url de bloqueio esta configurada
            Dim RetornoBloq As Boolean = BuscaBloqueio()

            ' The caption is rebuilt on every call. The countdown texts below are written only
            ' when no blocking text has been placed first.
            Caption = ""

            ' False means no emitter CNPJ was found. A failed service call still returns True and
            ' leaves Bloqueio as it was.
            If RetornoBloq = False Then
                NaoConfigurado = True
                Exit Sub
            End If


            If Bloqueio IsNot Nothing Then
                If Bloqueio.CNPJ IsNot Nothing Then
                    If Bloqueio.Bloqueado = True Then
                        Msg1 = "Sistema para emissão de NFe bloqueado."
                        Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte.example para o desbloqueio."
                        Caption = Msg1
                        SistemaBloquado = True
                    End If


                    If IsDate(Bloqueio.DataLimite) Then

                        If CDate(Bloqueio.DataLimite) < Now Then
                            Msg1 = "Periodo de utilização Finalizado."
                            Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte.example para a liberação."
                            Caption = Msg1
                            SistemaBloquado = True
                        Else
                            ' DateDiff counts day boundaries, and the +1 includes the limit day
                            ' itself; at 10 or fewer the caption shows a countdown.
                            Dim dias As Integer = DateDiff("d", Now, CDate(Bloqueio.DataLimite)) + 1
                            If dias <= 10 Then
                                If Caption.Contains("bloqueado") = False And Caption.Contains("Finalizado") = False Then
                                    Caption = dias.ToString & " dia(s) para o bloqueio do sistema."
                                End If
                            End If

                        End If

                    End If

                    'Verifica a quantidade de nota permitida para emissão
                    If IsNumeric(Bloqueio.NumeroNotasEmitir) = True Then
                        ' Zero or less means no note limit. AlteraDadosEmissao registers with 0,
                        ' which is why such records never hit this check.
                        If Bloqueio.NumeroNotasEmitir > 0 Then
                            Dim NumeroNotas As Integer = NumeroNotasEmitidas()
                            If Bloqueio.NumeroNotasEmitir <= NumeroNotas Then
                                Msg1 = "Quantidade de Nota(s) liberada(s) para a emissão esgotada."
                                Msg2 = "Entre em contato (00) 0000-0000 / suporte@suporte.example para a liberação."
                                Caption = Msg1
                                SistemaBloquado = True
                            Else
                                ' Notes left, not days. For example, a limit of 100 with 97 issued
                                ' leaves 3, which is 5 or fewer, so the caption reads "3
                                ' Nota(s)…". With 100 issued the system is blocked instead.
                                Dim dias As Integer = Bloqueio.NumeroNotasEmitir - NumeroNotas
                                If dias <= 5 Then
                                    If Caption.Contains("bloqueado") = False And Caption.Contains("Finalizado") = False And Caption.Contains("esgotada") = False Then
                                        Caption = dias.ToString & " Nota(s) para o bloqueio do sistema."
                                    End If
                                End If
                            End If

                        End If

                    End If

                Else

                    NaoConfigurado = True
                End If
            Else
                NaoConfigurado = True

            End If

        Catch ex As Exception

        End Try
    End Sub

    Function NumeroNotasEmitidas() As Integer
        Try
            ' Counts every note returned by an unfiltered search. On an exception the function
            ' ends without a value and so gives 0.
            Dim Lista As List(Of Percistencia.NotaFiscal) = dao.Pesquisa_Nota_Geral("", "", "", "", False, "", False, False, False, False, False, False)
            Return Lista.Count

        Catch ex As Exception

        End Try
    End Function

    Sub AlteraQuantidadeNota(Quantidade As Integer)
        Try
            Dim RetornoBloq As Boolean = BuscaBloqueio()

            If Bloqueio IsNot Nothing Then
                If Bloqueio.CNPJ IsNot Nothing Then
                    If IsNumeric(Bloqueio.NumeroNotasEmitir) Then
                        If Bloqueio.NumeroNotasEmitir > 0 Then
                            Dim Nome As String = ""
                            Dim Telefone As String = ""
                            Dim email As String = ""
                            Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, email)

                            ' The extra quantity is added to the current allowance: an allowance
                            ' of 5 plus 10 sends 15. Unlimited records (0) are left untouched.
                            Quantidade = Quantidade + Bloqueio.NumeroNotasEmitir

                            Ws_NFe.AlterarQuantidadeNota(Quantidade, CNPJ)
                        End If
                    End If
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the first emitter record is used. The CNPJ is stripped of ".", "-", "/" and "\" to
    ''' match the service key. Name and phone get single quotes doubled, and Email always comes back
    ''' empty. An empty result means no emitter or an error.
    ''' </summary>
    Private Function BuscaCNPJ(ByRef Nome As String, ByRef Telefone As String, ByRef Email As String) As String
        Dim Result As String = ""
        Try
            Dim DaoEmitente As New DAOEmitente
            Dim Emit As List(Of Emitente) = DaoEmitente.RecuperaDadosEmitente

            If Emit IsNot Nothing Then
                If Emit.Count > 0 Then
                    Result = Emit(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                    Nome = Emit(0).Nome.Replace("'", "''")
                    Telefone = Emit(0).Telefone.Replace("'", "''")
                    Email = ""
                End If
            End If

        Catch ex As Exception

        End Try
        Return Result
    End Function

    Function BuscaBloqueio() As Boolean
        Dim Result As Boolean = False
        Try
            Dim Nome As String = ""
            Dim Telefone As String = ""
            Dim email As String = ""
            Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, email)
            ' When the service call throws, WebServiceNaoAtivo is set but the result is still
            ' True. Callers then work on the previous Bloqueio contents.
            If CNPJ.Length > 0 Then
                Try
                    Bloqueio = Ws_NFe.BloqueioNfe(CNPJ)
                Catch ex As Exception
                    WebServiceNaoAtivo = True
                End Try

                Result = True
            End If

        Catch ex As Exception

        End Try
        Return Result
    End Function

    Function IncluirPadrao(CNPJ As String, Nome As String, Telefone As String, Email As String, EQualator As Boolean) As Boolean
        Dim Result As String = ""
        Dim Bloq As Boolean = False
        Try
            Dim BlqRegistro As WsNFe.BloqueioNFe = Ws_NFe.BloqueioNfe(CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", ""))
            ' Registers only when the service has no record for this CNPJ, giving a trial of 7
            ' days and 5 notes. An existing record makes the function return False without
            ' changes.
            If BlqRegistro.CNPJ Is Nothing Then
                Bloqueio.Bloqueado = False
                Bloqueio.CNPJ = CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                Bloqueio.DataLimite = Format(Now.AddDays(7), "dd/MM/yy")
                Bloqueio.NumeroNotasEmitir = 5
                Bloqueio.Nome = Nome
                Bloqueio.EQualator = EQualator
                Bloqueio.Telefone = Telefone
                Bloqueio.Email = Email
                Result = Ws_NFe.IncluirBloqueioNfe(Bloqueio)
                ' The service answers with a string: anything non-numeric is shown as the error
                ' text, and a positive number counts as a successful registration.
                If IsNumeric(Result) = False Then
                    MsgBox("Ocorreu o seguinte erro Registrando o sistema:" & vbCr & Result)
                Else
                    If CInt(Result) > 0 Then
                        Bloq = True
                    Else
                        Bloq = False
                    End If
                End If

            End If

        Catch ex As Exception

        End Try
        Return Bloq
    End Function

    Sub AlteraDadosEmissao(NFe As String)
        Try
            Dim Total As Integer = 0
            Dim Nome As String = ""
            Dim Telefone As String = ""
            Dim email As String = ""
            Dim CNPJ As String = BuscaCNPJ(Nome, Telefone, email)
            Dim BlqRegistro As WsNFe.BloqueioNFe = Ws_NFe.BloqueioNfe(CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", ""))
            ' An unregistered installation is added with a 10-year limit and no note limit, and
            ' its current note total is reported. For an existing record, Total stays 0.
            If BlqRegistro.CNPJ Is Nothing Then
                Bloqueio.Bloqueado = False
                Bloqueio.CNPJ = CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                Bloqueio.DataLimite = Format(Now.AddYears(10), "dd/MM/yy")
                Bloqueio.NumeroNotasEmitir = 0
                Bloqueio.Nome = Nome
                Bloqueio.Telefone = Telefone
                Bloqueio.Email = email
                Bloqueio.EQualator = 0
                Ws_NFe.IncluirBloqueioNfe(Bloqueio)
                Total = BuscaTotalNota()
            End If

            Ws_NFe.AlteraUltimaEmissaoNFe(CNPJ, NFe, Total)

        Catch ex As Exception

        End Try

    End Sub

    Function BuscaTotalNota() As Integer

        ' No error handling here. Exceptions reach the caller, and AlteraDadosEmissao swallows
        ' them.
        Return dao.TotalNotaEmitida()

    End Function

    Function GravaBoletoConvet(IDEmpresa As String, Boleto As WsNFe.BoletoEmitidoNfe)
        ' Forwards the issued slip's nosso número record for the given company to the service. The
        ' function itself returns nothing.
        Ws_NFe.IncluiNossoNumeroReceita(IDEmpresa, Boleto)
    End Function

End Class
