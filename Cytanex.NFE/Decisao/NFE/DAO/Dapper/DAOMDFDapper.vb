' Stores MDF header rows and the next MDF number through AdoBase query helpers. Insere writes the
' columns from the MDF object's properties and returns the new identity. Atualiza and the Grava
' methods update by Codigo and return True when a row changed. Lista builds its WHERE clause from
' whichever filters are filled in. BuscaNumeroMDF and GravaNumeroMDF both work on the numeronota
' table: one reads the next number, the other stores a number.
Imports BeltaRex
Imports Dapper

Namespace Decisao.NFE.DAO.Dapper
Public Class DAOMDFDapper
    Inherits AdoBase

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub
    Public Sub New(nomeProjeto As String, sistemaImplementado As String)
        MyBase.New(nomeProjeto, sistemaImplementado)
    End Sub
    Public Function Insere(ByVal mdf As MDF) As Integer
        ' The batch ends with SELECT CAST(SCOPE_IDENTITY() as int), so the return value is the
        ' identity created by this insert; Codigo is not among the inserted columns. Property
        ' names on mdf must match the parameter names, including HoraViagrem as spelled.
        Return Me.ExecuteScalar(Of Integer)("INSERT INTO MDF (NumeroMDF,ChaveAcesso,Protocolo,Emissao,HoraEmissao,DataViagem,HoraViagrem,FormaEmissao,TipoEmitente,TipoTransportador,Modalidade,UFCarregamento,CodCidadeCarregamento,NomeCidadeCarregamento,UFDesCarregamento,CodCidadeDesCarregamento,NomeCidadeDesCarregamento,RNTRC,Placa,UFVeiculo,Tara,TipoRodado,TipoCarroceria,Motorista,CPF_CNPJ_Motorista,Status,Modelo,Serie,IBGECidadeCarregamento,IBGECidadeDesCarregamento) VALUES (@NumeroMDF,@ChaveAcesso,@Protocolo,@Emissao,@HoraEmissao,@DataViagem,@HoraViagrem,@FormaEmissao,@TipoEmitente,@TipoTransportador,@Modalidade,@UFCarregamento,@CodCidadeCarregamento,@NomeCidadeCarregamento,@UFDesCarregamento,@CodCidadeDesCarregamento,@NomeCidadeDesCarregamento,@RNTRC,@Placa,@UFVeiculo,@Tara,@TipoRodado,@TipoCarroceria,@Motorista,@CPF_CNPJ_Motorista,@Status,@Modelo,@Serie,@IBGECidadeCarregamento,@IBGECidadeDesCarregamento);SELECT CAST(SCOPE_IDENTITY() as int)", mdf)
    End Function

    Public Function Atualiza(ByVal mdf As MDF) As Boolean
        ' mdf.Codigo alone selects the row. A Codigo that matches no row returns False.
        Dim result = Me.Execute("UPDATE MDF SET NumeroMDF=@NumeroMDF,ChaveAcesso=@ChaveAcesso,Protocolo=@Protocolo,Emissao=@Emissao,HoraEmissao=@HoraEmissao,DataViagem=@DataViagem,HoraViagrem=@HoraViagrem,FormaEmissao=@FormaEmissao,TipoEmitente=@TipoEmitente,TipoTransportador=@TipoTransportador,Modalidade=@Modalidade,UFCarregamento=@UFCarregamento,CodCidadeCarregamento=@CodCidadeCarregamento,NomeCidadeCarregamento=@NomeCidadeCarregamento,UFDesCarregamento=@UFDesCarregamento,CodCidadeDesCarregamento=@CodCidadeDesCarregamento,NomeCidadeDesCarregamento=@NomeCidadeDesCarregamento,RNTRC=@RNTRC,Placa=@Placa,UFVeiculo=@UFVeiculo,Tara=@Tara,TipoRodado=@TipoRodado,TipoCarroceria=@TipoCarroceria,Motorista=@Motorista,CPF_CNPJ_Motorista=@CPF_CNPJ_Motorista,Status=@Status,Modelo=@Modelo,Serie=@Serie,IBGECidadeCarregamento=@IBGECidadeCarregamento,IBGECidadeDesCarregamento=@IBGECidadeDesCarregamento WHERE Codigo=@Codigo", mdf)
        Return result > 0
    End Function
    Public Function BuscaPorChaveAcesso(ByVal chaveAcesso As String) As MDF
        Dim parametros = New With {.ChaveAcesso = chaveAcesso}
        ' Returns Nothing when no MDF has this key.
        Return Me.QuerySingleOrDefault(Of MDF)("SELECT * FROM MDF WHERE ChaveAcesso = @ChaveAcesso", parametros)
    End Function
    Public Function BuscaPorCodigo(ByVal codigo As Long) As MDF
        Dim parametros = New With {.Codigo = codigo}
        Return Me.QuerySingleOrDefault(Of MDF)("SELECT * FROM MDF WHERE Codigo = @Codigo", parametros)
    End Function
    Public Function Lista(ByVal idNota As Integer, ByVal chave As String, ByVal emissaoI As String, ByVal emissaoF As String, ByVal cliente As String) As List(Of MDF)
        ' WHERE 1=1 lets every filter below be appended with AND, whichever ones apply.
        Dim query = "SELECT * FROM MDF (NOLOCK) WHERE 1=1"
        Dim parametros As New Dictionary(Of String, Object)

        ' An idNota of 0 or less skips the code filter.
        If idNota > 0 Then
            query += " AND Codigo = @Codigo"
            parametros.Add("@Codigo", idNota)
        End If

        ' Only a 44-character key becomes a filter; any other length, including empty, is ignored.
        ' chave, cliente, emissaoI and emissaoF must not be Nothing, because .Length is read
        ' directly.
        If chave.Length = 44 Then
            query += " AND ChaveAcesso = @ChaveAcesso"
            parametros.Add("@ChaveAcesso", chave)
        End If

        If cliente.Length > 0 Then
            query += " AND Cliente LIKE @Cliente"
            ' Wraps cliente in % signs so LIKE matches it anywhere in the column; for example,
            ' cliente ABC becomes the parameter %ABC%.
            parametros.Add("@Cliente", "%" + cliente + "%")
        End If

        ' The end date is tested only inside this block. A valid emissaoF with an empty or invalid
        ' emissaoI therefore adds no Emissao condition at all.
        If emissaoI.Length > 0 AndAlso IsDate(emissaoI) Then
            query += " AND Emissao >= @EmissaoI"
            parametros.Add("@EmissaoI", CDate(emissaoI))

            If emissaoF.Length > 0 AndAlso IsDate(emissaoF) Then
                query += " AND Emissao <= @EmissaoF"
                parametros.Add("@EmissaoF", CDate(emissaoF))
            End If
        End If
        query += " ORDER BY Codigo"
        Return Me.Query(Of MDF)(query, parametros).ToList
    End Function

    Public Function GravaChaveAcesso(ByVal idMDF As Integer, ByVal chave As String) As Boolean
        Dim parametros = New With {.ChaveAcesso = chave, .Codigo = idMDF}
        Dim result = Me.Execute("UPDATE MDF SET ChaveAcesso=@ChaveAcesso WHERE Codigo=@Codigo", parametros)
        Return result > 0
    End Function
    Public Function GravaStatus(ByVal idMDF As Integer, ByVal status As String) As Boolean
        Dim parametros = New With {.Status = status, .Codigo = idMDF}
        Dim result = Me.Execute("UPDATE MDF SET Status=@Status WHERE Codigo=@Codigo", parametros)
        Return result > 0
    End Function
    Public Function GravaProtocoloAutorizacao(ByVal idMDF As Integer, ByVal protocolo As String) As Boolean
        Dim parametros = New With {.Protocolo = protocolo, .Codigo = idMDF}
        Dim result = Me.Execute("UPDATE MDF SET Protocolo=@Protocolo WHERE Codigo=@Codigo", parametros)
        Return result > 0
    End Function
    Public Function BuscaNumeroMDF() As Integer
        ' Returns the highest numeroMDF in numeronota plus one, or 1 when the column is null or
        ' the table is empty. Nothing is written, so repeated calls return the same number until
        ' GravaNumeroMDF stores a higher one.
        Return Me.ExecuteScalar(Of Integer)("SELECT ISNULL(MAX(numeroMDF), 0) + 1 FROM numeronota", Nothing)
    End Function
    Public Function GravaNumeroMDF(ByVal numero As Integer) As Boolean
        Dim parametros = New With {.NumeroMDF = numero}
        ' There is no WHERE clause, so every row in numeronota receives the number. True means at
        ' least one row existed.
        Dim result = Me.Execute("UPDATE numeronota SET numeroMDF=@NumeroMDF", parametros)
        Return result > 0
    End Function

End Class
End Namespace
