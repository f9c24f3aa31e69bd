' Reads and writes the InformacoesComplementares table: it lists active rows, reads one row by ID,
' inserts, updates and soft-deletes. Each method gets a connection object from AcessoDadosST,
' labels it with the project and system names, loads the "ConfigBanco" configuration, then runs
' SQL built as text. Write methods open the connection, start a transaction, and commit only when
' at least one row was affected; otherwise they roll back. Failures are logged through
' ControleErro and not thrown, so callers get an empty list, Nothing or False instead of an
' exception.
Imports AcessoDados
Imports LordeRio
Imports BeltaRex.Percistencia

Namespace ADO
Public Class AdoInformacoesComplementares
    ''' <summary>
    ''' Every method call reassigns ClAcesso and Afetados, so calls on one instance share them, and
    ''' overlapping calls would overwrite each other's connection.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Holds the row count from the latest write, which is checked right after it is set to decide
    ''' between commit and rollback.
    ''' </summary>
    Private Afetados As Integer = 0
    Private _Sigla As String = ""

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Non-blank arguments overwrite the shared UtilNFe names, which then apply to every later
    ''' instance and connection; blank arguments keep the values already stored. The ReadOnly fields
    ''' copy whatever is current at construction.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String, Optional Sigla As String = "")
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        _Sigla = Sigla
    End Sub

    ''' <summary>
    ''' Returns only rows with Ativo = 1, ordered by ID, so rows removed by Deleta do not appear. If
    ''' reading fails partway, the error is logged and the rows read so far are still returned.
    ''' </summary>
    Public Function RecuperaTodas() As List(Of InformacoesComplementares)
        Dim result As New List(Of InformacoesComplementares)
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ' IIf evaluates both branches, then picks the UtilNFe value when it is set and the
            ' Utilitarios default otherwise.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ClAcesso.LerConfiguracao("ConfigBanco")

            vSql = "SELECT ID,  Descricao, Ativo, DataCriacao, DataAlteracao FROM InformacoesComplementares WHERE Ativo = 1 ORDER BY id"
            Dim dta As IDataReader = ClAcesso.ObtemDataRead(vSql, False)
            While dta.Read
                Dim info As New InformacoesComplementares
                info.ID = dta("ID")
                info.Descricao = dta("Descricao")
                info.Ativo = dta("Ativo")
                info.DataCriacao = dta("DataCriacao")
                ' DataAlteracao keeps its default when the column is NULL, as it is for a row that
                ' has never been updated.
                If IsDBNull(dta("DataAlteracao")) = False Then
                    info.DataAlteracao = dta("DataAlteracao")
                End If
                result.Add(info)
            End While
        Catch ex As Exception
            Dim bdErro2 = New ControleErro
            bdErro2.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "RecuperaTodas")
        Finally
            ' The connection is disposed only when no transaction is active on it, which leaves an
            ' open transaction to whoever started it. Errors here are logged, not raised.
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim bdErro = New ControleErro
                bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "RecuperaTodas")
            End Try
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches or the query fails. There is no Ativo filter here,
    ''' unlike in RecuperaTodas, so a soft-deleted row is still found.
    ''' </summary>
    Public Function RecuperaPorID(id As Integer) As InformacoesComplementares
        Dim params As InformacoesComplementares = Nothing
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ClAcesso.LerConfiguracao("ConfigBanco")

            ' id is an Integer, so the concatenation adds only digits; for example, id 42 gives
            ' "WHERE ID = 42".
            vSql = "SELECT ID, Descricao, Ativo, DataCriacao, DataAlteracao FROM InformacoesComplementares WHERE ID = " & id

            Dim dta As IDataReader = ClAcesso.ObtemDataRead(vSql, False)
            If dta.Read Then
                params = New InformacoesComplementares
                params.ID = dta("ID")
                params.Descricao = dta("Descricao")
                params.Ativo = dta("Ativo")
                params.DataCriacao = dta("DataCriacao")
                If Not IsDBNull(dta("DataAlteracao")) Then
                    params.DataAlteracao = dta("DataAlteracao")
                End If
            End If
        Catch ex As Exception
            Dim bdErro As New ControleErro
            bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "RecuperaPorID")
        Finally
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim bdErro As New ControleErro
                bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "RecuperaPorID")
            End Try
        End Try
        Return params
    End Function

    ''' <summary>
    ''' Inserts a new active row dated today. ID is not written, so its value comes from the
    ''' database. Returns True only after a commit.
    ''' </summary>
    Public Function Insere(info As InformacoesComplementares) As Boolean
        Dim executou As Boolean = False
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ClAcesso.LerConfiguracao("ConfigBanco")
            ClAcesso.AbreConexao(False, True)
            ClAcesso.IniciaTransacao()

            ' Single quotes are doubled, so copo d'água becomes 'copo d''água' inside the literal.
            ' The slashes are escaped so the date stays MM/dd/yyyy in any culture, and # marks it
            ' as a date literal; only the day is stored, with no time.
            vSql = "INSERT INTO InformacoesComplementares " & _
                   "(Descricao, Ativo, DataCriacao) " & _
                   "VALUES " & _
                   "('" & info.Descricao.Replace("'", "''") & "', " & _
                   "1," & _
                   "#" & Format(DateTime.Now, "MM\/dd\/yyyy") & "#)"


            Afetados = ClAcesso.ExecutaSql(vSql, False, 0, False)

            ' Zero affected rows counts as a failure and is rolled back.
            If Afetados > 0 Then
                ClAcesso.ExecutaComitTrans()
                executou = True
            Else
                ClAcesso.ExecutaRolBackTrans()
            End If
        Catch ex As Exception
            ' This check is needed because the exception may be raised before IniciaTransacao has
            ' run, when there is nothing to roll back.
            If ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.ExecutaRolBackTrans()
            End If
            Dim bdErro = New ControleErro
            bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Insere")
        Finally
            Try
                ' Write methods dispose unconditionally, since by this point their transaction has
                ' been committed, rolled back or never started.
                ClAcesso.Dispose()
            Catch ex As Exception
                Dim bdErro = New ControleErro
                bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Insere")
            End Try
        End Try
        Return executou
    End Function

    ''' <summary>
    ''' Rewrites Descricao and Ativo for the row with info.ID and stamps DataAlteracao with today's
    ''' date, leaving DataCriacao untouched. An ID with no matching row updates nothing, so the
    ''' transaction is rolled back and False is returned.
    ''' </summary>
    Public Function Atualiza(info As InformacoesComplementares) As Boolean
        Dim executou As Boolean = False
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ClAcesso.LerConfiguracao("ConfigBanco")
            ClAcesso.AbreConexao(False, True)
            ClAcesso.IniciaTransacao()
            vSql = "UPDATE InformacoesComplementares " & _
                   "SET Descricao = '" & info.Descricao.Replace("'", "''") & "', " & _
                   "Ativo = " & CInt(info.Ativo) & ", " & _
                   "DataAlteracao = " & "#" & Format(DateTime.Now, "MM\/dd\/yyyy") & "# " & _
                   "WHERE ID = " & info.ID

            Afetados = ClAcesso.ExecutaSql(vSql, False, 0, False)

            If Afetados > 0 Then
                ClAcesso.ExecutaComitTrans()
                executou = True
            Else
                ClAcesso.ExecutaRolBackTrans()
            End If
        Catch ex As Exception
            If ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.ExecutaRolBackTrans()
            End If
            Dim bdErro = New ControleErro
            bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Atualiza")
        Finally
            Try
                ClAcesso.Dispose()
            Catch ex As Exception
                Dim bdErro = New ControleErro
                bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Atualiza")
            End Try
        End Try
        Return executou
    End Function

    ''' <summary>
    ''' Soft delete: the row is kept, Ativo is set to 0 and DataAlteracao is stamped. Afterwards
    ''' RecuperaTodas omits the row while RecuperaPorID still returns it. A nonexistent ID returns
    ''' False.
    ''' </summary>
    Public Function Deleta(id As Integer) As Boolean
        Dim executou As Boolean = False
        Dim vSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ClAcesso.LerConfiguracao("ConfigBanco")
            ClAcesso.AbreConexao(False, True)
            ClAcesso.IniciaTransacao()
            vSql = "UPDATE InformacoesComplementares " & _
                   "SET Ativo = 0, " & _
                   "DataAlteracao = " & "#" & Format(DateTime.Now, "MM\/dd\/yyyy") & "# " & _
                   "WHERE ID = " & id

            Afetados = ClAcesso.ExecutaSql(vSql, False, 0, False)
            If Afetados > 0 Then
                ClAcesso.ExecutaComitTrans()
                executou = True
            Else
                ClAcesso.ExecutaRolBackTrans()
            End If
        Catch ex As Exception
            If ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.ExecutaRolBackTrans()
            End If
            Dim bdErro = New ControleErro
            bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Deleta")
        Finally
            Try
                ClAcesso.Dispose()
            Catch ex As Exception
                Dim bdErro = New ControleErro
                bdErro.ErroOcorrido("BeltaRex", "AdoInformacoesComplementares", ex.Message, vSql, "Deleta")
            End Try
        End Try
        Return executou
    End Function

End Class
End Namespace
