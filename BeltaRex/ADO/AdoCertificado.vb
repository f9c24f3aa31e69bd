Imports AcessoDados
Imports AcessoDados.Utilitarios
Imports DecisaoControleErros
Namespace ADO
    ''' <summary>
    ''' Reads and writes rows of the Certificado table, with the table name given the constructor's
    ''' optional suffix. Each operation opens its own AcessoDadosST connection. Alterar, Excluir and
    ''' Lista catch errors and return False or an empty list, while Salvar and ExcluirPorCnpj let
    ''' exceptions reach the caller.
    ''' </summary>
    Public Class AdoCertificado
        Private ClAcesso As AcessoDadosST
        ''' <summary>
        ''' Row count from the most recent ExecutaSql call, shared by Alterar, Excluir, Salvar and
        ''' ExcluirPorCnpj; each one overwrites it before testing it against zero.
        ''' </summary>
        Private Afetados As Integer = 0
        ''' <summary>
        ''' Appended directly to the table name, so with Sigla "X" every statement targets
        ''' CertificadoX; an empty value means plain Certificado.
        ''' </summary>
        Private _Sigla As String = ""
        ''' <summary>
        ''' Set by Lista when its query throws. Salvar reads it right after calling Lista, because a
        ''' failed lookup and a CNPJ with no rows both return an empty list.
        ''' </summary>
        Private _FalhaLista As Boolean = False
        Protected ReadOnly GlNomeProjeto As String
        Protected ReadOnly SistemaImplementado As String
        Public Sub New(NomeProjeto As String, Sistema_Implementado As String, Optional Sigla As String = "")
            ' Blank arguments leave the shared UtilNFe values as they were, so an instance can
            ' reuse the project and system set by an earlier one; the readonly fields then copy
            ' whatever the shared values hold at this moment.
            If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
            If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
            _Sigla = Sigla
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row whose Id equals Certificado.ID, including Base64,
        ''' Senha and Thumbprint, so empty properties blank out stored values; returns True only
        ''' when at least one row changed.
        ''' </summary>
        Public Function Alterar(Certificado As Percistencia.Certificado) As Boolean
            Dim blRetorno As Boolean = False
            Dim Sql As String = ""
            Try

                Sql = "Update Certificado" & _Sigla & " set "
                Sql &= "CNPJ='" & Aspas(Certificado.CNPJ) & "',"
                Sql &= "Nome='" & Aspas(Certificado.Nome) & "',"
                Sql &= "Serie='" & Aspas(Certificado.Serie) & "',"
                Sql &= "Hora='" & Aspas(Certificado.Hora) & "',"
                Sql &= "CSC='" & Aspas(Certificado.CSC) & "',"
                Sql &= "Token='" & Aspas(Certificado.Token) & "',"
                Sql &= "Senha='" & Aspas(Certificado.Senha_Certificado) & "',"
                ' The backslashes make the slashes literal whatever the culture's date separator
                ' is; for example 5 March 2025 becomes #03/05/2025#.
                Sql &= "Vencimento=#" & Format(Certificado.Vencimento, "MM\/dd\/yyyy") & "#,"
                Sql &= "Base64='" & Aspas(Certificado.Base64) & "',"
                Sql &= "Thumbprint='" & Aspas(Certificado.Thumbprint) & "'"
                ' ID is numeric and goes in without quotes; an ID that matches no row gives
                ' Afetados 0 and a False return.
                Sql &= " Where Id=" & Certificado.ID
                Using ClAcesso As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
                    ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
                    ' The statement passes through AcertaSql with the connection's TipoBanco
                    ' before it runs; Excluir does not take this step.
                    Sql = UtilNFe.AcertaSql(Sql, ClAcesso.TipoBanco)
                    Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                    ClAcesso.Dispose()
                End Using

                If Afetados > 0 Then
                    blRetorno = True
                End If
            Catch ex As Exception
                ' Any failure is logged with the SQL text and the method name, and the method
                ' returns False instead of throwing.
                Dim clErro As New ControleErro
                clErro.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                    Sql, "Alterar")
            Finally
                Try
                    If ClAcesso IsNot Nothing Then
                        If ClAcesso.TransacaoEstaAtiva = False Then
                            ClAcesso.Dispose()
                        End If
                    End If
                Catch ex As Exception
                    Dim cl As New ControleErro
                    cl.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                    Sql, "Alterar")
                    blRetorno = False
                End Try

            End Try
            Return blRetorno
        End Function
        ''' <summary>
        ''' Deletes by primary key and returns True when at least one row went; errors are logged
        ''' and give False.
        ''' </summary>
        Public Function Excluir(ID As Integer) As Boolean
            Dim blRetorno As Boolean = False
            Dim Sql As String = ""
            Try
                Sql = "Delete from Certificado" & _Sigla

                Sql &= " Where Id=" & ID
                Using ClAcesso As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
                    ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
                    Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                    ClAcesso.Dispose()
                End Using

                If Afetados > 0 Then
                    blRetorno = True
                End If
            Catch ex As Exception
                Dim clErro As New ControleErro
                clErro.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                    Sql, "Excluir")
            Finally
                Try
                    If ClAcesso IsNot Nothing Then
                        If ClAcesso.TransacaoEstaAtiva = False Then
                            ClAcesso.Dispose()
                        End If
                    End If
                Catch ex As Exception
                    Dim cl As New ControleErro
                    cl.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                            Sql, "Excluir")
                    blRetorno = False
                End Try

            End Try
            Return blRetorno
        End Function

        ''' <summary>
        ''' Replaces every stored certificate of the same company root with the given one. It looks
        ''' up existing rows by CNPJ and copies missing secrets from the newest of them. It then
        ''' deletes those rows and inserts the new one in a single transaction, so a failed insert
        ''' leaves the old rows in place.
        ''' </summary>
        Public Function Salvar(Certificado As Percistencia.Certificado) As Boolean
            Dim blRetorno As Boolean = False
            Dim Sql As String = ""
            Dim AcessoSalvar As AcessoDadosST = Nothing
            Try
                ' Lista orders by Vencimento descending and matches only the first 8 CNPJ digits,
                ' so antigo(0) is the latest-expiring certificate of that company root.
                Dim antigo As List(Of Percistencia.Certificado) = Lista(Certificado.CNPJ)
                ' Without this check a failed lookup would look like no previous certificate, the
                ' old rows would not be deleted, and the CSC, Token and key data would not be
                ' inherited.
                If _FalhaLista Then
                    Throw New InvalidOperationException("Nao foi possivel consultar o certificado anterior para gravar o certificado.")
                End If
                If antigo.Count > 0 Then
                    HerdarDoAnterior(Certificado, antigo(0))
                End If

                AcessoSalvar = AcessoDadosST.GetClasseConexao(False)
                AcessoSalvar.NomeProjeto = UtilNFe.Gl_NomeProjeto
                ' Loads settings from the ConfigBanco configuration when the connection has no
                ' server yet, before TipoBanco is read on the following lines.
                If String.IsNullOrEmpty(AcessoSalvar.Servidor) Then AcessoSalvar.LerConfiguracao("ConfigBanco")
                ' On SQL Server the CNPJ is stored stripped, e.g. '12.345.678/0001-90' becomes
                ' '12345678000190'; other databases keep it as typed, only trimmed. The caller's
                ' object is changed too.
                Certificado.CNPJ = CnpjParaGravar(Certificado.CNPJ, AcessoSalvar.TipoBanco)
                Sql = UtilNFe.AcertaSql(MontarSqlInserir(Certificado, _Sigla), AcessoSalvar.TipoBanco)
                ' The delete and the insert both run inside this transaction; if it cannot start,
                ' nothing has been written yet and the exception text includes the connection's
                ' ErroOcorrido.
                If Not AcessoSalvar.IniciaTransacao Then
                    Throw New InvalidOperationException("Nao foi possivel iniciar a transacao para gravar o certificado. " & AcessoSalvar.ErroOcorrido)
                End If
                Try
                    If antigo.Count > 0 Then
                        ' Deletes by the 8-digit root, so rows for every branch of the same
                        ' company go, not only the exact CNPJ.
                        AcessoSalvar.ExecutaSql(UtilNFe.AcertaSql(MontarSqlExcluirPorCnpj(Certificado.CNPJ, _Sigla, AcessoSalvar.TipoBanco), AcessoSalvar.TipoBanco), False, 0, False)
                    End If
                    Afetados = AcessoSalvar.ExecutaSql(Sql, False, 0, False)
                    ' Commits only when the insert affected a row, and returns what
                    ' ExecutaComitTrans reports; zero rows rolls back, which also undoes the
                    ' earlier delete.
                    If Afetados > 0 Then
                        blRetorno = AcessoSalvar.ExecutaComitTrans
                    Else
                        AcessoSalvar.ExecutaRolBackTrans()
                    End If
                Catch
                    ' Any exception during the delete or insert rolls back and is rethrown, so
                    ' callers of Salvar must handle errors themselves.
                    AcessoSalvar.ExecutaRolBackTrans()
                    Throw
                End Try
            Finally
                ' Disposed on every path, including the throws that happen before the transaction
                ' starts.
                If AcessoSalvar IsNot Nothing Then AcessoSalvar.Dispose()
            End Try
            Return blRetorno
        End Function

        ''' <summary>
        ''' Deletes every row that shares the CNPJ's first 8 digits, outside any transaction, and
        ''' returns True when at least one row went. A CNPJ with fewer than 8 digits makes
        ''' MontarSqlExcluirPorCnpj throw ArgumentException, and nothing here catches it.
        ''' </summary>
        Public Function ExcluirPorCnpj(CNPJ As String) As Boolean
            Dim blRetorno As Boolean = False
            Using AcessoExcluirCert As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
                AcessoExcluirCert.NomeProjeto = UtilNFe.Gl_NomeProjeto
                If String.IsNullOrEmpty(AcessoExcluirCert.Servidor) Then AcessoExcluirCert.LerConfiguracao("ConfigBanco")
                Dim SqlExcluirCert As String = UtilNFe.AcertaSql(MontarSqlExcluirPorCnpj(CNPJ, _Sigla, AcessoExcluirCert.TipoBanco), AcessoExcluirCert.TipoBanco)
                Afetados = AcessoExcluirCert.ExecutaSql(SqlExcluirCert, False, 0, False)
                blRetorno = Afetados > 0
            End Using
            Return blRetorno
        End Function

        ''' <summary>
        ''' Fills gaps in the new certificate from the stored one. CSC and Token are copied
        ''' together, and only when the new CSC is empty. Base64, Thumbprint and the password are
        ''' copied only when both serials are non-blank and equal, ignoring case and surrounding
        ''' spaces, e.g. ' ab12 ' matches 'AB12'.
        ''' </summary>
        Public Shared Sub HerdarDoAnterior(novo As Percistencia.Certificado, antigo As Percistencia.Certificado)
            If String.IsNullOrEmpty(novo.CSC) Then
                novo.CSC = antigo.CSC
                novo.Token = antigo.Token
            End If
            Dim serieNova As String = If(novo.Serie, "").Trim
            Dim serieAntiga As String = If(antigo.Serie, "").Trim
            If serieNova.Length > 0 AndAlso String.Equals(serieNova, serieAntiga, StringComparison.OrdinalIgnoreCase) Then
                If String.IsNullOrEmpty(novo.Base64) Then novo.Base64 = antigo.Base64
                If String.IsNullOrEmpty(novo.Thumbprint) Then novo.Thumbprint = antigo.Thumbprint
                If String.IsNullOrEmpty(novo.Senha_Certificado) Then novo.Senha_Certificado = antigo.Senha_Certificado
            End If
        End Sub

        ''' <summary>
        ''' Builds the insert without an Id column, so the key comes from the database. The column
        ''' list must stay in step with the value order below, where Base64 comes before Vencimento.
        ''' </summary>
        Public Shared Function MontarSqlInserir(Certificado As Percistencia.Certificado, Sigla As String) As String
            Dim Sql As String = "Insert Into Certificado" & Sigla & "(CNPJ,Hora,Nome,Serie,CSC,Token,Senha,Base64,Vencimento,Thumbprint"
            Sql &= ")values("
            Sql &= "'" & Aspas(Certificado.CNPJ) & "',"
            Sql &= "'" & Aspas(Certificado.Hora) & "',"
            Sql &= "'" & Aspas(Certificado.Nome) & "',"
            Sql &= "'" & Aspas(Certificado.Serie) & "',"
            Sql &= "'" & Aspas(Certificado.CSC) & "',"
            Sql &= "'" & Aspas(Certificado.Token) & "',"
            Sql &= "'" & Aspas(Certificado.Senha_Certificado) & "',"
            Sql &= "'" & Aspas(Certificado.Base64) & "',"
            Sql &= "#" & Format(Certificado.Vencimento, "MM\/dd\/yyyy") & "#,"
            Sql &= "'" & Aspas(Certificado.Thumbprint) & "')"
            Return Sql
        End Function

        Public Shared Function MontarSqlExcluirPorCnpj(CNPJ As String, Sigla As String, TipoBanco As AcessoDadosST.TipodoBanco) As String
            ' Strips slash, dot, dash and spaces, e.g. '12.345.678/0001-90' gives
            ' '12345678000190'; Nothing is treated as empty.
            Dim digitos As String = If(CNPJ, "").Replace("/", "").Replace(".", "").Replace("-", "").Replace(" ", "").Trim
            ' A prefix shorter than 8 characters could match other companies, and empty input
            ' would match every row, so such input is refused.
            If digitos.Length < 8 Then
                Throw New ArgumentException("CNPJ invalido para excluir o certificado: " & CNPJ)
            End If
            ' The first 8 digits are the CNPJ root shared by a company's head office and branches;
            ' the example above gives '12345678'.
            Dim raiz As String = Aspas(Mid(digitos, 1, 8))
            Dim SqlCnpj As String = "Delete from Certificado" & Sigla & " Where "
            ' SQL Server compares the column directly because CnpjParaGravar stores bare
            ' characters there. Other databases may hold punctuated values, so there the column is
            ' stripped with nested replace before the LIKE.
            If TipoBanco = AcessoDadosST.TipodoBanco.SQlServer Then
                SqlCnpj &= "[CNPJ] like '" & raiz & "%'"
            Else
                SqlCnpj &= "replace(replace(replace(replace(CNPJ,' ',''),'-',''),'.',''),'/','') like '" & raiz & "%'"
            End If
            Return SqlCnpj
        End Function

        ''' <summary>
        ''' Only SQL Server gets the stripped, upper-cased form; other types keep the trimmed input,
        ''' which is why queries on them strip the column when they read.
        ''' </summary>
        Public Shared Function CnpjParaGravar(CNPJ As String, TipoBanco As AcessoDadosST.TipodoBanco) As String
            Dim valor As String = If(CNPJ, "").Trim
            If TipoBanco = AcessoDadosST.TipodoBanco.SQlServer Then
                valor = valor.Replace("/", "").Replace(".", "").Replace("-", "").Replace(" ", "").ToUpperInvariant
            End If
            Return valor
        End Function

        ''' <summary>
        ''' Doubles single quotes so a value stays inside its quoted literal, e.g. O'Brien becomes
        ''' O''Brien; Nothing becomes an empty string.
        ''' </summary>
        Private Shared Function Aspas(valor As String) As String
            Return If(valor, "").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Joins each non-empty filter with 'and', and with no filters returns every row, latest
        ''' expiry first. On failure it sets _FalhaLista, shows the exception and returns an empty
        ''' list.
        ''' </summary>
        Public Function Lista(Optional CNPJ As String = "", Optional Serie As String = "", Optional Nome As String = "", Optional Ativo As Boolean = False) As List(Of Percistencia.Certificado)
            Dim Objs As New List(Of Percistencia.Certificado)
            Dim Sql As String = ""
            ' Reset on every call so the flag describes only this call.
            _FalhaLista = False
            Try

                Dim SqlWhere As String = ""
                Using AcessoListarCert As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
                    AcessoListarCert.NomeProjeto = UtilNFe.Gl_NomeProjeto
                    If String.IsNullOrEmpty(AcessoListarCert.Servidor) Then AcessoListarCert.LerConfiguracao("ConfigBanco")
                    Sql = "Select * From Certificado" & _Sigla
                    ' CNPJ matching uses only the first 8 digits, as the delete does, so one
                    ' lookup returns the certificates of every branch of the company.
                    CNPJ = CNPJ.Replace("/", "").Replace(".", "").Replace("-", "").Replace(" ", "").Trim
                    If CNPJ.Length > 0 Then
                        If Not CNPJ Like "." Then CNPJ = ColocaPontoCnpj(CNPJ)
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        If AcessoListarCert.TipoBanco = AcessoDadosST.TipodoBanco.SQlServer Then
                            ' Mid returns fewer characters when the input is shorter, so a short
                            ' CNPJ widens the match, e.g. '123' matches any CNPJ that starts with
                            ' 123.
                            SqlWhere &= "[CNPJ] like '" & Aspas(Mid(CNPJ.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", ""), 1, 8)) & "%'"
                        Else
                            SqlWhere &= "replace(replace(replace(replace(CNPJ,' ',''),'-',''),'.',''),'/','') like '" & Aspas(Mid(CNPJ.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", ""), 1, 8)) & "%'"
                        End If
                    End If

                    ' Serie and Nome filter by exact equality, not by LIKE.
                    If Serie.Length > 0 Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Serie='" & Aspas(Serie) & "'"
                    End If

                    If Nome.Length > 0 Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Nome='" & Aspas(Nome) & "'"
                    End If

                    ' With Ativo, only certificates expiring today or later are kept; without it,
                    ' expired ones are included too.
                    If Ativo Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Vencimento >=#" & Format(Date.Today, "MM\/dd\/yyyy") & "#"

                    End If
                    Sql &= SqlWhere

                    ' Salvar relies on this order to inherit from the latest-expiring certificate.
                    Sql &= " Order by Vencimento desc"
                    Sql = UtilNFe.AcertaSql(Sql, AcessoListarCert.TipoBanco)
                    Using DR As IDataReader = AcessoListarCert.ObtemDataRead(Sql, False)
                        Objs = CriaLista(DR)
                        DR.Dispose()
                    End Using
                End Using
            Catch ex As Exception
                _FalhaLista = True
                MsgBox(ex.ToString)

            Finally
                Try
                    If ClAcesso IsNot Nothing Then
                        If ClAcesso.TransacaoEstaAtiva = False Then
                            ClAcesso.Dispose()
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(String.Format("Erro em Lista {0}", ex.ToString))
                    Dim cl As New ControleErro
                    cl.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                            Sql, "Lista")
                End Try

            End Try
            Return Objs
        End Function

        ''' <summary>
        ''' Maps each reader row to a new Certificado, with the Senha column filling
        ''' Senha_Certificado. A non-numeric ID becomes 0, and a Vencimento that is not a date
        ''' leaves the property unchanged. If reading fails partway, the error is shown and logged
        ''' and the rows read so far are returned.
        ''' </summary>
        Private Function CriaLista(ByVal DR As IDataReader) As List(Of Percistencia.Certificado)
            Dim Objs As New List(Of Percistencia.Certificado)
            Try

                Dim Obj As New Percistencia.Certificado
                While DR.Read
                    Obj = New Percistencia.Certificado

                    Obj.CNPJ = DR("CNPJ").ToString
                    Obj.Hora = DR("Hora").ToString
                    Obj.ID = CInt(IIf(IsNumeric(DR("ID")), DR("ID"), 0))
                    Obj.Nome = DR("Nome").ToString
                    Obj.Serie = DR("Serie").ToString
                    Obj.CSC = DR("CSC").ToString
                    Obj.Token = DR("Token").ToString
                    Obj.Senha_Certificado = DR("Senha").ToString
                    If Obj.Senha_Certificado Is Nothing Then Obj.Senha_Certificado = ""
                    Obj.Base64 = DR("Base64").ToString
                    If Obj.Base64 Is Nothing Then Obj.Base64 = ""
                    Obj.Thumbprint = DR("Thumbprint").ToString
                    If Obj.Thumbprint Is Nothing Then Obj.Thumbprint = ""
                    If IsDate(DR("Vencimento")) Then Obj.Vencimento = CDate(DR("Vencimento"))
                    Objs.Add(Obj)
                End While
            Catch ex As Exception
                MsgBox(String.Format("Erro Recuperando dados do certificado {0}", ex.ToString))
                Dim cl As New ControleErro
                cl.ErroOcorrido("BeltaRex", "AdoCertificado", ex.Message,
                                        "", "CriaLista")
            End Try

            Return Objs
        End Function

    End Class
End Namespace
