' Wraps the card and PIX payment terminal flows behind simple calls by opening the FrmSitef2
' dialog modally with a transaction type, invoice number, operator and amount, then reading shared
' state once the dialog closes. The constructor resolves project and system names and loads this
' terminal's configuration row, which every later call relies on. Sales read the approval flag and
' a list of coded return fields, map them into a PTef_Transacoes record and store it.
' Confirmation, cancellation, pending, online-check and administrative flows follow the same
' show-dialog-then-read-flag pattern. Exceptions are swallowed throughout, so failures surface
' only as False or unchanged state.
Imports BeltaRex.Percistencia
Imports BeltaRex
Imports System.IO.Ports
Imports System.Xml.Serialization
Imports BeltaRex.Utils
Imports System.Linq
Imports System.Drawing.Printing
Imports System.Net.NetworkInformation

Public Class Transmissao_Sifef
    ''' <summary>
    ''' Owner window for every modal dialog this class opens.
    ''' </summary>
    Private _FormEvent As System.Windows.Forms.Form
    ''' <summary>
    ''' Key used to look up this terminal's TEF configuration rows.
    ''' </summary>
    Dim Terminal As String = ""
    Dim SistemaImplementado As String = ""
    Dim GlNomeProjeto As String = ""
    Public Sub New(_NomeProjeto As String, _SistemaImplementado As String, _Terminal As String, _Porta_Impressora As String, _Form As System.Windows.Forms.Form)
        _FormEvent = _Form

        ' The shared UtilNFe names are overwritten only by non-empty arguments, so an empty
        ' argument keeps whatever value was already set there.
        If Not String.IsNullOrEmpty(_NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = _NomeProjeto
        End If
        If Not String.IsNullOrEmpty(_SistemaImplementado) Then
            UtilNFe.Gl_SistemaImplementado = _SistemaImplementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        Transacao_Tef_Aprovado = False
        ' Terminal must be assigned before the configuration load below, because that lookup
        ' queries by Terminal.
        Terminal = _Terminal
        Carrega_Configuracao_Tef(_Porta_Impressora)

    End Sub

    ''' <summary>
    ''' Returns True only when at least one configuration row exists for Terminal; a failed query
    ''' leaves the list empty and gives False.
    ''' </summary>
    Function Verifica_Sitef_Configurado() As Boolean
        Verifica_Sitef_Configurado = False
        Dim Lista_Config As New List(Of PTef_Config)
        Try
            Lista_Config = New ADO.AdoTEF_Clisitef(GlNomeProjeto, SistemaImplementado).Pesquisa_Configuracao_Terminal(Terminal)


        Catch ex As Exception

        Finally
            If Lista_Config.Count > 0 Then
                Verifica_Sitef_Configurado = True
            End If
        End Try

    End Function

    ''' <summary>
    ''' Opens the terminal configuration form modally, then queries again and returns True if
    ''' Terminal now has a configuration row.
    ''' </summary>
    Function Configura_Terminal() As Boolean
        Configura_Terminal = False
        Dim Lista_Config As New List(Of PTef_Config)
        Try
            Dim Ado As New ADO.AdoTEF_Clisitef(GlNomeProjeto, SistemaImplementado)

            Dim formConfiguracao = New FrmConfiguracao_Terminal
            formConfiguracao.Sistema_Implementado = SistemaImplementado
            formConfiguracao.NomeProjeto = GlNomeProjeto

            formConfiguracao.ShowDialog(_FormEvent)

            Lista_Config = Ado.Pesquisa_Configuracao_Terminal(Terminal)
        Catch ex As Exception

        Finally
            If Lista_Config.Count > 0 Then
                Configura_Terminal = True
            End If
        End Try

    End Function
    ''' <summary>
    ''' Takes the first configuration row for Terminal, fills in the printer port and sets the file
    ''' path to the application's base directory. If there is no row or the query fails,
    ''' Lista_Tef_Config is left as it was.
    ''' </summary>
    Sub Carrega_Configuracao_Tef(_PortaImpressora As String)
        Try
            Dim Lista_Config As New List(Of PTef_Config)
            Lista_Config = New ADO.AdoTEF_Clisitef(GlNomeProjeto, SistemaImplementado).Pesquisa_Configuracao_Terminal(Terminal)
            If Lista_Config.Count > 0 Then
                Lista_Tef_Config = Lista_Config(0)
                Lista_Tef_Config.Tef_Porta_Impressora = _PortaImpressora
                Lista_Tef_Config.Tef_PathArquivos = System.AppDomain.CurrentDomain.BaseDirectory
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Tef_Online is not reset here, so the result is whatever value it holds once the dialog
    ''' returns, even one left by an earlier call.
    ''' </summary>
    Function Verifica_Tef_Online() As Boolean
        Dim _senharecarga As String
        Dim _Operador As String = ""
        Try
            Dim gerador = New Random()
            ' Next(999999) yields 0 to 999998 and "D6" pads it to six digits, so 42 becomes
            ' "000042".
            _senharecarga = gerador.Next(999999).ToString("D6")
            Dim formTefOnline = New FrmSitef2
            formTefOnline._Tipo_Transacao = "TEFONLINE"
            formTefOnline._Numero_NF = ""
            formTefOnline._Operador = ""
            formTefOnline._Valor = 0

            formTefOnline.ShowDialog(_FormEvent)

        Catch ex As Exception

        End Try
        Return Tef_Online
    End Function

    ''' <summary>
    ''' Runs the dialog in "PENDENTES" mode for the given operator, with no invoice number and a
    ''' zero amount, and returns nothing.
    ''' </summary>
    Sub Trata_Transacoes_Pendentes(_NomeOperador As String)
        Dim _senharecarga As String
        Dim _Operador As String = ""
        Try
            Dim gerador = New Random()
            _senharecarga = gerador.Next(999999).ToString("D6")
            Dim formTefPendente = New FrmSitef2
            formTefPendente._Tipo_Transacao = "PENDENTES"
            formTefPendente._Numero_NF = ""
            formTefPendente._Operador = _NomeOperador
            formTefPendente._Valor = 0

            formTefPendente.ShowDialog(_FormEvent)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The return value is the approval flag read right after the dialog, so a later failure while
    ''' parsing or saving still returns that flag. Lista_Retorno is never Nothing when this returns.
    ''' </summary>
    Function Transacao_TEF(_TipoTransacao As String, _Numero_NF As Int32, _NomeOperador As String, Valor As Decimal, ByRef Lista_Retorno As PTef_Transacoes) As Boolean
        Transacao_TEF = False
        Try
            ' Cleared first so an approval from an earlier transaction cannot be reported for this
            ' one.
            Transacao_Tef_Aprovado = False

            Dim formCreditoDebito = New FrmSitef2
            formCreditoDebito._Tipo_Transacao = _TipoTransacao
            formCreditoDebito._Numero_NF = _Numero_NF
            formCreditoDebito._Operador = _NomeOperador
            formCreditoDebito._Valor = Valor
            formCreditoDebito.ShowDialog(_FormEvent)

            Transacao_TEF = Transacao_Tef_Aprovado
            If IsNothing(Lista_Retorno) Then
                Lista_Retorno = New PTef_Transacoes
            End If
            ' Orders the returned fields by code only; when two fields share both code and index,
            ' the one visited last overwrites the other.
            Lista_TefRetorno.Sort(Function(P1, P2) P1.Codigo.CompareTo(P2.Codigo))
            ' The record is filled and stored only when the dialog left return fields; otherwise
            ' Lista_Retorno stays empty and nothing is saved.
            If Lista_TefRetorno.Count > 0 Then

                For Each Linha In Lista_TefRetorno
                    If Linha.Codigo = 0 And Linha.Indice = 0 Then
                        Lista_Retorno.Tipo = Linha.Valor
                    End If

                    If Linha.Codigo = 2 And Linha.Indice = 1 Then
                        Lista_Retorno.Hash = Linha.Valor
                    End If
                    If Linha.Codigo = 22 And Linha.Indice = 0 Then
                        ' Splits the first eight characters as two, two and four digits joined
                        ' with slashes; the date is set only if the result parses under the
                        ' current culture.
                        Dim Data_Retorno As String = Mid(Linha.Valor, 1, 2) & "/" & Mid(Linha.Valor, 3, 2) & "/" & Mid(Linha.Valor, 5, 4)
                        If IsDate(Data_Retorno) Then
                            Lista_Retorno.Data = CDate(Data_Retorno)
                        End If

                    End If
                    If Linha.Codigo = 23 And Linha.Indice = 0 Then
                        ' Six digits become a time string, for example "143005" becomes
                        ' "14:30:05"; no validation is done.
                        Lista_Retorno.Hora = Mid(Linha.Valor, 1, 2) & ":" & Mid(Linha.Valor, 3, 2) & ":" & Mid(Linha.Valor, 5, 2)
                    End If
                    If Linha.Codigo = 3 And Linha.Indice = 0 Then
                        If IsNumeric(Linha.Valor) Then
                            Lista_Retorno.Valor = CDec(Linha.Valor)
                        End If
                    End If
                    If Linha.Codigo = 9 And Linha.Indice = 0 Then
                        Lista_Retorno.Status = Linha.Valor
                    End If
                    If Linha.Codigo = 11 And Linha.Indice = 0 Then
                        Lista_Retorno.CodigoTransacao = Linha.Valor
                    End If
                    If Linha.Codigo = 12 And Linha.Indice = 0 Then
                        Lista_Retorno.NSUHost = Linha.Valor
                    End If
                    If Linha.Codigo = 13 And Linha.Indice = 0 Then
                        Lista_Retorno.CodigoAutorizacao = Linha.Valor
                    End If
                    If Linha.Codigo = 601 And Linha.Indice = 1 Then
                        ' Pipes become equals signs, so "a|b" is stored as "a=b".
                        Lista_Retorno.Bandeira = Replace(Linha.Valor, "|", "=")
                    End If

                Next
                Lista_Retorno.Terminal = Terminal
                Lista_Retorno.NumeroNF = _Numero_NF
                Dim Ado = New ADO.AdoTEF_Clisitef(GlNomeProjeto, SistemaImplementado)
                ' The saved record's id is written back into Lista_Retorno for the caller.
                Lista_Retorno.Id = Ado.Grava_Transacoes_Tesf(Lista_Retorno)
            End If

        Catch ex As Exception

        Finally
            If IsNothing(Lista_Retorno) Then
                Lista_Retorno = New PTef_Transacoes
            End If
        End Try
    End Function

    Function Confirma_Cancela_Transacoes(Confirma As Boolean, _Numero_NF As Int32, _NomeOperador As String) As Boolean
        Confirma_Cancela_Transacoes = False
        Try
            Dim _senharecarga As String
            Dim _Operador As String = ""
            Dim gerador = New Random()
            _senharecarga = gerador.Next(999999).ToString("D6")
            Dim formDisponibilidade = New FrmSitef2
            formDisponibilidade._Tipo_Transacao = If(Confirma, "CONFIRMA TRANSACAO", "CANCELA TRANSACAO")
            formDisponibilidade._Numero_NF = _Numero_NF
            formDisponibilidade._Operador = _NomeOperador
            formDisponibilidade._Valor = 0
            ' Reset just before the dialog so the result reflects only this confirm or cancel run.
            Transacao_Tef_Aprovado = False
            formDisponibilidade.ShowDialog(_FormEvent)

            Confirma_Cancela_Transacoes = Transacao_Tef_Aprovado

        Catch ex As Exception

        End Try

    End Function

    Function Cancela_Credito_Debito_Pix(Codigo_Autorizacao As String, Tipo_Pag As String, _Numero_NF As Int32, Valor As Decimal, _NomeOperador As String) As Boolean
        Cancela_Credito_Debito_Pix = False
        Try
            Dim gerador = New Random()
            Dim _senharecarga As String = gerador.Next(999999).ToString("D6")
            Dim formCreditoDebito = New FrmSitef2

            ' Like matches from the start of the string, so "3-*" accepts "3-5" but not "13-5". If
            ' no pattern matches, the form keeps its default transaction type.
            If Tipo_Pag Like "3-*" Then
                formCreditoDebito._Tipo_Transacao = "CARTÃO CRÉDITO - CANCELAMENTO"
            End If
            If Tipo_Pag Like "2-*" Then
                formCreditoDebito._Tipo_Transacao = "CARTÃO DÉBITO - CANCELAMENTO"
            End If
            If Tipo_Pag Like "13-*" Then
                formCreditoDebito._Tipo_Transacao = "PIX - CANCELAMENTO"
            End If
            formCreditoDebito._Numero_NF = _Numero_NF
            formCreditoDebito._Operador = _NomeOperador
            formCreditoDebito._Valor = Valor
            formCreditoDebito._Codigo_Autorizacao = Codigo_Autorizacao
            Transacao_Tef_Aprovado = False
            formCreditoDebito.ShowDialog(_FormEvent)

            Cancela_Credito_Debito_Pix = Transacao_Tef_Aprovado

        Catch ex As Exception

        End Try

    End Function

    Function Administrativo(_NomeOperador As String) As Boolean
        Administrativo = False
        Try
            Dim gerador = New Random()
            Dim _senharecarga As String = gerador.Next(999999).ToString("D6")
            Dim formAdministrativo = New FrmSitef2
            formAdministrativo._Tipo_Transacao = "ADMINISTRATIVO"
            ' The invoice number passed to the form here is a random six-digit string, not a real
            ' invoice number.
            formAdministrativo._Numero_NF = _senharecarga
            formAdministrativo._Operador = _NomeOperador
            formAdministrativo._Valor = 0
            Transacao_Tef_Aprovado = False
            formAdministrativo.ShowDialog(_FormEvent)

            Administrativo = Transacao_Tef_Aprovado
            Administrativo = Transacao_Tef_Aprovado

        Catch ex As Exception

        End Try

    End Function
End Class
