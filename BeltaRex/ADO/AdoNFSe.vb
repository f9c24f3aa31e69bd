' Stores electronic service invoice records in the tblNFSe table and reads them back, building
' every statement as a literal SQL string. Salvar_NFSe chooses insert or update from the record's
' Id, while the status and cancellation methods rewrite only some columns of a row chosen by Id.
' Each method puts a new connection object into the shared ClAcesso field and gives it the global
' project name that the constructor sets. Text values are escaped and cut to fixed widths, and
' decimals get a dot separator, so values fit their columns and parse as numbers.
Imports AcessoDados
Imports AcessoDados.AcessoDadosST
Imports BeltaRex.Percistencia

Namespace ADO

    ''' <summary>
    ''' Only the first service in Lista_Servico is written to or read from a row, so each invoice
    ''' row holds one service's fields next to the header and the tax totals.
    ''' </summary>
    Public Class AdoNFSe

        ''' <summary>
        ''' Replaced by a new connection object at the start of every operation, so nothing carries
        ''' over between calls through this field.
        ''' </summary>
        Private ClAcesso As AcessoDadosST
        Private Afetados As Integer = 0

        ''' <summary>
        ''' The global is set only while it is still empty or when the argument is empty, so the
        ''' first non-empty name stays until an empty one clears it. For example, if Gl_NomeProjeto
        ''' is already "A", passing "B" leaves "A", but passing "" sets it to "".
        ''' </summary>
        Sub New(NomeProjeto As String, Sistema_Implementado As String)
            If String.IsNullOrEmpty(Gl_NomeProjeto) OrElse String.IsNullOrEmpty(NomeProjeto) Then Gl_NomeProjeto = NomeProjeto
            ' Only Nothing falls back to FENRAVAN. An empty string passes through and clears the
            ' global on the next line.
            If IsNothing(Sistema_Implementado) Then Sistema_Implementado = "FENRAVAN"
            If String.IsNullOrEmpty(Gl_SistemaImplementado) OrElse String.IsNullOrEmpty(Sistema_Implementado) Then Gl_SistemaImplementado = Sistema_Implementado
        End Sub

        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a quoted SQL literal; O'Neil
        ''' becomes O''Neil. Nothing becomes an empty string, so the column receives ''.
        ''' </summary>
        Private Function Texto_SQL(Valor As String) As String
            If Valor Is Nothing Then Return ""
            Return Valor.Replace("'", "''")
        End Function

        ''' <summary>
        ''' An Id of 0 marks a record that is not stored yet and leads to an insert; any other Id
        ''' updates that row. Exceptions from either path are caught here and 0 is returned, so
        ''' callers see 0 on failure; the insert path shows a message box before it rethrows.
        ''' </summary>
        Public Function Salvar_NFSe(List As NFSe) As Integer
            Dim Retorno As Integer = 0

            Try
                If List.Id = 0 Then
                    Retorno = Incluir_NFSe(List)
                Else
                    Retorno = Alterar_NFSe(List)
                End If
            Catch ex As Exception

            End Try

            Return Retorno
        End Function

        ''' <summary>
        ''' The column list and the value list must stay in the same order, so a new column has to
        ''' be added at the matching position in both.
        ''' </summary>
        Private Function Incluir_NFSe(List As NFSe) As Integer
            Dim Retorno As Integer = 0
            Try
                ClAcesso = GetClasseConexao()
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim Ssql As String = ""

                Ssql = "Insert into tblNFSe(NumeroDPS,NFSe,NFDs,Serie,Ambiente,Emissao,Hora,DataCompetencia,ChaveAcessoDPS,ChaveAcessoNFDs,"
                Ssql += "Status,Transmitida,DataHoraAutorizacao,CodCliente,NomeCliente,CodServico,Descricao,"
                Ssql += "cTribNac,xTribNac,cNBS,xNBS,cCLASStRIB,CSTIbsCbs,ValorServicos,AliqMunicipal,"
                Ssql += "RetemISS,PercISSRetido,ValorISSRetido,Total_Trib_Municipal,Total_Trib_Estadual,Total_Trib_Federal,"
                Ssql += "TotalNF,QRCode"
                Ssql += ")Values("

                ' Numeric and flag values are joined without quotes, so their string form has to
                ' be a valid SQL literal.
                Ssql += List.Numero & ","
                Ssql += List.Numero_NFSe & ","
                Ssql += List.Numero_NFD & ","
                Ssql += "'" & Texto_SQL(List.Serie) & "',"
                Ssql += List.TipoAmbiente & ","
                ' Dates are written as year-month-day whatever the current culture is, so the
                ' stored text does not depend on regional settings.
                Ssql += "'" & Format(List.Emissao, "yyyy-MM-dd") & "',"
                Ssql += "'" & Texto_SQL(List.Hora) & "',"
                Ssql += "'" & Format(List.DataCompetencia, "yyyy-MM-dd") & "',"
                ' Mid(value, 1, n) keeps at most the first n characters, so a 60-character key is
                ' cut to 50 before it is escaped.
                Ssql += "'" & Texto_SQL(Mid(List.ChaveAcesso_DPS, 1, 50)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.ChaveAcesso_Nacional, 1, 50)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Status, 1, 100)) & "',"
                Ssql += List.Transmitida & ","
                Ssql += "'" & Texto_SQL(Mid(List.DataHoraAutorizacao, 1, 50)) & "',"
                Ssql += List.Lista_Cliente.Codigo & ","
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Cliente.Nome, 1, 100)) & "',"
                ' Lista_Servico must hold at least one item, because only index 0 is read here.
                Ssql += List.Lista_Servico(0).CodServico & ","
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).Descricao, 1, 250)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).cTribNac, 1, 20)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).xTribNac, 1, 700)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).cNBS, 1, 20)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).xNBS, 1, 700)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).cCLASS_TRIB, 1, 10)) & "',"
                Ssql += "'" & Texto_SQL(Mid(List.Lista_Servico(0).CST_IBS_CBS, 1, 5)) & "',"
                ' Decimals are formatted with the current culture and then each comma becomes a
                ' dot. Under a comma-decimal culture 12,5 becomes 12.5, so SQL reads one number
                ' instead of two separate values.
                Ssql += List.Lista_Servico(0).ValorServicos.ToString.Replace(",", ".") & ","
                Ssql += List.AliqMunicipal.ToString.Replace(",", ".") & ","
                Ssql += List.RetemISS & ","
                Ssql += List.PercISSRetido.ToString.Replace(",", ".") & ","
                Ssql += List.ValorISSRetido.ToString.Replace(",", ".") & ","
                Ssql += List.Total_Trib_Municipal.ToString.Replace(",", ".") & ","
                Ssql += List.Total_Trib_Estadual.ToString.Replace(",", ".") & ","
                Ssql += List.Total_Trib_Federal.ToString.Replace(",", ".") & ","
                Ssql += List.TotalNF.ToString.Replace(",", ".") & ","
                Ssql += "'" & Texto_SQL(Mid(List.QrCode, 1, 300)) & "')"

                ' The value that Retorno holds after this call is what the method returns to
                ' Salvar_NFSe.
                ClAcesso.ExecutaSql(Ssql, True, Retorno, False)

            Catch ex As Exception
                ' The user sees the full exception before it is rethrown; Salvar_NFSe then catches
                ' it and returns 0.
                MsgBox($"Erro gerando incluindo o NFSe {vbNewLine}{ex.ToString}{vbNewLine}Acerte os erros encontrados e salve novamente")
                Throw
            End Try
            Return Retorno
        End Function

        ''' <summary>
        ''' Rewrites every stored column of the row with the matching Id, using the same truncation
        ''' widths as the insert so both paths store values the same way.
        ''' </summary>
        Private Function Alterar_NFSe(List As NFSe) As Integer
            Try
                ClAcesso = GetClasseConexao()
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim Ssql As String = ""

                Ssql = "Update tblNFSe set "

                Ssql += "NumeroDPS=" & List.Numero & ","
                Ssql += "NFSe=" & List.Numero_NFSe & ","
                Ssql += "NFDs=" & List.Numero_NFD & ","
                Ssql += "Serie='" & Texto_SQL(List.Serie) & "',"
                Ssql += "Ambiente=" & List.TipoAmbiente & ","
                Ssql += "Emissao='" & Format(List.Emissao, "yyyy-MM-dd") & "',"
                Ssql += "Hora='" & Texto_SQL(List.Hora) & "',"
                Ssql += "DataCompetencia='" & Format(List.DataCompetencia, "yyyy-MM-dd") & "',"
                Ssql += "ChaveAcessoDPS='" & Texto_SQL(Mid(List.ChaveAcesso_DPS, 1, 50)) & "',"
                Ssql += "ChaveAcessoNFDs='" & Texto_SQL(Mid(List.ChaveAcesso_Nacional, 1, 50)) & "',"
                Ssql += "Status='" & Texto_SQL(Mid(List.Status, 1, 100)) & "',"
                Ssql += "Transmitida=" & List.Transmitida & ","
                Ssql += "DataHoraAutorizacao='" & Texto_SQL(Mid(List.DataHoraAutorizacao, 1, 50)) & "',"
                Ssql += "CodCliente=" & List.Lista_Cliente.Codigo & ","
                Ssql += "NomeCliente='" & Texto_SQL(Mid(List.Lista_Cliente.Nome, 1, 100)) & "',"
                Ssql += "CodServico=" & List.Lista_Servico(0).CodServico & ","
                Ssql += "Descricao='" & Texto_SQL(Mid(List.Lista_Servico(0).Descricao, 1, 250)) & "',"
                Ssql += "cTribNac='" & Texto_SQL(Mid(List.Lista_Servico(0).cTribNac, 1, 20)) & "',"
                Ssql += "xTribNac='" & Texto_SQL(Mid(List.Lista_Servico(0).xTribNac, 1, 700)) & "',"
                Ssql += "cNBS='" & Texto_SQL(Mid(List.Lista_Servico(0).cNBS, 1, 20)) & "',"
                Ssql += "xNBS='" & Texto_SQL(Mid(List.Lista_Servico(0).xNBS, 1, 700)) & "',"
                Ssql += "cCLASStRIB='" & Texto_SQL(Mid(List.Lista_Servico(0).cCLASS_TRIB, 1, 10)) & "',"
                Ssql += "CSTIbsCbs='" & Texto_SQL(Mid(List.Lista_Servico(0).CST_IBS_CBS, 1, 5)) & "',"
                Ssql += "ValorServicos=" & List.Lista_Servico(0).ValorServicos.ToString.Replace(",", ".") & ","
                Ssql += "AliqMunicipal=" & List.AliqMunicipal.ToString.Replace(",", ".") & ","
                Ssql += "RetemISS=" & List.RetemISS & ","
                Ssql += "PercISSRetido=" & List.PercISSRetido.ToString.Replace(",", ".") & ","
                Ssql += "ValorISSRetido=" & List.ValorISSRetido.ToString.Replace(",", ".") & ","
                Ssql += "Total_Trib_Municipal=" & List.Total_Trib_Municipal.ToString.Replace(",", ".") & ","
                Ssql += "Total_Trib_Estadual=" & List.Total_Trib_Estadual.ToString.Replace(",", ".") & ","
                Ssql += "Total_Trib_Federal=" & List.Total_Trib_Federal.ToString.Replace(",", ".") & ","
                Ssql += "TotalNF=" & List.TotalNF.ToString.Replace(",", ".") & ","
                Ssql += "QRCode='" & Texto_SQL(Mid(List.QrCode, 1, 300)) & "'"

                ' The number of affected rows is not checked, so if no row has this Id nothing
                ' changes and the Id is still returned.
                Ssql += " where Id=" & List.Id
                ClAcesso.ExecutaSql(Ssql, False)
            Catch ex As Exception
                Throw
            End Try
            ' The caller's Id is returned when the update completes.
            Return List.Id
        End Function

        ''' <summary>
        ''' Updates only the numbers and the transmission result (keys, status, authorization and QR
        ''' code); client, service and tax columns stay as they are. Returns True only when
        ''' ExecutaSql reports a non-zero count, and any exception gives False.
        ''' </summary>
        Public Function Atualiza_Status_NFSe(List As NFSe) As Boolean
            Dim Retorno As Boolean = False
            Try
                ClAcesso = GetClasseConexao()
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim Ssql As String = ""

                Ssql = "Update tblNFSe set "

                Ssql += "NumeroDPS=" & List.Numero & ","

                ' The NFD and NFSe numbers are written only when IsNumeric accepts them; otherwise
                ' the stored numbers are kept.
                If IsNumeric(List.Numero_NFD) Then Ssql += "NFDs=" & List.Numero_NFD & ","
                If IsNumeric(List.Numero_NFSe) Then Ssql += "NFSe=" & List.Numero_NFSe & ","

                Ssql += "ChaveAcessoDPS='" & Texto_SQL(Mid(List.ChaveAcesso_DPS, 1, 50)) & "',"
                Ssql += "ChaveAcessoNFDs='" & Texto_SQL(Mid(List.ChaveAcesso_Nacional, 1, 50)) & "',"
                Ssql += "Status='" & Texto_SQL(Mid(List.Status, 1, 100)) & "',"
                Ssql += "Transmitida=" & List.Transmitida & ","
                Ssql += "DataHoraAutorizacao='" & Texto_SQL(Mid(List.DataHoraAutorizacao, 1, 50)) & "',"
                Ssql += "QRCode='" & Texto_SQL(Mid(List.QrCode, 1, 300)) & "'"

                Ssql += " where Id=" & List.Id

                Dim n As Integer = ClAcesso.ExecutaSql(Ssql, False)
                If n <> 0 Then Retorno = True
            Catch ex As Exception

            End Try
            Return Retorno
        End Function

        ''' <summary>
        ''' Sets only the cancellation protocol, cut to 100 characters. Returns True when ExecutaSql
        ''' reports a non-zero count, and False otherwise or on any exception.
        ''' </summary>
        Public Function Atualiza_Protocolo_Cancelamento_NFSe(Id As Integer, Protocolo As String) As Boolean
            Dim Retorno As Boolean = False
            Try
                ClAcesso = GetClasseConexao()
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim Ssql As String = ""

                Ssql = "Update tblNFSe set "

                Ssql += "Protocolo_Cancelamento='" & Texto_SQL(Mid(Protocolo, 1, 100)) & "'"

                Ssql += " where Id=" & Id

                Dim n As Integer = ClAcesso.ExecutaSql(Ssql, False)
                If n <> 0 Then Retorno = True
            Catch ex As Exception

            End Try
            Return Retorno
        End Function

        ''' <summary>
        ''' Returns summary rows for a listing. A filter is added only when it is given: a number
        ''' above 0, or both date strings non-empty. Both date strings must not be Nothing, because
        ''' their Length is read.
        ''' </summary>
        Public Function Pesquisar_Cabecalho_NFSe(NumeroDPS As Integer, Numero_NFSe As Integer, EmissaoI As String, EmissaoF As String) As List(Of NFSe_Cabecalho)
            Dim Lista As New List(Of NFSe_Cabecalho)

            Try
                ClAcesso = GetClasseConexao(False)
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim xProvider As String = ClAcesso.StringAcesso
                Dim Ssql As String = ""
                Dim Sw As String = ""

                Ssql = "select Id,NumeroDPS,NFSe,Emissao,Status,ChaveAcessoNFDs,NomeCliente,TotalNF"
                Ssql += " From tblNFSe"

                If NumeroDPS > 0 Then
                    ' The first filter opens the WHERE clause and later ones are joined with AND,
                    ' so any combination of filters gives valid SQL.
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    Sw += "NumeroDPS=" & NumeroDPS
                End If

                If Numero_NFSe > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    Sw += "NFSe=" & Numero_NFSe

                End If

                ' And (not AndAlso) reads both lengths. A date range is applied only when both
                ' bounds are present; if only one is given, dates are ignored.
                If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    ' A connection string that contains OLEDB gets #-delimited date literals, and
                    ' other connections get quoted strings. The escaped slash in the format keeps
                    ' a literal slash whatever the culture's date separator is, so the result is
                    ' always month/day/year.
                    If xProvider.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        ' CDate parses the input with the current culture, so the strings must be
                        ' dates in that culture's format.
                        Sw += "(Emissao between #" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "# and #" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "#)"
                    Else
                        Sw += "(Emissao between '" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "' and '" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "')"
                    End If
                End If

                Ssql &= Sw
                Dim DR As IDataReader = ClAcesso.ObtemDataRead(Ssql, False)
                Dim Obj As New NFSe_Cabecalho
                ' A new object is created for each row because the list keeps references; reusing
                ' one instance would make every entry show the last row.
                Do While DR.Read
                    Obj = New NFSe_Cabecalho
                    Obj.Id = DR("Id")
                    Obj.Numero = DR("NumeroDPS")
                    Obj.Numero_NFSe = DR("NFSe")
                    Obj.Emissao = DR("Emissao")
                    Obj.Status = DR("Status").ToString
                    Obj.ChaveAcesso = DR("ChaveAcessoNFDs").ToString
                    Obj.Cliente = DR("NomeCliente").ToString
                    Obj.TotalNF = DR("TotalNF")

                    Lista.Add(Obj)
                Loop
                DR.Close()
                ' Results are sorted by DPS number, highest first, after reading instead of in the
                ' SQL.
                Lista.Sort(Function(P1, P2) P2.Numero.CompareTo(P1.Numero))
            Catch ex As Exception
                Throw
            End Try

            Return Lista
        End Function

        ''' <summary>
        ''' Uses the same filter building as Pesquisar_Cabecalho_NFSe plus an Id filter; with every
        ''' filter at 0 or empty it returns all rows. Each row becomes a full NFSe with one client
        ''' and one service.
        ''' </summary>
        Public Function Pesquisar_NFSe_Completo(Id As Integer, NumeroDPS As Integer, Numero_NFSe As Integer, EmissaoI As String, EmissaoF As String) As List(Of NFSe)
            Dim Lista As New List(Of NFSe)

            Try
                ClAcesso = GetClasseConexao(False)
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim xProvider As String = ClAcesso.StringAcesso
                Dim Ssql As String = ""
                Dim Sw As String = ""

                Ssql = "select * From tblNFSe "

                If Id > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    Sw += "Id=" & Id
                End If

                If NumeroDPS > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    Sw += "NumeroDPS=" & NumeroDPS
                End If

                If Numero_NFSe > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    Sw += "NFSe=" & Numero_NFSe

                End If

                If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                    If Sw.Length = 0 Then Sw = " where " Else Sw += " and "
                    If xProvider.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        Sw += "(Emissao between #" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "# and #" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "#)"
                    Else
                        Sw += "(Emissao between '" & Format(CDate(EmissaoI), "MM\/dd\/yyyy") & "' and '" & Format(CDate(EmissaoF), "MM\/dd\/yyyy") & "')"
                    End If
                End If

                Ssql &= Sw
                Dim DR As IDataReader = ClAcesso.ObtemDataRead(Ssql, False)
                Dim Obj As New NFSe
                Do While DR.Read
                    Obj = New NFSe
                    Obj.Id = DR("Id")
                    Obj.Numero = DR("NumeroDPS")
                    Obj.Numero_NFSe = DR("NFSe")
                    Obj.Numero_NFD = DR("NFDs")
                    Obj.Emissao = DR("Emissao")
                    Obj.DataCompetencia = DR("DataCompetencia")
                    Obj.Hora = DR("Hora").ToString
                    Obj.Status = DR("Status").ToString
                    Obj.Serie = DR("Serie").ToString
                    Obj.ChaveAcesso_DPS = DR("ChaveAcessoDPS").ToString
                    Obj.ChaveAcesso_Nacional = DR("ChaveAcessoNFDs").ToString
                    ' These columns are assigned through implicit conversion, so a DBNull here
                    ' throws, while the ToString columns turn DBNull into empty text.
                    Obj.TipoAmbiente = DR("Ambiente")
                    Obj.Transmitida = DR("Transmitida")
                    Obj.DataHoraAutorizacao = DR("DataHoraAutorizacao").ToString

                    Obj.Lista_Cliente = New Cliente
                    Obj.Lista_Cliente.Codigo = CInt(DR("CodCliente"))
                    Obj.Lista_Cliente.Nome = DR("NomeCLiente").ToString

                    ' The single stored service is rebuilt as a one-item list, and ValorLiquido
                    ' gets the same value as ValorServicos because no separate column is read for
                    ' it.
                    Obj.Lista_Servico = New List(Of NFSe_Servicos)
                    Dim objS As New NFSe_Servicos
                    objS.CodServico = DR("CodServico")
                    objS.Descricao = DR("Descricao").ToString
                    objS.cTribNac = DR("cTribNac").ToString
                    objS.xTribNac = DR("xTribNac").ToString
                    objS.cNBS = DR("cNBS").ToString
                    objS.xNBS = DR("xNBS").ToString
                    objS.cCLASS_TRIB = DR("cCLASStRIB").ToString
                    objS.CST_IBS_CBS = DR("CSTIbsCbs").ToString
                    objS.ValorServicos = DR("ValorServicos")
                    objS.ValorLiquido = DR("ValorServicos")
                    Obj.Lista_Servico.Add(objS)

                    Obj.RetemISS = DR("RetemISS")
                    Obj.PercISSRetido = DR("PercISSRetido")
                    Obj.AliqMunicipal = DR("AliqMunicipal")
                    Obj.ValorISSRetido = DR("ValorISSRetido")

                    Obj.Total_Trib_Municipal = DR("Total_Trib_Municipal")
                    Obj.Total_Trib_Estadual = DR("Total_Trib_Estadual")
                    Obj.Total_Trib_Federal = DR("Total_Trib_Federal")

                    Obj.TotalNF = DR("TotalNF")

                    Obj.QrCode = DR("QRCode").ToString

                    Lista.Add(Obj)
                Loop
                DR.Close()
            Catch ex As Exception
                Throw
            End Try

            Return Lista
        End Function

        ''' <summary>
        ''' Marks the row as cancelled in one statement: the protocol (cut to 100 characters), a
        ''' fixed status text, Cancelado=1 and the authorization text, which is not truncated.
        ''' Returns True on a non-zero count, and False otherwise or on any exception.
        ''' </summary>
        Public Function Atualiza_Cancelamento_NFSe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
            Dim Retorno As Boolean = False
            Try
                ClAcesso = GetClasseConexao()
                ClAcesso.NomeProjeto = Gl_NomeProjeto
                Dim Ssql As String = ""

                Ssql = "Update tblNFSe set "

                Ssql += "Protocolo_Cancelamento='" & Texto_SQL(Mid(Protocolo, 1, 100)) & "',"
                Ssql += "Status='Autorizado o uso do MDF-e - Cancelado',"
                Ssql += "Cancelado=1,"
                Ssql += "Autorizacao_Cancelamento='" & Texto_SQL(DataAutorizacao) & "'"

                Ssql += " where Id=" & Id

                Dim n As Integer = ClAcesso.ExecutaSql(Ssql, False)
                If n <> 0 Then Retorno = True
            Catch ex As Exception

            End Try
            Return Retorno
        End Function

    End Class
End Namespace
