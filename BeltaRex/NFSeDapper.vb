' Maps NFSe objects to and from rows of tblNFSe through Dapper, using the connection and
' transaction given to the AdoBase base class. Salvar_NFSe picks insert or update by whether Id is
' zero. The status and cancellation methods rewrite only a subset of columns on an existing row,
' and the two search methods build an optional WHERE clause and map each result row back into
' objects. A row holds a single service, so only the first item of Lista_Servico is saved, and a
' read gives back a one-item list. Every method catches its own exceptions, stores the message in
' Erro and reports it to ControleErro.
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports Dapper
Imports System.Data
Public Class NFSeDapper
    Inherits AdoBase
    Implements IDisposable
    ''' <summary>
    ''' Set by the Dispose overloads; nothing in this class reads it for any other purpose.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ''' <summary>
    ''' Holds the message of the most recent exception caught by any method. Only the constructor
    ''' and the catch blocks write it, so after a later success it still holds the earlier failure's
    ''' text.
    ''' </summary>
    Private _Erro As String
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' The connection and transaction are handed to AdoBase, and every Query and Execute call in
    ''' this class runs on them, so all writes share the caller's transaction.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
        _Erro = ""
    End Sub
    ''' <summary>
    ''' Returns the new row id on insert, or Lista.Id on update. An insert failure is rethrown by
    ''' Incluir_NFSe and ends here as 0. An update failure is rethrown by Alterar_NFSe and also
    ''' ends here as 0.
    ''' </summary>
    Public Function Salvar_NFSe(ByVal Lista As NFSe) As Integer
        ' Preset so the catch block leaves 0 as the result when Incluir_NFSe or Alterar_NFSe
        ' throws.
        Salvar_NFSe = 0
        Try
            ' Id is 0 only for a record not yet saved; any other value is treated as an existing
            ' row key, even if no row has that id.
            If Lista.Id = 0 Then
                Salvar_NFSe = Incluir_NFSe(Lista)
            Else
                Salvar_NFSe = Alterar_NFSe(Lista)
            End If
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Salvar_NFSe")
        End Try
    End Function
    Private Function Incluir_NFSe(ByVal Lista As NFSe) As Integer
        ' Default result if the query returns no row, since FirstOrDefault on an empty Integer
        ' sequence yields 0.
        Incluir_NFSe = 0
        Try
            ' Id is not listed because the table assigns it, and Protocolo_Cancelamento, Cancelado
            ' and Autorizacao_Cancelamento are left out because only the cancellation methods set
            ' them.
            Dim SQL As String = "Insert into tblNFSe(NumeroDPS,NFSe,NFDs,Serie,Ambiente,Emissao,Hora,DataCompetencia,ChaveAcessoDPS,ChaveAcessoNFDs,Status,Transmitida,DataHoraAutorizacao,CodCliente,NomeCliente,CodServico,Descricao,cTribNac,xTribNac,cNBS,xNBS,cCLASStRIB,CSTIbsCbs,ValorServicos,AliqMunicipal,RetemISS,PercISSRetido,ValorISSRetido,Total_Trib_Municipal,Total_Trib_Estadual,Total_Trib_Federal,TotalNF,QRCode) " &
                    "Values(@NumeroDPS,@NFSe,@NFDs,@Serie,@Ambiente,@Emissao,@Hora,@DataCompetencia,@ChaveAcessoDPS,@ChaveAcessoNFDs,@Status,@Transmitida,@DataHoraAutorizacao,@CodCliente,@NomeCliente,@CodServico,@Descricao,@cTribNac,@xTribNac,@cNBS,@xNBS,@cCLASStRIB,@CSTIbsCbs,@ValorServicos,@AliqMunicipal,@RetemISS,@PercISSRetido,@ValorISSRetido,@Total_Trib_Municipal,@Total_Trib_Estadual,@Total_Trib_Federal,@TotalNF,@QRCode)"

            Dim p As New DynamicParameters()
            p.Add("@NumeroDPS", Lista.Numero)
            p.Add("@NFSe", Lista.Numero_NFSe)
            p.Add("@NFDs", Lista.Numero_NFD)
            p.Add("@Serie", Lista.Serie)
            p.Add("@Ambiente", Lista.TipoAmbiente)
            ' Dates are sent as year-month-day text with zero-padded parts, so the value does not
            ' depend on the machine's regional date format.
            p.Add("@Emissao", Format(Lista.Emissao, "yyyy-MM-dd"))
            p.Add("@Hora", Lista.Hora)
            p.Add("@DataCompetencia", Format(Lista.DataCompetencia, "yyyy-MM-dd"))
            ' Mid(text, 1, n) keeps at most the first n characters, so a 60-character key is cut
            ' to 50 and a 40-character key passes unchanged. The other Mid calls apply the same
            ' caps to their columns.
            p.Add("@ChaveAcessoDPS", Mid(Lista.ChaveAcesso_DPS, 1, 50))
            p.Add("@ChaveAcessoNFDs", Mid(Lista.ChaveAcesso_Nacional, 1, 50))
            p.Add("@Status", Mid(Lista.Status, 1, 100))
            p.Add("@Transmitida", Lista.Transmitida)
            p.Add("@DataHoraAutorizacao", Mid(Lista.DataHoraAutorizacao, 1, 50))
            ' Lista_Cliente must be set; a Nothing value throws here, which is caught and
            ' rethrown.
            p.Add("@CodCliente", Lista.Lista_Cliente.Codigo)
            p.Add("@NomeCliente", Mid(Lista.Lista_Cliente.Nome, 1, 100))
            ' Only item 0 of Lista_Servico is stored, so the list must hold at least one service;
            ' an empty list throws ArgumentOutOfRangeException, and any further items are ignored.
            p.Add("@CodServico", Lista.Lista_Servico.Item(0).CodServico)
            p.Add("@Descricao", Mid(Lista.Lista_Servico.Item(0).Descricao, 1, 250))
            p.Add("@cTribNac", Mid(Lista.Lista_Servico.Item(0).cTribNac, 1, 20))
            p.Add("@xTribNac", Mid(Lista.Lista_Servico.Item(0).xTribNac, 1, 700))
            p.Add("@cNBS", Mid(Lista.Lista_Servico.Item(0).cNBS, 1, 20))
            p.Add("@xNBS", Mid(Lista.Lista_Servico.Item(0).xNBS, 1, 700))
            p.Add("@cCLASStRIB", Mid(Lista.Lista_Servico.Item(0).cCLASS_TRIB, 1, 10))
            p.Add("@CSTIbsCbs", Mid(Lista.Lista_Servico.Item(0).CST_IBS_CBS, 1, 5))
            p.Add("@ValorServicos", Lista.Lista_Servico.Item(0).ValorServicos)
            p.Add("@AliqMunicipal", Lista.AliqMunicipal)
            p.Add("@RetemISS", Lista.RetemISS)
            p.Add("@PercISSRetido", Lista.PercISSRetido)
            p.Add("@ValorISSRetido", Lista.ValorISSRetido)
            p.Add("@Total_Trib_Municipal", Lista.Total_Trib_Municipal)
            p.Add("@Total_Trib_Estadual", Lista.Total_Trib_Estadual)
            p.Add("@Total_Trib_Federal", Lista.Total_Trib_Federal)
            p.Add("@TotalNF", Lista.TotalNF)
            p.Add("@QRCode", Mid(Lista.QrCode, 1, 300))

            ' The identity is selected in the same batch as the insert.
            ' SCOPE_IDENTITY returns the identity created in the current scope, which is the id of
            ' this insert.
            Incluir_NFSe = Query(Of Integer)(SQL & ";select cast(SCOPE_IDENTITY() as int)", p).FirstOrDefault
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Incluir_NFSe")
            ' Rethrowing lets Salvar_NFSe log the error a second time and return 0 instead of a
            ' partial id.
            Throw
        End Try
    End Function
    Private Function Alterar_NFSe(ByVal Lista As NFSe) As Integer
        Dim SQL As String
        Try
            ' Writes every column that Incluir_NFSe writes, keyed by Id, so the whole row is
            ' replaced with the object's current values, including the first service and the
            ' client.
            SQL = "Update tblNFSe set NumeroDPS=@NumeroDPS,NFSe=@NFSe,NFDs=@NFDs,Serie=@Serie,Ambiente=@Ambiente,Emissao=@Emissao,Hora=@Hora,DataCompetencia=@DataCompetencia,ChaveAcessoDPS=@ChaveAcessoDPS,ChaveAcessoNFDs=@ChaveAcessoNFDs,Status=@Status,Transmitida=@Transmitida,DataHoraAutorizacao=@DataHoraAutorizacao,CodCliente=@CodCliente,NomeCliente=@NomeCliente,CodServico=@CodServico,Descricao=@Descricao,cTribNac=@cTribNac,xTribNac=@xTribNac,cNBS=@cNBS,xNBS=@xNBS,cCLASStRIB=@cCLASStRIB,CSTIbsCbs=@CSTIbsCbs,ValorServicos=@ValorServicos,AliqMunicipal=@AliqMunicipal,RetemISS=@RetemISS,PercISSRetido=@PercISSRetido,ValorISSRetido=@ValorISSRetido,Total_Trib_Municipal=@Total_Trib_Municipal,Total_Trib_Estadual=@Total_Trib_Estadual,Total_Trib_Federal=@Total_Trib_Federal,TotalNF=@TotalNF,QRCode=@QRCode where Id=@Id"
            Dim p As New DynamicParameters()
            p.Add("@NumeroDPS", Lista.Numero)
            p.Add("@NFSe", Lista.Numero_NFSe)
            p.Add("@NFDs", Lista.Numero_NFD)
            p.Add("@Serie", Lista.Serie)
            p.Add("@Ambiente", Lista.TipoAmbiente)
            p.Add("@Emissao", Format(Lista.Emissao, "yyyy-MM-dd"))
            p.Add("@Hora", Lista.Hora)
            p.Add("@DataCompetencia", Format(Lista.DataCompetencia, "yyyy-MM-dd"))
            p.Add("@ChaveAcessoDPS", Mid(Lista.ChaveAcesso_DPS, 1, 50))
            p.Add("@ChaveAcessoNFDs", Mid(Lista.ChaveAcesso_Nacional, 1, 50))
            p.Add("@Status", Mid(Lista.Status, 1, 100))
            p.Add("@Transmitida", Lista.Transmitida)
            p.Add("@DataHoraAutorizacao", Mid(Lista.DataHoraAutorizacao, 1, 50))
            p.Add("@CodCliente", Lista.Lista_Cliente.Codigo)
            p.Add("@NomeCliente", Mid(Lista.Lista_Cliente.Nome, 1, 100))
            p.Add("@CodServico", Lista.Lista_Servico.Item(0).CodServico)
            p.Add("@Descricao", Mid(Lista.Lista_Servico.Item(0).Descricao, 1, 250))
            p.Add("@cTribNac", Mid(Lista.Lista_Servico.Item(0).cTribNac, 1, 20))
            p.Add("@xTribNac", Mid(Lista.Lista_Servico.Item(0).xTribNac, 1, 700))
            p.Add("@cNBS", Mid(Lista.Lista_Servico.Item(0).cNBS, 1, 20))
            p.Add("@xNBS", Mid(Lista.Lista_Servico.Item(0).xNBS, 1, 700))
            p.Add("@cCLASStRIB", Mid(Lista.Lista_Servico.Item(0).cCLASS_TRIB, 1, 10))
            p.Add("@CSTIbsCbs", Mid(Lista.Lista_Servico.Item(0).CST_IBS_CBS, 1, 5))
            p.Add("@ValorServicos", Lista.Lista_Servico.Item(0).ValorServicos)
            p.Add("@AliqMunicipal", Lista.AliqMunicipal)
            p.Add("@RetemISS", Lista.RetemISS)
            p.Add("@PercISSRetido", Lista.PercISSRetido)
            p.Add("@ValorISSRetido", Lista.ValorISSRetido)
            p.Add("@Total_Trib_Municipal", Lista.Total_Trib_Municipal)
            p.Add("@Total_Trib_Estadual", Lista.Total_Trib_Estadual)
            p.Add("@Total_Trib_Federal", Lista.Total_Trib_Federal)
            p.Add("@TotalNF", Lista.TotalNF)
            p.Add("@QRCode", Mid(Lista.QrCode, 1, 300))
            ' An Id that matches no row raises no error here, so the method still returns
            ' Lista.Id.
            p.Add("@Id", Lista.Id)
            ' The value returned by Execute is discarded; success is judged only by the absence of
            ' an exception.
            Execute(SQL, p)
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Alterar_NFSe")
            Throw
        End Try
        ' Reached only on success. A failure is rethrown, so Salvar_NFSe returns 0.
        Return Lista.Id
    End Function
    ''' <summary>
    ''' Refreshes only the transmission fields of an existing row (numbers, keys, status, flags,
    ''' timestamp and QR code) and leaves the client, service and totals untouched. The result is
    ''' False when an exception is caught.
    ''' </summary>
    Public Function Atualiza_Status_NFSe(ByVal Lista As NFSe) As Boolean
        Atualiza_Status_NFSe = False
        Try
            ' NumeroDPS is always set, so it opens the SET list and each optional column below can
            ' be appended with a leading comma.
            Dim SQL As String = "Update tblNFSe set NumeroDPS=@NumeroDPS"
            Dim p As New DynamicParameters()
            p.Add("@NumeroDPS", Lista.Numero)

            ' A number that is empty or not numeric leaves the stored NFDs value as it is. For
            ' example "" skips the column, while "123" overwrites it. The NFSe check below works
            ' the same way.
            If IsNumeric(Lista.Numero_NFD) Then
                SQL += ",NFDs=@NFDs"
                p.Add("@NFDs", Lista.Numero_NFD)
            End If
            If IsNumeric(Lista.Numero_NFSe) Then
                SQL += ",NFSe=@NFSe"
                p.Add("@NFSe", Lista.Numero_NFSe)
            End If

            ' Appended after the optional columns so the WHERE clause ends the statement whatever
            ' was added before it.
            SQL += ",ChaveAcessoDPS=@ChaveAcessoDPS,ChaveAcessoNFDs=@ChaveAcessoNFDs,Status=@Status,Transmitida=@Transmitida,DataHoraAutorizacao=@DataHoraAutorizacao,QRCode=@QRCode where Id=@Id"
            p.Add("@ChaveAcessoDPS", Mid(Lista.ChaveAcesso_DPS, 1, 50))
            p.Add("@ChaveAcessoNFDs", Mid(Lista.ChaveAcesso_Nacional, 1, 50))
            p.Add("@Status", Mid(Lista.Status, 1, 100))
            p.Add("@Transmitida", Lista.Transmitida)
            p.Add("@DataHoraAutorizacao", Mid(Lista.DataHoraAutorizacao, 1, 50))
            p.Add("@QRCode", Mid(Lista.QrCode, 1, 300))
            p.Add("@Id", Lista.Id)
            ' The Execute result is converted to Boolean on assignment.
            Atualiza_Status_NFSe = Execute(SQL, p)
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Atualiza_Status_NFSe")
        End Try
    End Function
    ''' <summary>
    ''' Stores only the cancellation protocol, capped at 100 characters, and leaves the status and
    ''' cancel flag unchanged.
    ''' </summary>
    Public Function Atualiza_Protocolo_Cancelamento_NFSe(Id As Integer, Protocolo As String) As Boolean
        Atualiza_Protocolo_Cancelamento_NFSe = False
        Try
            Dim SQL As String = "Update tblNFSe set Protocolo_Cancelamento=@Protocolo where Id=@Id"
            ' The anonymous object's property names, Protocolo and Id, must match the @ names in
            ' the SQL, because Dapper binds parameters by name.
            Atualiza_Protocolo_Cancelamento_NFSe = Execute(SQL, New With {.Protocolo = Mid(Protocolo, 1, 100), .Id = Id})
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Atualiza_Protocolo_Cancelamento_NFSe")
        End Try
    End Function
    Public Function Atualiza_Cancelamento_NFSe(Id As Integer, Protocolo As String, DataAutorizacao As String) As Boolean
        Atualiza_Cancelamento_NFSe = False
        Try
            ' Sets the protocol, a fixed status text, Cancelado=1 and the authorization value in
            ' one statement, so the row never shows a partial cancellation.
            Dim SQL As String = "Update tblNFSe set Protocolo_Cancelamento=@Protocolo,Status='Autorizado o uso do MDF-e - Cancelado',Cancelado=1,Autorizacao_Cancelamento=@DataAutorizacao where Id=@Id"
            Dim Dp = New With {
                .Protocolo = Mid(Protocolo, 1, 100),
                .DataAutorizacao = DataAutorizacao,
                .Id = Id
                }
            ' DataAutorizacao is passed as received, without the length cap applied to Protocolo.
            Atualiza_Cancelamento_NFSe = Execute(SQL, Dp)
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Atualiza_Cancelamento_NFSe")
        End Try
    End Function

    ''' <summary>
    ''' Returns summary rows matching every filter given, sorted by Numero in descending order. When
    ''' an exception occurs the list may be empty or partly filled.
    ''' </summary>
    Public Function Pesquisar_Cabecalho_NFSe(NumeroDPS As Integer, Numero_NFSe As Integer, EmissaoI As String, EmissaoF As String) As List(Of NFSe_Cabecalho)
        Pesquisar_Cabecalho_NFSe = New List(Of NFSe_Cabecalho)
        Try
            ' Only the columns that are mapped below are selected, which keeps this lighter than
            ' Pesquisar_NFSe_Completo.
            Dim SQL As String = "select Id,NumeroDPS,NFSe,Emissao,Status,ChaveAcessoNFDs,NomeCliente,TotalNF From tblNFSe"
            Dim Where As String = ""
            Dim p As New DynamicParameters()
            ' Each filter adds " where " if it is the first condition and " and " otherwise. With
            ' NumeroDPS=10, Numero_NFSe=0 and both dates given, the result is " where
            ' NumeroDPS=@NumeroDPS and (Emissao between @EmissaoI and @EmissaoF)". A value of zero
            ' or less disables that filter.
            If NumeroDPS > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "NumeroDPS=@NumeroDPS"
                p.Add("@NumeroDPS", NumeroDPS)
            End If
            If Numero_NFSe > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "NFSe=@NFSe"
                p.Add("@NFSe", Numero_NFSe)
            End If
            ' The range applies only when both bounds are non-empty, so one bound alone is
            ' ignored. Both strings must not be Nothing, because And evaluates both Length calls.
            ' BETWEEN includes both end dates.
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "(Emissao between @EmissaoI and @EmissaoF)"
                ' CDate parses with the current culture; text it cannot parse throws before the
                ' query runs, and the method returns an empty list.
                p.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                p.Add("@EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
            End If
            ' With no filters Where stays empty and the whole table is returned.
            SQL += Where
            Dim retorno As IEnumerable(Of IDictionary(Of String, Object)) = Query(Of IDictionary(Of String, Object))(SQL, p)

            For Each c In retorno
                Dim NF As New NFSe_Cabecalho
                ' These columns are assigned directly, with implicit conversion, while the text
                ' columns go through UtilNFe.GetValorString.
                NF.Id = c.Item("Id")
                NF.Numero = c.Item("NumeroDPS")
                NF.Numero_NFSe = c.Item("NFSe")
                NF.Emissao = c.Item("Emissao")
                NF.Status = UtilNFe.GetValorString(c, "Status")
                NF.ChaveAcesso = UtilNFe.GetValorString(c, "ChaveAcessoNFDs")
                NF.Cliente = UtilNFe.GetValorString(c, "NomeCliente")
                NF.TotalNF = c.Item("TotalNF")
                Pesquisar_Cabecalho_NFSe.Add(NF)
            Next
            ' The SQL has no ORDER BY, so order is set here: Numero values 7, 12 and 10 come out
            ' as 12, 10, 7.
            Pesquisar_Cabecalho_NFSe.Sort(Function(P1, P2) P2.Numero.CompareTo(P1.Numero))
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Pesquisar_Cabecalho_NFSe")
        End Try
    End Function
    ''' <summary>
    ''' Builds the same optional filters as Pesquisar_Cabecalho_NFSe, plus Id, and rebuilds a full
    ''' NFSe for each row. The results are not sorted.
    ''' </summary>
    Public Function Pesquisar_NFSe_Completo(Id As Integer, NumeroDPS As Integer, Numero_NFSe As Integer, EmissaoI As String, EmissaoF As String) As List(Of NFSe)
        Pesquisar_NFSe_Completo = New List(Of NFSe)
        Try
            Dim SQL As String = "select * From tblNFSe "
            Dim Where As String = ""
            Dim p As New DynamicParameters()
            ' Passing an Id with the other filters set to zero or empty fetches a single record,
            ' which gives Alterar_NFSe a full object to edit.
            If Id > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "Id=@Id"
                p.Add("@Id", Id)
            End If
            If NumeroDPS > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "NumeroDPS=@NumeroDPS"
                p.Add("@NumeroDPS", NumeroDPS)
            End If
            If Numero_NFSe > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "NFSe=@NFSe"
                p.Add("@NFSe", Numero_NFSe)
            End If
            If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                If Where.Length = 0 Then
                    Where = " where "
                Else
                    Where += " and "
                End If
                Where += "(Emissao between @EmissaoI and @EmissaoF)"
                p.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                p.Add("@EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
            End If
            ' The base string already ends in a space, so with a filter the SQL has two spaces
            ' before "where", which the database accepts.
            SQL += Where
            Dim retorno As IEnumerable(Of IDictionary(Of String, Object)) = Query(Of IDictionary(Of String, Object))(SQL, p)


            ' Each row becomes a new NFSe with a new Cliente and a service list, mirroring the
            ' columns that Incluir_NFSe writes.
            For Each c In retorno
                Dim NF As New NFSe
                NF.Id = c.Item("Id")
                NF.Numero = c.Item("NumeroDPS")
                NF.Numero_NFSe = c.Item("NFSe")
                NF.Numero_NFD = c.Item("NFDs")
                NF.Emissao = c.Item("Emissao")
                NF.DataCompetencia = c.Item("DataCompetencia")
                NF.Hora = UtilNFe.GetValorString(c, "Hora")
                NF.Status = UtilNFe.GetValorString(c, "Status")
                NF.Serie = UtilNFe.GetValorString(c, "Serie")
                NF.ChaveAcesso_DPS = UtilNFe.GetValorString(c, "ChaveAcessoDPS")
                NF.ChaveAcesso_Nacional = UtilNFe.GetValorString(c, "ChaveAcessoNFDs")
                NF.TipoAmbiente = c.Item("Ambiente")
                NF.Transmitida = c.Item("Transmitida")
                NF.DataHoraAutorizacao = UtilNFe.GetValorString(c, "DataHoraAutorizacao")
                NF.Lista_Cliente = New Cliente
                ' CodCliente is converted to Integer and then to String, so a stored 42 becomes
                ' "42".
                NF.Lista_Cliente.Codigo = CStr(CInt(c.Item("CodCliente")))
                NF.Lista_Cliente.Nome = UtilNFe.GetValorString(c, "NomeCLiente")

                ' The list always has exactly one service, since a row stores only one.
                NF.Lista_Servico = New List(Of NFSe_Servicos)
                Dim s As New NFSe_Servicos
                s.CodServico = c.Item("CodServico")
                s.Descricao = UtilNFe.GetValorString(c, "Descricao")
                s.cTribNac = UtilNFe.GetValorString(c, "cTribNac")
                s.xTribNac = UtilNFe.GetValorString(c, "xTribNac")
                s.cNBS = UtilNFe.GetValorString(c, "cNBS")
                s.xNBS = UtilNFe.GetValorString(c, "xNBS")
                s.cCLASS_TRIB = UtilNFe.GetValorString(c, "cCLASStRIB")
                s.CST_IBS_CBS = UtilNFe.GetValorString(c, "CSTIbsCbs")
                s.ValorServicos = c.Item("ValorServicos")
                ' Only ValorServicos is stored, so ValorLiquido is filled from the same column and
                ' the two are equal after a read.
                s.ValorLiquido = c.Item("ValorServicos")
                NF.Lista_Servico.Add(s)

                NF.RetemISS = c.Item("RetemISS")
                NF.PercISSRetido = c.Item("PercISSRetido")
                NF.AliqMunicipal = c.Item("AliqMunicipal")
                NF.ValorISSRetido = c.Item("ValorISSRetido")

                NF.Total_Trib_Municipal = c.Item("Total_Trib_Municipal")
                NF.Total_Trib_Estadual = c.Item("Total_Trib_Estadual")
                NF.Total_Trib_Federal = c.Item("Total_Trib_Federal")
                NF.TotalNF = c.Item("TotalNF")
                NF.QrCode = UtilNFe.GetValorString(c, "QRCode")

                ' The object is added only after all fields are mapped, so a conversion failure on
                ' a row leaves that row out and ends the loop.
                Pesquisar_NFSe_Completo.Add(NF)
            Next
        Catch ex As Exception
            _Erro = ex.Message
            Dim CE As New ControleErro
            CE.ErroOcorrido("BeltaRex", "NFSeDapper", ex.Message, "", "Pesquisar_NFSe_Completo")
        End Try
    End Function

    ' IDisposable
    Protected Overridable Shadows Sub Dispose(disposing As Boolean)
        ' No resources are released here; the block only records that Dispose has run.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    ''' <summary>
    ''' Shadows hides any Dispose members with the same name in AdoBase, so calling Dispose through
    ''' a variable of this class type runs this method, not the base class's.
    ''' </summary>
    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

End Class
