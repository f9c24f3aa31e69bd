' Reads and writes rows of the CabecalhoEvento table and maps them to CabecalhoEvento objects.
' Lista, Incluir, Alterar and Excluir each work the same way. They fetch a connection object into
' the shared ClAcesso field and copy the project and system names onto it. They then run their
' SQL, and in Finally they dispose the connection unless a transaction is active on it. Lista
' builds a filtered select and passes the open reader to CriarLista, which runs the same disposal
' and so relies on ClAcesso having been set by its caller. A failure during disposal is reported
' through ControleErro, and Incluir, Alterar and Excluir then return False.
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports CytanexControleErros
Imports System.Text
Imports System.Data.SqlClient

Namespace ADO
Public Class AdoCabecalhoEvento
    ''' <summary>
    ''' Reassigned at the start of each public method and read by the cleanup in CriarLista, so
    ''' CriarLista must only run after a caller has set it.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST
    Private Afetados As Integer = 0
    ''' <summary>
    ''' Keeps the last SQL text built, so the Finally blocks can pass it to the error report.
    ''' </summary>
    Private StrSql As String = ""
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Non-blank arguments overwrite the shared UtilNFe globals, while blank ones leave them
    ''' unchanged. The readonly fields then copy whatever the globals hold, so a blank argument
    ''' picks up a value set earlier by another instance.
    ''' </summary>
    Sub New(ByVal NomeProjeto As String,
            ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    ''' <summary>
    ''' Turns each reader row into a CabecalhoEvento. With MostraBranco True an empty object goes
    ''' first, so a reader with two rows yields three items. Exceptions are rethrown unchanged after
    ''' the connection cleanup in Finally has run.
    ''' </summary>
    Private Function CriarLista(ByVal dr As IDataReader, Optional MostraBranco As Boolean = False) As List(Of CabecalhoEvento)
        Dim Lista As New List(Of CabecalhoEvento)

        Try
            If MostraBranco Then
                Dim ClInstancia As New CabecalhoEvento
                Lista.Add(ClInstancia)
            End If
            While dr.Read
                Dim Cl As New CabecalhoEvento
                With Cl
                    .ChaveAcesso = dr("ChaveAcesso").ToString
                    ' Emissao is parsed from the column's text and stored back as dd/MM/yyyy text,
                    ' not as a date value.
                    .Emissao = Format(CDate(dr("Emissao").ToString), "dd/MM/yyyy")
                    ' A null ID or cStat makes CInt throw, and that exception propagates to the
                    ' caller.
                    .ID = CInt(dr("ID"))
                    .NSU = dr("NSU").ToString
                    .Protocolo = dr("Protocolo").ToString
                    .RespostaSefaz = dr("RespostaSefaz").ToString
                    .cStat = CInt(dr("cStat"))
                    .CodEvento = dr("CodEvento").ToString
                    ' DescricaoEvento is not read from the row here and is always left empty.
                    .DescricaoEvento = ""

                End With
                Lista.Add(Cl)
            End While
        Catch ex As Exception
            Throw
        Finally
            Try
                ' Disposing only when no transaction is active keeps a connection that belongs to
                ' an open transaction usable for the code that owns it.
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim EnviaErro As New ControleErro
                EnviaErro.ErroOcorrido("BeltaRex", "AdoCabecalhoEvento", ex.Message, "", "CriaLista")
            End Try
        End Try

        Return Lista
    End Function
    ''' <summary>
    ''' Returns all rows when no filter applies, otherwise rows matching the ID and/or emission
    ''' date. Any exception leaves the empty list created below as the result.
    ''' </summary>
    Public Function Lista(Optional ByVal Id As Int32 = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "") As List(Of CabecalhoEvento)
        Lista = New List(Of CabecalhoEvento)
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            StrSql = "Select * from  CabecalhoEvento (nolock) "
            Dim dr As IDataReader
            Dim Vcond As String = ""
            ' An Id of 0 or below means no ID filter.
            If Id > 0 Then
                Vcond = " ID=" & Id
            End If
            ' EmissaoF only counts when EmissaoI is a valid date. With Id 5 and both dates the
            ' condition becomes " ID=5 And (Emissao Between 'start' And 'end')". With only
            ' EmissaoI valid it becomes an equality on that day.
            If IsDate(EmissaoI) Then
                If Vcond.Length > 0 Then Vcond &= " And "
                If IsDate(EmissaoF) Then
                    Vcond &= "(Emissao Between '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "' And  '" & Format(CDate(EmissaoF), "yyyy-MM-dd") & "')"
                Else
                    Vcond &= " Emissao='" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'"
                End If

            End If
            ' Ordering by NSU is added only together with a where clause; the unfiltered select
            ' has no order by.
            If Vcond.Length > 0 Then StrSql &= " where " & Vcond & " order by NSU"

            dr = ClAcesso.ObtemDataRead(StrSql, False)
            ' CriarLista runs the same dispose-unless-transaction cleanup on ClAcesso before
            ' returning.
            Lista = CriarLista(dr)
            dr.Dispose()
        Catch ex As Exception
        Finally
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim EnviaErro As New ControleErro
                EnviaErro.ErroOcorrido("BeltaRex", "AdoCabecalhoEvento", ex.Message, StrSql, "Lista")
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Inserts one header with parameterized values and returns True when the insert reports
    ''' affected rows. ID is not part of the insert.
    ''' </summary>
    Public Function Incluir(ByVal Cabecalho As CabecalhoEvento) As Boolean
        Incluir = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' The connection is opened explicitly here because the SqlCommand is built directly on
            ' ClAcesso.ConexaoBase rather than going through ExecutaSql.
            ClAcesso.AbreConexao(False, True)
            Dim ret As Integer = 0
            StrSql = "Insert into CabecalhoEvento(ChaveAcesso,RespostaSefaz,Emissao,Protocolo,NSU,cStat,CodEvento,arquivo"
            StrSql &= ")values("
            StrSql &= "@ChaveAcesso,@RespostaSefaz,@Emissao,@Protocolo,@NSU,@cStat,@CodEvento,@arquivo)"
            Using cmd As New System.Data.SqlClient.SqlCommand(StrSql, ClAcesso.ConexaoBase)
                ' Arquivo is stored as UTF-16 bytes from Encoding.Unicode, two bytes for each
                ' character of ordinary text.
                cmd.Parameters.AddWithValue("@Arquivo", Text.Encoding.Unicode.GetBytes(Cabecalho.Arquivo))
                cmd.Parameters.AddWithValue("@ChaveAcesso", Cabecalho.ChaveAcesso)
                ' Emissao is sent as yyyy-MM-dd text.
                cmd.Parameters.AddWithValue("@Emissao", Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@cStat", Cabecalho.cStat)
                cmd.Parameters.AddWithValue("@Protocolo", Cabecalho.Protocolo)
                cmd.Parameters.AddWithValue("@RespostaSefaz", Cabecalho.RespostaSefaz)
                cmd.Parameters.AddWithValue("@NSU", Cabecalho.NSU)
                cmd.Parameters.AddWithValue("@CodEvento", Cabecalho.CodEvento)
                ret = cmd.ExecuteNonQuery()
            End Using
            ' The integer row count converts implicitly, so any nonzero count gives True.
            If ret Then Incluir = True
        Catch ex As Exception
        Finally
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim EnviaErro As New ControleErro
                EnviaErro.ErroOcorrido("BeltaRex", "AdoCabecalhoEvento", ex.Message, StrSql, "Incluir")
                Incluir = False
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Rewrites every column except arquivo for the row with the matching ID. It returns True only
    ''' when at least one row changed, so an unknown ID gives False.
    ''' </summary>
    Public Function Alterar(ByVal Cabecalho As CabecalhoEvento) As Boolean
        Alterar = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            StrSql = "Update  CabecalhoEvento set "
            ' Single quotes are doubled so text values stay inside their SQL literals; for example
            ' a'b is written as a''b.
            StrSql &= "ChaveAcesso='" & Cabecalho.ChaveAcesso.Replace("'", "''") & "',"
            StrSql &= "RespostaSefaz='" & Replace(Cabecalho.RespostaSefaz, "'", "''") & "',"
            StrSql &= "Emissao='" & Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd") & "',"
            StrSql &= "Protocolo='" & Replace(Cabecalho.Protocolo, "'", "''") & "',"
            StrSql &= "NSU='" & Replace(Cabecalho.NSU, "'", "''") & "',"
            ' cStat is numeric and goes in without quotes.
            StrSql &= "cStat=" & Cabecalho.cStat & ","
            StrSql &= "CodEvento='" & Replace(Cabecalho.CodEvento, "'", "''") & "'"
            StrSql &= " where ID=" & Cabecalho.ID
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Alterar = True
            End If
        Catch ex As Exception
        Finally
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim EnviaErro As New ControleErro
                EnviaErro.ErroOcorrido("BeltaRex", "AdoCabecalhoEvento", ex.Message, StrSql, "Alterar")
                Alterar = False
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Deletes the row with the given ID and returns False when no row matched or an error
    ''' occurred.
    ''' </summary>
    Public Function Excluir(ByVal id As Integer) As Boolean
        Excluir = False
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            StrSql = "Delete from  CabecalhoEvento where ID=" & id
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                Excluir = True
            End If
        Catch ex As Exception
        Finally
            Try
                If ClAcesso.TransacaoEstaAtiva = False Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim EnviaErro As New ControleErro
                EnviaErro.ErroOcorrido("BeltaRex", "AdoCabecalhoEvento", ex.Message, StrSql, "Excluir")
                Excluir = False
            End Try
        End Try
    End Function
    Public Function GravaArquivo(ByVal Arquivo As String, ByVal ID As Integer) As Boolean
        GravaArquivo = False
        Dim BytesArquivo() As Byte = Text.Encoding.UTF8.GetBytes(Arquivo)
        ClAcesso = AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
        ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

        Return GravaArquivo
    End Function
End Class
End Namespace
