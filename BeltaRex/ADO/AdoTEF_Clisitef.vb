' Stores and reads the configuration of payment terminals and their card transactions in the MySQL
' tables tblTefClisitef and tblTef_Transacoes. Each public method gets a new connection object
' from AcessoDadosST and gives it the project and system names from the shared UtilNFe globals,
' falling back to Utilitarios. It then builds one SQL string with its text values passed through
' EscapaSql, runs it, and disposes the connection in Finally unless a transaction is active.
' Errors in the main body are swallowed, and only failures while disposing are reported to
' ControleErro.
Imports AcessoDados
Imports AcessoDados.Utilitarios
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports MySql.Data.MySqlClient

Namespace ADO
    Public Class AdoTEF_Clisitef
        ''' <summary>
        ''' Replaced at the start of every method call, and released in that call's Finally block
        ''' unless a transaction is still open on it.
        ''' </summary>
        Dim ClAcesso As AcessoDadosST
        ''' <summary>
        ''' Row count returned by the last ExecutaSql call; Incluir_Terminal turns it into its
        ''' result.
        ''' </summary>
        Dim Afetados As Integer = 0
        Dim Cl As New Criptografia
        ''' <summary>
        ''' Copies of the UtilNFe globals taken at construction; the methods read UtilNFe directly,
        ''' not these fields.
        ''' </summary>
        Protected ReadOnly GlNomeProjeto, SistemaImplementado As String

        ''' <summary>
        ''' Blank arguments leave the shared globals as they were, so an instance built with ""
        ''' keeps whatever project name an earlier instance set.
        ''' </summary>
        Sub New(ByVal NomeProjeto As String, Optional ByVal Sistema_Implementado As String = "")

            If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
                UtilNFe.Gl_NomeProjeto = NomeProjeto
            End If

            If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
                UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
            End If

            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        End Sub

        ''' <summary>
        ''' Turns Nothing into an empty string, so missing properties are stored as '' rather than
        ''' NULL; quotes and backslashes are escaped so the value can sit inside single quotes.
        ''' </summary>
        Private Shared Function EscapaSql(Valor As String) As String
            If Valor Is Nothing Then Return ""
            Return MySqlHelper.EscapeString(Valor)
        End Function

        ''' <summary>
        ''' Saves a new version of a terminal's configuration. Older rows are kept with Excluido
        ''' set, and only the row inserted last stays active. Returns True only when the insert
        ''' reports at least one affected row.
        ''' </summary>
        Public Function Incluir_Terminal(TEF As PTef_Config) As Boolean
            Dim Ok As Boolean = False
            Dim Sql As String = ""
            Try
                ClAcesso = AcessoDadosST.GetClasseConexao(False)
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

                ' Retires every active row for this terminal before the insert. If the insert then
                ' fails, the terminal is left with no active row.
                Sql = "Update tblTefClisitef set Excluido=true where terminal='" & EscapaSql(TEF.Tef_Terminal) & "'"
                Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

                Sql = "insert into tblTefClisitef(Terminal,Ambiente_Teste,Inicio_Ambiente_Teste,"
                Sql &= "CodLoja,EmpresaCnpj,SoftwareHouseCnpj,PinPadMensagem,PinPadTipo,PinPadPorta,"
                Sql &= "QRCodePinPad,MantemConexaoAtiva,TimeOutConexao,TransacoesHabilitadas,HabilitarCodBarra,"
                Sql &= "DescontoSemAlterarPDV,Recarga_TipoConfirmacao,RecargaMulticoncessionaria,"
                Sql &= "TipoComunicacaoExterna,TipoProxy,EnderecoProxy,Token, URLTLS"
                Sql &= ")Values("
                Sql &= "'" & EscapaSql(TEF.Tef_Terminal) & "',"
                ' Boolean properties are concatenated directly, giving True or False, which MySQL
                ' reads as 1 or 0.
                Sql &= TEF.Tef_Ambiente_Teste & ","
                ' A date that cannot be parsed, including an empty string, is stored as NULL.
                ' Otherwise it is parsed with the current culture and rewritten in MySQL's
                ' yyyy-MM-dd order.
                If IsDate(TEF.Tef_Inicio_Ambiente_Teste) Then
                    Sql &= "'" & Format(CDate(TEF.Tef_Inicio_Ambiente_Teste), "yyyy-MM-dd") & "',"
                Else
                    Sql &= "Null,"
                End If
                Sql &= "'" & EscapaSql(TEF.Tef_CodLoja) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_EmpresaCnpj) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_SoftwareHouseCnpj) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_PinPadMensagem) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_PinPadTipo) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_PinPadPorta) & "',"
                Sql &= TEF.Tef_QRCodeColetarPeloPinPad & ","
                Sql &= TEF.Tef_MantemConexaoAtiva & ","
                ' Concatenated without quotes, so the timeout must convert to a plain number.
                Sql &= TEF.Tef_TimeOutConexao & ","
                Sql &= "'" & EscapaSql(TEF.Tef_TransacoesHabilitadas) & "',"
                Sql &= TEF.Tef_HabilitarCodBarra & ","
                Sql &= TEF.Tef_DescontoSemAlterarPDV & ","
                Sql &= "'" & EscapaSql(TEF.Tef_Recarga_TipoConfirmacao) & "',"
                Sql &= TEF.Tef_RecargaMulticoncessionaria & ","
                Sql &= "'" & EscapaSql(TEF.Tef_TipoComunicacaoExterna) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_TipoProxy) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_EnderecoProxy) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_Token) & "',"
                Sql &= "'" & EscapaSql(TEF.Tef_URLTLS) & "')"
                Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                ' The integer is used as a Boolean: any nonzero count gives True, and zero rows
                ' leaves Ok False.
                If Afetados Then
                    Ok = True
                End If
            Catch ex As Exception

            Finally
                Try
                    ' A connection with an active transaction is left open so the caller's
                    ' transaction can still commit or roll back.
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch excpt As Exception
                    ' Only disposal failures are logged, with the SQL text and method name, and
                    ' the result is forced to False.
                    Call New ControleErro().ErroOcorrido("BeltaRex", NameOf(AdoTEF_Clisitef), excpt.Message, Sql, NameOf(Incluir_Terminal))
                    Ok = False
                End Try
            End Try

            Return Ok
        End Function

        ''' <summary>
        ''' Returns the active configuration rows for a terminal. The list is empty when nothing
        ''' matches, and if a row fails to convert, the rows read before it are still returned.
        ''' </summary>
        Public Function Pesquisa_Configuracao_Terminal(Terminal As String) As List(Of PTef_Config)
            Dim Sql As String = ""
            Dim List As New List(Of PTef_Config)
            Try
                ClAcesso = AcessoDadosST.GetClasseConexao(False)
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)


                ' The excluido=false filter hides the versions retired by Incluir_Terminal.
                Sql = "Select * from tblTefClisitef(nolock) where excluido=false and terminal='" & EscapaSql(Terminal) & "'"
                With ClAcesso.ObtemDataRead(Sql, False)

                    While .Read()
                        Dim atual As New PTef_Config
                        atual.Tef_Terminal = .Item("Terminal").ToString
                        atual.Tef_Ambiente_Teste = .Item("Ambiente_Teste")
                        ' The start date is read only while test mode is on, and is otherwise
                        ' returned as "". A NULL date with test mode on makes CDate throw, which
                        ' ends the read.
                        If atual.Tef_Ambiente_Teste = True Then
                            atual.Tef_Inicio_Ambiente_Teste = Format(CDate(.Item("Inicio_Ambiente_Teste")), "dd/MM/yyyy")
                        Else
                            atual.Tef_Inicio_Ambiente_Teste = ""
                        End If
                        atual.Tef_CodLoja = .Item("CodLoja").ToString
                        atual.Tef_EmpresaCnpj = .Item("EmpresaCnpj").ToString
                        atual.Tef_SoftwareHouseCnpj = .Item("SoftwareHouseCnpj").ToString
                        atual.Tef_PinPadMensagem = .Item("PinPadMensagem").ToString
                        atual.Tef_PinPadTipo = .Item("PinPadTipo").ToString
                        atual.Tef_PinPadPorta = .Item("PinPadPorta").ToString
                        ' Non-text columns are assigned through implicit conversion, so a NULL
                        ' value here throws and stops the loop.
                        atual.Tef_QRCodeColetarPeloPinPad = .Item("QRCodePinPad")
                        atual.Tef_MantemConexaoAtiva = .Item("MantemConexaoAtiva")
                        atual.Tef_TimeOutConexao = .Item("TimeOutConexao")
                        atual.Tef_TransacoesHabilitadas = .Item("TransacoesHabilitadas").ToString
                        atual.Tef_HabilitarCodBarra = .Item("HabilitarCodBarra")
                        atual.Tef_DescontoSemAlterarPDV = .Item("DescontoSemAlterarPDV")
                        atual.Tef_Recarga_TipoConfirmacao = .Item("Recarga_TipoConfirmacao").ToString
                        atual.Tef_RecargaMulticoncessionaria = .Item("RecargaMulticoncessionaria")
                        atual.Tef_TipoComunicacaoExterna = .Item("TipoComunicacaoExterna").ToString
                        atual.Tef_TipoProxy = .Item("TipoProxy").ToString
                        atual.Tef_EnderecoProxy = .Item("EnderecoProxy").ToString
                        atual.Tef_Token = .Item("Token").ToString
                        atual.Tef_URLTLS = .Item("URLTLS").ToString

                        List.Add(atual)
                    End While
                    ' Closes the reader before Finally decides whether to dispose the connection.
                    .Close()

                End With


            Catch ex As Exception

            Finally
                Try
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch excpt As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", NameOf(AdoTEF_Clisitef), excpt.Message, Sql, NameOf(Pesquisa_Configuracao_Terminal))
                End Try
            End Try

            Return List
        End Function

        ''' <summary>
        ''' Inserts one transaction record and returns Lista.Id as it stands after the insert.
        ''' Lista.Id is passed to ExecutaSql together with True; if an exception occurs, the value
        ''' held at that point is returned.
        ''' </summary>
        Public Function Grava_Transacoes_Tesf(Lista As PTef_Transacoes) As Integer
            Dim Sql As String = ""
            Try
                ClAcesso = AcessoDadosST.GetClasseConexao(False)
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

                Sql = "insert into tblTef_Transacoes(Tipo,Data,Hora,Valor,Terminal,NumeroNF,NSUHost,"
                Sql &= "CodigoTransacao,CodigoAutorizacao,Bandeira,Status,Hash"
                Sql &= ")Values("
                Sql &= "'" & EscapaSql(Lista.Tipo) & "',"
                ' Written as a quoted yyyy-MM-dd literal, whatever the machine's date format.
                Sql &= "'" & Format(Lista.Data, "yyyy-MM-dd") & "',"
                Sql &= "'" & EscapaSql(Lista.Hora) & "',"
                ' ToString follows the current culture, so a comma decimal separator is changed to
                ' a dot. For example, 12,50 becomes 12.50, which MySQL reads as a number.
                Sql &= "" & Lista.Valor.ToString.Replace(",", ".") & ","
                Sql &= "'" & EscapaSql(Lista.Terminal) & "',"
                ' Unquoted, so NumeroNF has to be numeric.
                Sql &= "" & Lista.NumeroNF & ","
                Sql &= "'" & EscapaSql(Lista.NSUHost) & "',"
                Sql &= "'" & EscapaSql(Lista.CodigoTransacao) & "',"
                Sql &= "'" & EscapaSql(Lista.CodigoAutorizacao) & "',"
                Sql &= "'" & EscapaSql(Lista.Bandeira) & "',"
                Sql &= "'" & EscapaSql(Lista.Status) & "',"
                Sql &= "'" & EscapaSql(Lista.Hash) & "')"


                Afetados = ClAcesso.ExecutaSql(Sql, True, Lista.Id, False)


            Catch ex As Exception

            Finally
                Try
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch excpt As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", NameOf(AdoTEF_Clisitef), excpt.Message, Sql, NameOf(Grava_Transacoes_Tesf))
                End Try
            End Try

            ' CInt throws if Id is outside the Integer range; this line sits outside the Try.
            Return CInt(Lista.Id)
        End Function


    End Class
End Namespace
