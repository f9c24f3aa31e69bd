' Lists rows of the Pis_Cofins table, optionally filtered by CST, and updates the PIS and COFINS
' rates of one row. The update also copies the new rates to every produtoimposto row whose COFINS
' tax situation starts with that CST. Both methods use the same connection cycle: get a connection
' into ClAcesso, set its names from Gl_NomeProjeto and Gl_SistemaImplementado, run the SQL, and
' dispose the connection in Finally unless a transaction is active. Errors are logged through
' LordeRio.ControleErro, not passed on to the caller.
Imports AcessoDados
Imports BeltaRex.Percistencia

Namespace ADO
Public Class AdoPis_Cofins
    ''' <summary>
    ''' Replaced by each method and disposed in its Finally, so calls on one instance must not
    ''' overlap.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    Private Afetados As Integer = 0
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <param name="NomeProjeto">nome dado ex. NACFe</param>
    ''' <param name="Sistema_Implementado">Modulo endicação deste projeto ex.copnfe2</param>
    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        ' Same rule as in AdoConfiguracao: a blank argument keeps the value last set by either
        ' class.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado
    End Sub

    ''' <summary>
    ''' duplica aspas simples para uso seguro do valor em comando sql
    ''' </summary>
    Private Function TrataAspas(ByVal Valor As String) As String
        ' Doubles single quotes so the value stays inside its quoted SQL literal. For example,
        ' 01'A becomes 01''A.
        Return Replace(Valor, "'", "''")
    End Function

    ''' <summary>
    ''' consulta tabela Pis_Cofins
    ''' </summary>
    ''' <param name="CST">cst1- 2- 3 - 4 ....</param>
    ''' <returns>retorno: lista de Pis_Cofins</returns>
    Public Function Lista_CST(ByVal CST As String) As List(Of Pis_Cofins)
        Dim retorno As New List(Of Pis_Cofins)
        Dim sSql As String = ""
        Dim dr As IDataReader = Nothing
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            sSql = "Select * from Pis_Cofins"
            ' An empty CST lists every row. A CST of Nothing fails on Length, which is logged, and
            ' the result is an empty list.
            If (CST.Length > 0) Then
                sSql &= " Where CST='" & TrataAspas(CST) & "'"
            End If
            dr = ClAcesso.ObtemDataRead(sSql, False)
            Do While dr.Read()
                Dim List As New Pis_Cofins

                ' Numeric columns are converted implicitly from Object, while the text columns use
                ' ToString, which turns a NULL into an empty string.
                List.id = dr.Item("ID")
                List.CST = dr.Item("CST").ToString
                List.Descricao = dr.Item("Descricao").ToString
                List.AliquotaPis = dr.Item("AliquotaPis")
                List.AliquotaCofins = dr.Item("AliquotaCofins")
                retorno.Add(List)

            Loop
        Catch ex As Exception
            Dim xEx As New LordeRio.ControleErro
            Call xEx.ErroOcorrido("BeltaRex",
                                  "AdoPis_Cofins",
                                  ex.Message,
                                  sSql,
                                  "Lista_CST")
        Finally
            Try
                ' The reader is Nothing when the failure came before the query, and it is closed
                ' before the connection is disposed.
                If dr IsNot Nothing Then
                    dr.Close()
                End If
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoPis_Cofins",
                                      exc.Message,
                                      sSql,
                                      "Lista_CST")
            End Try
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Atualize tabela Pis_Cofins
    ''' </summary>
    ''' <param name="List"></param>
    ''' <returns>returno: boolean</returns>
    Public Function Atualiza_Aliquota_Pis_Cofins(ByVal List As Pis_Cofins) As Boolean
        Dim retorno As Boolean = False
        Dim sSql As String = ""
        Try
            sSql = "Update Pis_Cofins set "
            ' Replacing the comma keeps the SQL decimal point under a comma culture. For example,
            ' 1,65 becomes 1.65.
            sSql &= "AliquotaPis=" & List.AliquotaPis.ToString.Replace(",", ".") & ","
            sSql &= "AliquotaCofins=" & List.AliquotaCofins.ToString.Replace(",", ".")

            sSql &= " Where Id=" & List.id

            ' The SQL is built first. Both updates then share this one connection.
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)
            ' The result reflects this update; a failure of the produtoimposto update below makes
            ' it False.
            If Afetados <> 0 Then
                retorno = True
            End If

            'atualiza todos os Pis_Cofins na produtoimposto caso seja uasdo
            sSql = "Update produtoimposto set "
            sSql &= "Aliquotapis=" & List.AliquotaPis.ToString.Replace(",", ".") & ","
            sSql &= "AliquotaConfins=" & List.AliquotaCofins.ToString.Replace(",", ".")
            ' Matches products whose tax situation text starts with the code followed by " - ".
            ' For example, CST 01 matches "01 - ..." but not "010 - ...". This runs even when no
            ' Pis_Cofins row matched. An error here is caught, logged and makes the result False.
            sSql &= " Where SituacaoTributariaConfins like '" & TrataAspas(List.CST) & " - %'"

            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)

        Catch ex As Exception
            retorno = False
            Dim xEx As New LordeRio.ControleErro
            Call xEx.ErroOcorrido("BeltaRex",
                                  "AdoPis_Cofins",
                                  ex.Message,
                                  sSql,
                                  "Atualiza_Aliquota_Pis_Cofins")
        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoPis_Cofins",
                                      exc.Message,
                                      sSql,
                                      "Atualiza_Aliquota_Pis_Cofins")
            End Try
        End Try
        Return retorno
    End Function
End Class
End Namespace
