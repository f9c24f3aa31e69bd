' Reads and writes invoice header rows in the CabecalhoNFe table and turns them into CabecalhoNFe
' objects. Each public method first fetches a connection from AcessoDadosST into the shared
' ClAcesso field. It then sets the project and system names from the UtilNFe globals, falling back
' to Utilitarios, runs its SQL, and disposes the connection in Finally unless a transaction is
' active. Lista builds a filtered SELECT and passes the reader to CriarLista, which converts and
' formats each row and derives its Status. The XML document is kept as UTF-8 bytes in Arquivo:
' Incluir and Atualiza_Cabecalho_Evento encode it, and CriarLista and Retorna_XML decode it.
' Failures are swallowed, so methods return False, an empty string or whatever list was built.
Option Strict On
Option Explicit On
Option Compare Binary
Imports AcessoDados
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia
Namespace ADO
''' <summary>
''' Every public method replaces the single connection field on entry, so overlapping calls on one
''' instance share one ClAcesso. The project and system names come from shared UtilNFe globals
''' rather than from the instance.
''' </summary>
Public Class ADOCabecalhoNFe

    ''' <summary>
    ''' Assigned at the start of each public method and disposed in its Finally unless a transaction
    ''' is active. CriarLista reaches the same connection through this field rather than through a
    ''' parameter.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Receives the row count of the FENRAVAN launch update in Lista; nothing in this class reads
    ''' it back.
    ''' </summary>
    Dim Afetados As Integer = 0
    ''' <summary>
    ''' Holds the SQL text last built here and is handed to the error log. Incluir and
    ''' Atualiza_Cabecalho_Evento build their commands in a local variable instead.
    ''' </summary>
    Private StrSql As String = ""
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
    ''' <summary>
    ''' Blank arguments leave the shared UtilNFe globals untouched, so an instance built with empty
    ''' names inherits whatever was stored there before. The ReadOnly fields capture the globals as
    ''' they stand now, while the data methods read the globals again on every call.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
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
    ''' Reads the reader to its end, converting each column and formatting CNPJ and dates for
    ''' display. If any column fails to convert, the exception is caught and the rows built so far
    ''' are returned. It also disposes ClAcesso in its Finally unless a transaction is active.
    ''' </summary>
    Private Function CriarLista(dr As IDataReader, Optional MostraBranco As Boolean = False) As List(Of CabecalhoNFe)
        'MostraBranco é para aparicer uma linha em branco na Combo e poder deixar sem nehuma Categoria a comoboBox
        Dim CabecalhoNFe As New List(Of CabecalhoNFe)
        Try
            Dim Percistencia As New CabecalhoNFe
            ' The blank item is added before any row is read, so it always sits at index 0; Lista
            ' calls this without it.
            If MostraBranco Then
                Percistencia = New CabecalhoNFe
                CabecalhoNFe.Add(Percistencia)
            End If
            ' Incluir and Atualiza_Cabecalho_Evento store Arquivo as UTF-8 bytes, so decoding with
            ' the same encoding restores the original text.
            Dim Enc As Text.Encoding = Text.Encoding.UTF8
            While dr.Read
                Percistencia = New CabecalhoNFe
                ' A NULL column becomes an empty string through ToString, and CInt of that throws,
                ' which ends the loop with the rows already added.
                Percistencia.NumeroNF = CInt(dr.Item("NumeroNF").ToString)
                Percistencia.ChaveAcesso = dr.Item("ChaveAcesso").ToString
                Percistencia.CNPJ = dr.Item("CNPJ").ToString
                ' The formatting assumes 14 digits. For example, "12345678000195" becomes
                ' "12.345.678/0001-95" by taking Mid at positions 1, 3, 6, 9 and 13. A shorter
                ' value still gets the separators, with shorter or empty groups. Alterar writes
                ' this formatted text back if it is given an item from this list.
                If Percistencia.CNPJ.Length > 0 Then
                    Percistencia.CNPJ = Mid(Percistencia.CNPJ, 1, 2) & "." & Mid(Percistencia.CNPJ, 3, 3) & "." &
                                                               Mid(Percistencia.CNPJ, 6, 3) & "/" & Mid(Percistencia.CNPJ, 9, 4) & "-" &
                                                               Mid(Percistencia.CNPJ, 13, 2)
                End If
                Percistencia.CPF = dr.Item("CPF").ToString
                ' The column is read through its text form, so CDate parses it under the current
                ' culture. The result is a dd/MM/yyyy string, which Incluir and Alterar later
                ' parse back with CDate.
                Percistencia.DataAutorizacao = Format(CDate(dr.Item("DataAutorizacao").ToString), "dd/MM/yyyy")
                Percistencia.Emissao = Format(CDate(dr.Item("Emissao").ToString), "dd/MM/yyyy")
                Percistencia.ID = CInt(dr.Item("ID"))
                Percistencia.NSU = dr.Item("NSU").ToString
                Percistencia.IE = dr.Item("IE").ToString
                Percistencia.Protocolo = dr.Item("Protocolo").ToString
                Percistencia.RazaoSocial = dr.Item("RazaoSocial").ToString
                Percistencia.Situacao = CInt(dr.Item("Situacao"))
                Percistencia.Tipo_Manifesto = dr.Item("Tipo_Manifesto").ToString
                Percistencia.cStat = CInt(dr.Item("cStat"))
                Percistencia.ValorTotal = CDec(dr.Item("ValorTotal"))
                ' Computed from the current clock with Util.DiferencaDias, so the same row shows a
                ' different value on each day it is listed.
                Percistencia.Dias = Util.DiferencaDias(Date.Now, CDate(dr.Item("Emissao").ToString))
                Percistencia.Baixado = CBool(dr.Item("Baixado"))
                Percistencia.Lancado = CBool(dr.Item("Lancado"))
                Percistencia.Status = "Lançar"
                Percistencia.DescricaoSituacao = Util.Get_Nome_Situacao_NFe(Percistencia.Situacao)
                ' A NULL Arquivo fails the Byte() cast and stops reading at this row.
                Percistencia.Arquivo = Enc.GetString(CType(dr.Item("Arquivo"), Byte()))
                ' When Situacao is anything other than 1, NumeroNF is replaced by the nine
                ' characters at positions 26 to 34 of the access key. That is the slot the NF-e
                ' key layout gives to the invoice number; for example, "000012345" there gives
                ' 12345. A key shorter than 26 characters yields an empty string, and CInt then
                ' throws.
                If Percistencia.Situacao <> 1 AndAlso Percistencia.Situacao <> 1 Then
                    Percistencia.NumeroNF = CInt(Mid(Percistencia.ChaveAcesso, 26, 9))
                End If
                ' The last matching test decides Status. It starts as "Lançar", and NumeroNF 0,
                ' Lancado, Situacao 3 and Situacao 2 each overwrite it in that order. So a
                ' launched row with Situacao 3 ends as "Cancelado", and a launched row with
                ' NumeroNF 0 shows "Lançado".
                If Percistencia.NumeroNF = 0 Then
                    Percistencia.Status = "Eventos"
                End If
                If Percistencia.Lancado Then
                    Percistencia.Status = "Lançado"
                End If
                If Percistencia.Situacao = 3 Then
                    Percistencia.Status = "Cancelado"
                End If
                If Percistencia.Situacao = 2 Then
                    Percistencia.Status = "Denegado"
                End If

                CabecalhoNFe.Add(Percistencia)
            End While
        Catch ex As Exception
        Finally
            Try
                ' Disposal is skipped while a transaction is active, so a caller's transaction
                ' keeps its connection open.
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                ' Only failures during disposal reach the error log; the outer Catch is empty.
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, "", "CriaLista")
            End Try
        End Try
        Return CabecalhoNFe
    End Function
    ''' <summary>
    ''' Every filter is optional, and active filters are joined with And in a fixed order. Zero,
    ''' empty or non-date arguments add nothing, so a call with no arguments returns the whole table
    ''' ordered by DataAutorizacao then Id. Any failure leaves the list empty or holding what
    ''' CriarLista returned.
    ''' </summary>
    Public Function Lista(Optional Id As Integer = 0,
            Optional ByVal EmissaoI As String = "",
            Optional ByVal EmissaoF As String = "",
            Optional ByVal NumeroNF As Integer = 0,
            Optional ByVal Fornecedor As String = "",
            Optional ByVal ChaveAcesso As String = "",
            Optional ByVal AutorizacaoI As String = "",
            Optional ByVal AutorizacaoF As String = "",
            Optional ByVal Operacao As Integer = 0,
            Optional ByVal Tipo_Manifesto As String = "",
            Optional ByVal CienciaOperacao As String = "",
            Optional ByVal NaoManifestada As String = "",
            Optional ByVal Baixadas As String = "",
            Optional LcStatus As String = ""
                               ) As List(Of CabecalhoNFe)
        Dim CabecalhoNFe As New List(Of CabecalhoNFe)
        Try
            Me.ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf evaluates both branches before choosing, so Utilitarios.NomeProjeto is read even
            ' when the UtilNFe global is set. The global wins whenever it is not Nothing.
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            ' The nolock hint reads without waiting on locks, so rows from uncommitted writes can
            ' appear in the result.
            StrSql = "Select * from CabecalhoNFe (nolock) "
            Dim dr As IDataReader
            Dim LcWhere As String = ""
            ' Each block prefixes " And " only when LcWhere already holds a condition. For
            ' example, Id 5 and NumeroNF 10 give " ID=5 And  NumeroNF=10".
            If Id > 0 Then
                LcWhere = " ID=" & CStr(Id)
            End If
            If NumeroNF > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " NumeroNF=" & CStr(NumeroNF)
            End If
            ' A Between range, inclusive at both ends, needs both dates to pass IsDate. With only
            ' EmissaoI valid the filter is an exact match, and a valid EmissaoF alone is ignored.
            ' Dates are rewritten as yyyy-MM-dd so the server reads them independently of the
            ' client culture.
            If IsDate(EmissaoI) Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                If IsDate(EmissaoF) Then
                    LcWhere &= "( Emissao Between '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'" & " And  '" &
                               Format(CDate(EmissaoF), "yyyy-MM-dd") & "')"
                Else
                    LcWhere &= " Emissao='" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'"
                End If
            End If
            If ChaveAcesso.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                ' ValidadorChaveAcesso normalises the key before the comparison, and single quotes
                ' are doubled to keep the literal closed.
                ChaveAcesso = ValidadorChaveAcesso.Normalizar(ChaveAcesso)
                LcWhere = LcWhere & " ChaveAcesso='" & ChaveAcesso.Replace("'", "''") & "'"
            End If
            If IsDate(AutorizacaoI) Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                If IsDate(AutorizacaoF) Then
                    LcWhere &= "( DataAutorizacao Between '" & Format(CDate(AutorizacaoI), "yyyy-MM-dd") & "'" & " And  '" &
                               Format(CDate(AutorizacaoF), "yyyy-MM-dd") & "')"
                Else
                    LcWhere &= " DataAutorizacao='" & Format(CDate(AutorizacaoI), "yyyy-MM-dd") & "'"
                End If
            End If
            If Operacao > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Operacao=" & CStr(Operacao)
            End If

            ' Tipo_Manifesto, CienciaOperacao and NaoManifestada all constrain the same column.
            ' Passing more than one with differing values ANDs contradictory equalities, which
            ' returns no rows.
            If Tipo_Manifesto.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Tipo_Manifesto='" & Tipo_Manifesto.Replace("'", "''") & "'"
            End If
            ' Only whether CienciaOperacao is non-empty matters; its text is ignored and the fixed
            ' value "210210" is matched. The same holds for NaoManifestada and Baixadas below.
            If CienciaOperacao.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Tipo_Manifesto='" & "210210" & "'"
            End If
            If NaoManifestada.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                ' Matches rows whose Tipo_Manifesto is an empty string, which is what
                ' MarcarManifesto stores when given "".
                LcWhere &= " Tipo_Manifesto=''"
            End If
            If Baixadas.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Baixado<>0"
            End If
            ' LcStatus is compared as exact, case-sensitive text including accents, since Option
            ' Compare is Binary. An unrecognised value adds no status condition.
            If LcStatus = "TODOS" Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " NumeroNF<>'0'"
            End If
            If LcStatus = "LANÇADAS" Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Lancado=true and NumeroNF<>'0'"
            End If
            If LcStatus = "NÃO LANÇADAS" Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " Lancado=false and NumeroNF<>'0'"
            End If
            ' The two event statuses select rows stored with NumeroNF zero and split them by
            ' Lancado.
            If LcStatus = "EVENTOSLANÇADOS" Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " NumeroNF='0' AND Lancado=1"
            End If
            If LcStatus = "EVENTOSNAOLANÇADOS" Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " NumeroNF='0' AND Lancado=0"
            End If
            If Fornecedor.Length > 0 Then
                If LcWhere.Length > 0 Then
                    LcWhere &= " And "
                End If
                LcWhere &= " RazaoSocial='" & Fornecedor.Replace("'", "''") & "'"
            End If
            If LcWhere.Length > 0 Then
                StrSql &= " where " & LcWhere
            End If
            StrSql &= " order by DataAutorizacao,Id"
            ' CriarLista consumes the whole reader before the optional FENRAVAN update runs.
            dr = Me.ClAcesso.ObtemDataRead(StrSql, False)
            CabecalhoNFe = CriarLista(dr)
            dr.Dispose()
            ' For these two status filters, when Utilitarios.SistemaImplementado is "FENRAVAN",
            ' unlaunched rows whose key exists in tblnotafiscalentrada are marked Lancado=1. The
            ' update is not limited by the filters above. It runs after the list is built, so the
            ' returned rows still show their old Lancado and Status; only the next call reflects
            ' the change.
            If LcStatus = "EVENTOSLANÇADOS" Or LcStatus = "NÃO LANÇADAS" Then
                If Utilitarios.SistemaImplementado.ToUpper = "FENRAVAN" Then
                    StrSql = "Update CabecalhoNFe set Lancado=1"
                    StrSql &= " FROM CabecalhoNFe"
                    StrSql &= " inner Join tblnotafiscalentrada on tblnotafiscalentrada.ChaveAcesso=CabecalhoNFe.ChaveAcesso"
                    StrSql &= " where CabecalhoNFe.lancado=0"
                    Me.Afetados = Me.ClAcesso.ExecutaSql(StrSql, False, 0, False)
                End If
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Lista")
            End Try
        End Try
        Return CabecalhoNFe
    End Function
    ''' <summary>
    ''' Inserts through a parameterised SqlCommand on the SqlConnection underlying ClAcesso, which
    ''' AbreConexao opens first because ExecuteNonQuery needs an open connection. Lancado is not in
    ''' the column list, so it takes the table's default. Returns True when the insert affected a
    ''' row.
    ''' </summary>
    Public Function Incluir(Cabecalho As CabecalhoNFe) As Boolean
        Dim bRetorno As Boolean = False

        Try
            Dim Enc As Text.Encoding = Text.Encoding.UTF8
            ' Encodes with UTF-8 to match the decoding in CriarLista and Retorna_XML. A Nothing
            ' Arquivo makes GetBytes throw, and the method then returns False.
            Dim ByteDados As Byte() = Enc.GetBytes(Cabecalho.Arquivo)
            Dim obj As New AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")


            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))

            Me.ClAcesso.AbreConexao(False, True)
            Dim Cont As Integer = 0
            Dim mSql As String
            mSql = "Insert Into CabecalhoNFe(NumeroNF,ChaveAcesso,CNPJ,CPF,RazaoSocial,IE,Emissao,ValorTotal,DataAutorizacao,Protocolo,"
            mSql &= "Situacao,NSU,Tipo_Manifesto,cStat,Baixado,Arquivo"
            mSql &= ")values("
            mSql &= "@NumeroNF,@ChaveAcesso,@CNPJ,@CPF,@RazaoSocial,@IE,@Emissao,@ValorTotal,@DataAutorizacao,@Protocolo,@Situacao,@NSU,@Tipo_Manifesto,@cStat,@Baixado,@Arquivo)"
            Using cmd As New SqlCommand(mSql, CType(Me.ClAcesso.ConexaoBase, SqlConnection))
                cmd.Parameters.AddWithValue("@NumeroNF", Cabecalho.NumeroNF)
                cmd.Parameters.AddWithValue("@ChaveAcesso", Cabecalho.ChaveAcesso)
                ' If() substitutes an empty string, so a Nothing CNPJ or CPF is stored as "". The
                ' other string properties are passed as they are.
                cmd.Parameters.AddWithValue("@CNPJ", If(Cabecalho.CNPJ, ""))
                cmd.Parameters.AddWithValue("@CPF", If(Cabecalho.CPF, ""))
                cmd.Parameters.AddWithValue("@RazaoSocial", Cabecalho.RazaoSocial)
                cmd.Parameters.AddWithValue("@IE", Cabecalho.IE)
                ' Both dates are parsed with CDate and sent as yyyy/MM/dd text, so they must parse
                ' under the current culture. The dd/MM/yyyy strings from CriarLista do so under a
                ' day-first culture.
                cmd.Parameters.AddWithValue("@Emissao", Format(CDate(Cabecalho.Emissao), "yyyy/MM/dd"))
                ' ValorTotal is sent as text with any comma turned into a point, so 1234,56 in a
                ' comma-decimal culture is sent as "1234.56".
                cmd.Parameters.AddWithValue("@ValorTotal", Cabecalho.ValorTotal.ToString.Replace(",", "."))
                cmd.Parameters.AddWithValue("@DataAutorizacao", Format(CDate(Cabecalho.DataAutorizacao), "yyyy/MM/dd"))
                cmd.Parameters.AddWithValue("@Protocolo", Cabecalho.Protocolo)
                cmd.Parameters.AddWithValue("@Situacao", Cabecalho.Situacao)
                cmd.Parameters.AddWithValue("@NSU", Cabecalho.NSU)
                cmd.Parameters.AddWithValue("@Tipo_Manifesto", Cabecalho.Tipo_Manifesto)
                cmd.Parameters.AddWithValue("@cStat", Cabecalho.cStat)
                cmd.Parameters.AddWithValue("@Baixado", Cabecalho.Baixado)
                cmd.Parameters.AddWithValue("@Arquivo", ByteDados)
                ' cont and Cont are the same variable, since Visual Basic names are
                ' case-insensitive.
                cont = cmd.ExecuteNonQuery
            End Using
            ' Under FENRAVAN the new row is marked launched right away if its key already exists in
            ' tblnotafiscalentrada. The outcome of this update does not affect the return value.
            If Utilitarios.SistemaImplementado.ToUpper = "FENRAVAN" Then
                mSql = "Update CabecalhoNFe set Lancado=1"
                mSql &= " FROM CabecalhoNFe"
                mSql &= " inner Join tblnotafiscalentrada on tblnotafiscalentrada.ChaveAcesso=CabecalhoNFe.ChaveAcesso"
                mSql &= " where CabecalhoNFe.lancado=0"
                Me.ClAcesso.ExecutaSql(mSql, False, 0, False)
            End If
            If Cont <> 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Incluir")
            End Try
        End Try
        Return bRetorno
    End Function
    ''' <summary>
    ''' Replaces NumeroNF and the stored document of one row by Id, encoding the document as UTF-8
    ''' as Incluir does. NumeroNF is passed as a string parameter, and Id is concatenated as integer
    ''' text. Returns False when no row has that Id or on any failure.
    ''' </summary>
    Public Function Atualiza_Cabecalho_Evento(Id As Integer, Arquivo As String, NumeroNF As String) As Boolean
        Dim bRetorno As Boolean = False

        Try
            Dim Enc As Text.Encoding = Text.Encoding.UTF8
            Dim ByteDados As Byte() = Enc.GetBytes(Arquivo)
            Dim obj As New AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")


            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))

            Me.ClAcesso.AbreConexao(False, True)
            Dim Cont As Integer = 0
            Dim mSql As String
            mSql = "Update CabecalhoNFe set "
            mSql &= "NumeroNF=@NumeroNF,Arquivo=@Arquivo"
            mSql &= " where Id=" & CStr(Id)
            Using cmd As New SqlCommand(mSql, CType(Me.ClAcesso.ConexaoBase, SqlConnection))
                cmd.Parameters.AddWithValue("@NumeroNF", NumeroNF)
                cmd.Parameters.AddWithValue("@Arquivo", ByteDados)
                cont = cmd.ExecuteNonQuery
            End Using
            If Cont <> 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Incluir")
            End Try
        End Try
        Return bRetorno
    End Function

    ''' <summary>
    ''' Sets only Baixado for one ID. Returns True only when ExecutaSql reports at least one
    ''' affected row, so an unknown ID gives False.
    ''' </summary>
    Public Function MarcarGerado(ID As Integer, Baixado As Boolean) As Boolean
        Dim bRetorno As Boolean = False
        Try
            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            StrSql = "Update CabecalhoNFe set "
            StrSql &= "Baixado=" & CStr(Baixado)
            StrSql &= " where ID=" & CStr(ID)
            If Me.ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "MarcarGerado")
            End Try
        End Try
        Return bRetorno
    End Function
    ''' <summary>
    ''' Writes the manifest type of one row, with quotes doubled. An empty Manifesto makes the row
    ''' match the NaoManifestada filter of Lista, and "210210" makes it match CienciaOperacao.
    ''' </summary>
    Public Function MarcarManifesto(ID As Integer, Manifesto As String) As Boolean
        Dim bRetorno As Boolean = False
        Try
            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            StrSql = "Update CabecalhoNFe set "
            StrSql &= "Tipo_Manifesto='" & Manifesto.Replace("'", "''") & "'"
            StrSql &= " where ID=" & CStr(ID)
            If Me.ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "MarcarManifesto")
            End Try
        End Try
        Return bRetorno
    End Function
    ''' <summary>
    ''' Rewrites every column except NumeroNF, Arquivo and Lancado for the row with Cabecalho.ID.
    ''' Each string property goes through Replace, so any one of them being Nothing throws and the
    ''' method returns False. Dates are reparsed with CDate and written as yyyy-MM-dd, and
    ''' ValorTotal gets the same comma-to-point change as in Incluir.
    ''' </summary>
    Public Function Alterar(Cabecalho As CabecalhoNFe) As Boolean
        Dim bRetorno As Boolean = False
        Try
            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            StrSql = "Update CabecalhoNFe set "
            StrSql &= "ChaveAcesso='" & Cabecalho.ChaveAcesso.Replace("'", "''") & "',"
            StrSql &= "CNPJ='" & Cabecalho.CNPJ.Replace("'", "''") & "',"
            StrSql &= "CPF='" & Cabecalho.CPF.Replace("'", "''") & "',"
            StrSql &= "RazaoSocial='" & Cabecalho.RazaoSocial.Replace("'", "''") & "',"
            StrSql &= "IE='" & Cabecalho.IE.Replace("'", "''") & "',"
            StrSql &= "Emissao='" & Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd") & "',"
            StrSql &= "ValorTotal='" & Cabecalho.ValorTotal.ToString.Replace(",", ".") & "',"
            StrSql &= "DataAutorizacao='" & Format(CDate(Cabecalho.DataAutorizacao), "yyyy-MM-dd") & "',"
            StrSql &= "Protocolo='" & Cabecalho.Protocolo.Replace("'", "''") & "',"
            StrSql &= "Situacao=" & CStr(Cabecalho.Situacao) & ","
            StrSql &= "NSU='" & Cabecalho.NSU.Replace("'", "''") & "',"
            StrSql &= "cStat=" & CStr(Cabecalho.cStat) & ","
            StrSql &= "Baixado=" & CStr(Cabecalho.Baixado) & ","
            StrSql &= "Tipo_Manifesto='" & Cabecalho.Tipo_Manifesto.Replace("'", "''") & "'"
            StrSql &= " where ID=" & CStr(Cabecalho.ID)
            If Me.ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Alterar")
            End Try
        End Try
        Return bRetorno
    End Function
    ''' <summary>
    ''' Deletes the row by ID. True means at least one row was removed; False covers both an unknown
    ''' ID and a failure.
    ''' </summary>
    Public Function Excluir(id As Integer) As Boolean
        Dim bRetorno As Boolean = False
        Try
            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            StrSql = "Delete from  CabecalhoNFe where ID=" & CStr(id)
            If Me.ClAcesso.ExecutaSql(StrSql, False, 0, False) > 0 Then
                bRetorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Excluir")
            End Try
        End Try
        Return bRetorno
    End Function
    ''' <summary>
    ''' With no access modifier, this is Public by Visual Basic's default for class members. _Sigla
    ''' is appended to the table name, so the same lookup can read a table with that suffix.
    ''' QuoteIdentifier wraps the name in brackets, so "X" gives [CabecalhoNFeX], and any ] inside
    ''' is doubled.
    ''' </summary>
    Function Retorna_XML(Id As Integer, Optional _Sigla As String = "") As String
        Dim TextoXml As String = ""
        Try
            Me.ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            Me.ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))
            Me.ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado))
            Dim NomeTabela As String
            Using Construtor As New SqlCommandBuilder()
                NomeTabela = Construtor.QuoteIdentifier("CabecalhoNFe" & _Sigla)
            End Using
            StrSql = "Select Arquivo from " & NomeTabela & " where ID=" & CStr(Id)
            Using dr As IDataReader = Me.ClAcesso.ObtemDataRead(StrSql, False)
                Dim Enc As Text.Encoding = Text.Encoding.UTF8
                ' If several rows match, the last one read wins. With none, the empty string set
                ' at the start is returned, as it is on any failure.
                While dr.Read
                    TextoXml = Enc.GetString(CType(dr.Item("Arquivo"), Byte()))
                End While
            End Using

        Catch ex As Exception
        Finally
            Try
                If Not Me.ClAcesso.TransacaoEstaAtiva Then
                    Me.ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim obj As New CytanexControleErros.ControleErro
                obj.ErroOcorrido("BeltaRex", "ADOCabecalhoNFe", ex.Message, StrSql, "Retorna_XML")
            End Try
        End Try
        Return TextoXml
    End Function

End Class
End Namespace
