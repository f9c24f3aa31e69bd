' Searches and adds sellers in the Alid200 table for the IVendedor contract: by numeric code, by
' name prefix, or all rows. Each search opens an AcessoDadosST through InciciaAcessoBase inside
' Using, fills a DataSet from its SELECT and turns the first table into Vendedor objects with
' CriaLista. IncluirVendedor inserts a row and then reuses PesquisaVendedor_Nome to report a code.
' Search failures are logged through TratamentoErro and returned as Nothing, so callers must tell
' Nothing (error) from an empty list (no match).
Imports AcessoDados

Public Class VendedorAutoPecas
    Implements IVendedor

    ''' <summary>
    ''' Backing field of NomeProjeto. Because it is Public, it can also be set directly, bypassing
    ''' the property, and no method of this class reads it.
    ''' </summary>
    Public _Nomeprojeto As String


    Public Property NomeProjeto As String
        Get
            Return _Nomeprojeto
        End Get
        Set(ByVal value As String)
            _Nomeprojeto = value
        End Set
    End Property



    ''' <summary>
    ''' Returns the AcessoDadosST produced by IniciaBase(Nothing), which each search disposes
    ''' through Using. On an exception the error is logged and the function ends without a Return,
    ''' yielding Nothing. The caller's next call on that Nothing throws NullReferenceException,
    ''' which lands in the caller's own Catch.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Try
            Return IniciaBase(Nothing)
        Catch ex As Exception
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "ClienteSelvinix.InciciaAcessoBase" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try
    End Function

    ''' <summary>
    ''' Maps the rows of the first table, in order, to Vendedor objects; an empty table gives an
    ''' empty list. Any failure discards the rows already read and returns Nothing. For example, a
    ''' DBNull CODIGO reads as "", which makes CLng throw.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Vendedor)
        Dim LsRetorno As New List(Of Vendedor)
        Try
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim tabela As DataRow = Dr.Tables(0).Rows(i)
                Dim ItemVendedor As New Vendedor
                ItemVendedor.Codigo = CLng(tabela("CODIGO").ToString())
                ItemVendedor.Nome = tabela("NOME").ToString
                Dim Saldo As String = 0
                If Saldo.Length = 0 Then
                    Saldo = 0
                End If
                ItemVendedor.Comissao = CSng(Saldo)
                LsRetorno.Add(ItemVendedor)
                tabela = Nothing
            Next

        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VendedorFenravan.PCrialista" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try

        Return LsRetorno
    End Function


    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor

    End Function

    ''' <summary>
    ''' CODIGO is compared as a number: Codigo 15 builds "where CODIGO=15". The result is the mapped
    ''' rows, an empty list when nothing matches, or Nothing when connecting, querying or mapping
    ''' fails.
    ''' </summary>
    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim LsRetorno As New List(Of Vendedor)
        Try
            Dim SqlBusca As String = "Select * from Alid200 where CODIGO=" & Codigo


            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                Using DrCliente As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrCliente)
                    DrCliente.Dispose()
                End Using
            End Using

        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFenravan.PesquisaVendedor_Codigo" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim LsRetorno As New List(Of Vendedor)
        Try
            ' This is a prefix match. The name is uppercased and each single quote doubled so it
            ' stays inside the SQL literal: "d'avila" becomes like'D''AVILA%'. A Nothing Nome
            ' throws at ToUpper, so the method returns Nothing.
            Dim SqlBusca As String = "Select * from Alid200 where NOME like'" & Nome.ToUpper.Replace("'", "''") & "%'"
            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                Using DrCliente As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrCliente)
                    DrCliente.Dispose()
                End Using
            End Using
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFenravan.PesquisaVendedor_Nome" + vbCr
            If linhas.Length > 1 Then Erro.LinhaErro = CInt(Val(linhas(1)))
            Erro.ProcessaErro()
        End Try
        Return LsRetorno
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim LsRetorno As New List(Of Vendedor)
        Try
            Dim SqlBusca As String = "Select * from Alid200 order by NOME"
            Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
                Using DrCliente As DataSet = ClAcesso.ObtemDataset(SqlBusca, "")
                    LsRetorno = CriaLista(DrCliente)
                End Using
            End Using
        Catch ex As Exception
            LsRetorno = Nothing
            Dim Erro As TratamentoErro
            Erro = TratamentoErro.IniciaControleErro()
            Dim linhas() As String
            linhas = Split(ex.ToString.ToUpper, "LINE", -1)
            Erro.DescricaoErro = ex.ToString() + vbCr + vbCr
            Erro.Metodo = "VededorFenravan.PesquisaVendedor_Todos" + vbCr
            Erro.ProcessaErro()
        End Try
        Return LsRetorno
    End Function

    ''' <summary>
    ''' Inserts a row with only NOME and Ativo, leaving CODIGO to the database, then searches for
    ''' the name again to obtain a code. It returns 0 when ExecutaSql reports no affected rows.
    ''' There is no Try here, so a failure in the insert, including a Nothing connection from
    ''' InciciaAcessoBase, reaches the caller.
    ''' </summary>
    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor
        Dim CodigoRetorno As Integer = 0
        Dim SqlInsert As String = "Insert into Alid200 (NOME,Ativo) values("
        ' Nome "O'Neil" produces values('O''Neil',-1). The name is stored with its case unchanged,
        ' while the follow-up search uppercases it.
        SqlInsert = SqlInsert & "'" & Nome.Replace("'", "''") & "',-1" & ")"
        Dim QtdRegistrosAfetados As Short = 0
        Using ClAcesso As AcessoDadosST = InciciaAcessoBase()
            QtdRegistrosAfetados = ClAcesso.ExecutaSql(SqlInsert)
        End Using
        If QtdRegistrosAfetados <> 0 Then
            ' The returned code is the highest code among the rows this prefix search yields.
            Dim ListaVendedor As List(Of Vendedor) = PesquisaVendedor_Nome(Nome)
            ' A failed search returns Nothing and an empty one skips the loop; either way
            ' CodigoRetorno stays 0.
            If ListaVendedor IsNot Nothing AndAlso ListaVendedor.Count > 0 Then
                For Each Item As Vendedor In ListaVendedor
                    ' Codigo is Long but the result is Integer, so a code above Integer.MaxValue
                    ' raises OverflowException here.
                    If Item.Codigo > CodigoRetorno Then CodigoRetorno = Item.Codigo
                Next
            End If
        Else
            CodigoRetorno = 0
        End If
        Return CodigoRetorno
    End Function
End Class
