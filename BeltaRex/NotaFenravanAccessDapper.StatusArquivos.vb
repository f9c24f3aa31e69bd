' Reads and updates outgoing note records (NotaFiscalSaida) in an Access database through Dapper
' over OleDb, as part of a class that gets Connection and Transaction from AdoBase so every
' statement joins the current transaction. The update methods set the access key, status,
' protocol, event number or transmitted flag, locating the row by Codigo when it is positive and
' otherwise by ChaveAcesso. The search methods load List_Vendedor before querying and pass the
' rows to CriaLista, and they log failures through TratamentoErro before rethrowing.
' RecuperaArquivo drives GeraArquivo, which writes stored XML files from ArquivoXml to disk. The
' other methods handle schema configuration, commit, rollback and a column check.
Imports AcessoDados
Imports System.Data.OleDb
Imports Dapper
Imports DecisaoControleErros
Imports BeltaRex.Percistencia

Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal




    Public Function GravaChaveAcesso(Codigo As Long, chave As String) As Boolean Implements INotaFiscal.GravaChaveAcesso

        ' OleDb matches ? markers by position, not by name, so the values are listed in marker
        ' order: key first, then code. The result is True when at least one row changed.
        Dim sql As String = "UPDATE NotaFiscalSaida set ChaveAcesso=? where codigo=?"
        Return Connection.Execute(sql, New DynamicParameters(New With {.ChaveAcesso = chave, .Codigo = Codigo}), Transaction) > 0

    End Function

    ''' <summary>
    ''' With Codigo 0 or negative, the row is found by access key instead, so callers without a code
    ''' can still update the status.
    ''' </summary>
    Public Function GravaStatus(Codigo As Long, Status As String, chave As String) As Boolean Implements INotaFiscal.GravaStatus
        Dim sql As String = "UPDATE NotaFiscalSaida set status=?"
        Dim param As New DynamicParameters()

        param.Add("Status", Status)
        If Codigo > 0 Then
            sql += " where Codigo = ?"
            param.Add("Codigo", Codigo)
        Else
            sql += " where ChaveAcesso = ?"
            param.Add("ChaveAcesso", chave)
        End If
        ' This method opens a closed connection before running; the other update methods here run
        ' on the connection as they find it.
        If Connection.State <> ConnectionState.Open Then
            Connection.Open()
        End If

        Return Connection.Execute(sql, param, Transaction) > 0

    End Function

    Public Function GravaTransmitida(Codigo As Long) As Boolean Implements INotaFiscal.GravaTransmitida
        Dim sql As String = "UPDATE NotaFiscalSaida set transmitida=1 where codigo=?"
        Return Connection.Execute(sql, New DynamicParameters(New With {.Codigo = Codigo}), Transaction) > 0
    End Function

    ''' <summary>
    ''' Only the part of Modelo before the first "-" is compared, trimmed, so "55 - NFe" matches
    ''' Modelo "55". The serie argument takes no part in the query.
    ''' </summary>
    Public Function Pesquisa_NumeroNF(NumeroNota As Long, finalidade As String, serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_NumeroNF
        Dim retorno As New List(Of NotaFiscal)
        Try
            Dim arModelo As String() = Modelo.Split("-")
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim sql As String = "Select * from NotaFiscalSaida where codnota=? and tiponota='Nfe' and finalidadeEmissao=? and Modelo=?"
            Dim param As New DynamicParameters()

            ' The note number is bound as text, in the same order as the three markers: number,
            ' purpose, model.
            param.Add("NumeroNota", NumeroNota.ToString)
            param.Add("Finalidade", finalidade)
            param.Add("Modelo", arModelo(0).Trim)

            Dim Dados = Connection.Query(sql, param, Transaction, True)

            retorno = CriaLista(Dados)

        Catch ex As Exception
            retorno = Nothing

            Dim controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arDados() As String = Split(ex.ToString.ToUpper, "LINE")
            controle.DescricaoErro = ex.ToString + vbCr + vbCr
            controle.Metodo = "NotaFenravan.Pesquisa_Codigo" + vbCr
            controle.ProcessaErro()
            Throw New Exception("Ocorreu o seguinte erro Pesquisando a nota. " + vbCr + "Mesagem: " + ex.Message + vbCr + "Caminho:" + ex.StackTrace)
        End Try
        Return retorno
    End Function


    ''' <summary>
    ''' Same Codigo-or-key choice as GravaStatus; the protocol value must be added before the key
    ''' parameter to match the marker order.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(Codigo As Long, Protocolo As String, Chave As String) As Boolean Implements INotaFiscal.GravaProtocoloAutorizacao
        Dim sql As String = "UPDATE NotaFiscalSaida set ProtocoloNfe=?"
        Dim param As New DynamicParameters()

        param.Add("Protocolo", Protocolo)
        If Codigo > 0 Then
            sql += " where Codigo = ?"
            param.Add("Codigo", Codigo)
        Else
            sql += " where ChaveAcesso = ?"
            param.Add("ChaveAcesso", Chave)
        End If

        Return Connection.Execute(sql, param, Transaction) > 0


    End Function

    ''' <summary>
    ''' Stores the event number, choosing the row by Codigo when positive and otherwise by access
    ''' key.
    ''' </summary>
    Public Function GravaNumeroEvento(Codigo As Long, NumeroEvento As Integer, chave As String) As Boolean Implements INotaFiscal.GravaNumeroEvento
        Dim sql As String = "UPDATE NotaFiscalSaida set NumeroEvento=?"
        Dim param As New DynamicParameters()

        param.Add("NumeroEvento", NumeroEvento)
        If Codigo > 0 Then
            sql += " where Codigo = ?"
            param.Add("Codigo", Codigo)
        Else
            sql += " where ChaveAcesso = ?"
            param.Add("ChaveAcesso", chave)
        End If

        Return Connection.Execute(sql, param, Transaction) > 0
    End Function

    ''' <summary>
    ''' Counts every row in NotaFiscalSaida, with no filter on status or type.
    ''' </summary>
    Public Function TotalNotaEmitida() As Integer Implements INotaFiscal.TotalNotaEmitida
        Dim sql As String = "SELECT Count(NotaFiscalSaida.codigo) AS ContarDecodigo FROM NotaFiscalSaida;"
        Return Connection.ExecuteScalar(Of Integer)(sql, Nothing, Transaction)


    End Function


    Public Sub RecuperaArquivo(NumeroNFE As String, Pasta As String, AgrupaMes As Boolean) Implements INotaFiscal.RecuperaArquivo
        Try
            Dim sql As String = "Select * from ArquivoXml where nf=? order by codigo"
            ' One file is written per stored row, using its tipo. Any error stops the remaining
            ' files and is passed on to the caller.
            Dim Dados = Connection.Query(sql, New DynamicParameters(New With {.nf = NumeroNFE}), Transaction, True)

            For Each Item As IDictionary(Of String, Object) In Dados
                GeraArquivo(NumeroNFE, Pasta, Item("tipo").ToString, AgrupaMes)
            Next


        Catch ex As Exception
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Nothing is written when no note matches NumeroNFE, when no XML is stored for that tipo, or
    ''' when tipo is not 0, 1 or 2, because the path then still ends in "\". A non-numeric tipo
    ''' makes CDbl throw.
    ''' </summary>
    Public Sub GeraArquivo(NumeroNFE As String, Pasta As String, tipo As String, AgrupaMes As Boolean, Optional Evento As String = "")
        Dim vo As IDictionary(Of String, Object)
        Dim sql As String = "Select * from NotaFiscalSaida where codnota=?"
        vo = Connection.QueryFirstOrDefault(Of Object)(sql, New DynamicParameters(New With {.codnota = NumeroNFE}), Transaction)


        Dim ArquivoBin() As Byte
        sql = "Select Top 1 Arquivo From ArquivoXml where nf=? and tipo=?"
        ' The file bytes are read on a separate connection from ClAcesso.ConexaoBase, outside the
        ' class transaction, and it is disposed right after the read.
        Using ConexaoNova As OleDbConnection = ClAcesso.ConexaoBase
            ArquivoBin = ConexaoNova.ExecuteScalar(Of Byte())(sql, New DynamicParameters(New With {.nf = NumeroNFE, .tipo = tipo}))
        End Using

        If Not (vo Is Nothing) Then
            If Right(Pasta, 1) <> "\" Then
                Pasta += "\"
            End If
            ' When AgrupaMes is set, a subfolder named yyyyMM from the note's Emissao date is
            ' added and created if absent, so notes are grouped by month of emission.
            If AgrupaMes Then
                Pasta += Format(CDate(vo("Emissao").ToString), "yyyyMM")
                If Not System.IO.Directory.Exists(Pasta) Then
                    System.IO.Directory.CreateDirectory(Pasta)
                End If
                Pasta += "\"
            End If
            If CDbl(tipo) = 0 Then
                ' #, % and characters not allowed in file names are stripped from the client name so it cannot alter the path.
                Pasta = Pasta + NumeroNFE + " - " + LimpaNomeArquivo(vo("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "")) + ".XML"
            ElseIf CDbl(tipo) = 1 Then
                ' For a cancellation the name becomes, for note 123 and client "ACME", "123 -
                ' CANCELAMENTO -ACME.XML".
                Pasta = Pasta + NumeroNFE + " - CANCELAMENTO -" + LimpaNomeArquivo(vo("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "")) + ".XML"
            ElseIf CDbl(tipo) = 2 Then
                ' Evento goes into the correction-letter name, so several letters for one note get
                ' distinct files.
                Pasta = Pasta + NumeroNFE + " - CARTA CORRECAO " + Evento + " -" + LimpaNomeArquivo(vo("NomeCliente").ToString.Replace("#", "").Replace("%", "").Replace("/", "").Replace("\", "")) + ".XML"
            End If
        End If
        ' A trailing "\" means no file name was appended; this check keeps WriteAllBytes from
        ' being called on a folder path. An existing file with the same name is overwritten.
        If Not (vo Is Nothing) AndAlso Not (ArquivoBin Is Nothing) AndAlso Right(Pasta, 1) <> "\" Then
            Call System.IO.File.WriteAllBytes(Pasta, ArquivoBin)
        End If

    End Sub

    ''' <summary>
    ''' Removes every character the platform forbids in file names, so "A:B" becomes "AB".
    ''' </summary>
    Private Function LimpaNomeArquivo(Nome As String) As String
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            Nome = Nome.Replace(c.ToString, "")
        Next
        Return Nome
    End Function


    Public Function Pesquisa_Varios_Codigo(Codigos As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Varios_Codigo

        Dim retorno As New List(Of NotaFiscal)
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim ListaCodigos As New List(Of Long)
            ' Non-numeric and blank entries are skipped: "5, x, 12" gives codes 5 and 12, and an
            ' input with none returns an empty list without querying.
            For Each I As String In Codigos.Split(",")
                Dim Str As String = I.Trim
                If Str.Length > 0 AndAlso IsNumeric(Str) Then
                    ListaCodigos.Add(CLng(Str))
                End If
            Next
            If ListaCodigos.Count = 0 Then
                Return retorno
            End If

            Dim param As New DynamicParameters()
            Dim Lista As New List(Of String)
            ' One marker and one parameter per code, so two codes give "in (?,?)" bound as Codigo0
            ' and Codigo1 in order.
            For I As Integer = 0 To ListaCodigos.Count - 1
                Lista.Add("?")
                param.Add("Codigo" + CStr(I), ListaCodigos.Item(I))
            Next
            ' At least one valid code is present here, so the list is never empty.
            Dim sql As String = "Select * from NotaFiscalSaida where Codigo in (" + String.Join(",", Lista) + ")"

            Dim Dados = Connection.Query(sql, param, Transaction, True)


            retorno = CriaLista(Dados)

        Catch ex As Exception
            retorno = Nothing

            Dim controle As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arDados() As String = Split(ex.ToString.ToUpper, "LINE")
            controle.DescricaoErro = ex.ToString + vbCr + vbCr
            controle.Metodo = "NotaFenravan.Pesquisa_Codigo" + vbCr
            controle.ProcessaErro()
            Throw New Exception("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" + vbCr + "Mesagem: " + ex.Message + vbCr + "Caminho:" + ex.StackTrace)

        End Try
        Return retorno

    End Function
    ''' <summary>
    ''' Non-numeric input is treated as 0, so no delete runs and the result is False. The result is
    ''' True when at least one item row was removed. Values beyond the Integer range make CInt
    ''' throw.
    ''' </summary>
    Public Function ExcluiItensNfe(CodigoNfe As String) As Boolean Implements INotaFiscal.ExcluiItensNfe
        Dim ret As Boolean = False

        If Not IsNumeric(CodigoNfe) Then
            CodigoNfe = 0
        End If
        If CInt(CodigoNfe) > 0 Then
            Dim sql As String = "Delete from dadosNfSaida where codnota=?"
            ret = Connection.Execute(sql, New DynamicParameters(New With {.CodigoNfe = CInt(CodigoNfe)}), Transaction) <> 0
        End If

        Return ret


    End Function


    ''' <summary>
    ''' Writes the same path to both enderecoschema and localarquivoschema, updating every existing
    ''' row or inserting one when the table is empty.
    ''' </summary>
    Public Function Salva_Local_Schema(Local As String) As Boolean Implements INotaFiscal.Salva_Local_Schema
        Dim ret As Boolean = False
        Try
            Dim Sql = "Select enderecoschema from configuracaotransmissao"
            Dim Existe As Boolean = Connection.Query(Sql, Nothing, Transaction, True).ToList.Count > 0
            Dim Sql1 As String = ""
            If Existe Then
                Sql1 = "Update configuracaotransmissao set enderecoschema=?,localarquivoschema=?"
            Else
                Sql1 = "insert into configuracaotransmissao(enderecoschema,localarquivoschema)Values(?,?)"
            End If
            ret = Connection.Execute(Sql1, New DynamicParameters(New With {.Local1 = Local, .Local2 = Local}), Transaction) <> 0



            ' Returns True whenever the statement runs, even if no row changed; only an exception
            ' gives False.
            Return True
        Catch ex As Exception
            ret = False
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' Returns enderecoschema from the first row, or an empty string when there is no row, the
    ''' value is null, or the query fails.
    ''' </summary>
    Public Function Recupera_Local_Schema() As String Implements INotaFiscal.Recupera_Local_Schema
        Dim ret As String = ""

        Try
            Dim Sql = "Select enderecoschema from configuracaotransmissao"
            Dim LocalSchema As String = Connection.QueryFirstOrDefault(Of String)(Sql, Nothing, Transaction)
            If Not LocalSchema Is Nothing Then
                ret = LocalSchema
            End If


        Catch ex As Exception

        End Try


        Return ret

    End Function

    ''' <summary>
    ''' Delegates to the base class Commit so the interface can end the shared transaction.
    ''' </summary>
    Private Sub INotaFiscal_commit() Implements INotaFiscal.commit
        Commit()
    End Sub

    Private Sub INotaFiscal_rollback() Implements INotaFiscal.rollback
        Rollback()
    End Sub

    ''' <summary>
    ''' Passes a column-name-to-type map for dadosNfSaida to VerificadorCampos, asking for
    ''' BaseIbsCbs as money; more columns are added by adding entries to Campos.
    ''' </summary>
    Public Sub CriarCampos(lAcesso As AcessoDadosST) Implements INotaFiscal.CriarCampos
        Dim Campos As New Dictionary(Of String, String)
        Campos.Add("BaseIbsCbs", "money")

        VerificadorCampos.VerificaOuCriaMultiplosCampos(lAcesso, "dadosNfSaida", Campos)
    End Sub
End Class
