' Turns query results into lists of Cliente objects, as a data-access class built on AdoBase that
' fulfils the Icliente contract over a SQL Server connection and an optional transaction. The
' constructor hands the connection and transaction to AdoBase and also keeps its own references.
' CriaLista copies each incoming Cliente into a new one, keeping only the fields that the chosen
' flag calls for.
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia
Imports AcessoDados
Imports Dapper
Partial Public Class ClienteQualatorDapper
    Inherits AdoBase
    Implements Icliente
    ''' <summary>
    ''' References to the same connection and transaction that were passed to the base constructor.
    ''' </summary>
    Dim _conn As SqlConnection
    Dim _trans As SqlTransaction

    Public Sub New(ByVal conn As SqlConnection, ByVal trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub


    ''' <summary>
    ''' Returns new Cliente instances rather than the input objects, so only the selected fields are
    ''' carried over. If both flags are passed, LcCabecalho wins.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Cliente), Optional ByVal LcCabecalho As Boolean = False, Optional ByVal LcDadosCupom As Boolean = False) As List(Of Cliente)
        Dim lista As New List(Of Cliente)
        Try
            For Each item As Cliente In dados
                Dim cliente As New Cliente
                ' Header mode: with LcCabecalho=True, LcDadosCupom=True, only Codigo and Nome are
                ' filled and every other field stays at its default.
                If LcCabecalho Then
                    cliente.Codigo = item.Codigo
                    cliente.Nome = item.Nome
                ElseIf LcDadosCupom Then
                    cliente.Codigo = item.Codigo
                    cliente.Nome = item.Nome
                    cliente.CNPJ = item.CNPJ
                    cliente.CPF = item.CPF
                    cliente.Bairro = item.Bairro
                    cliente.CEP = item.CEP
                    cliente.Estado = item.Estado
                    cliente.Numero = item.Numero
                    cliente.Complemento = item.Complemento
                    cliente.Endereco = item.Endereco
                    cliente.Cidade = item.Cidade
                    cliente.Juridico = item.Juridico
                    cliente.Fisico = item.Fisico

                Else
                    ' Default mode copies contact and registration data, but not Juridico or
                    ' Fisico.
                    cliente.Codigo = item.Codigo
                    cliente.Nome = item.Nome
                    cliente.CNPJ = item.CNPJ
                    cliente.CPF = item.CPF
                    cliente.Bairro = item.Bairro
                    cliente.CEP = item.CEP
                    cliente.Estado = item.Estado
                    cliente.Numero = item.Numero
                    cliente.Complemento = item.Complemento
                    cliente.Endereco = item.Endereco
                    cliente.Cidade = item.Cidade
                    cliente.InscricaoEstadual = item.InscricaoEstadual
                    cliente.rg = item.rg
                    cliente.Fone1 = item.Fone1
                    cliente.Fone2 = item.Fone2
                    cliente.Fax = item.Fax
                    cliente.Email = item.Email
                    cliente.Ativo = item.Ativo
                    cliente.contato = item.contato
                    cliente.Fantasia = item.Fantasia
                    cliente.CodCidade = item.CodCidade
                End If
                lista.Add(cliente)
            Next
        Catch ex As Exception

        End Try
        ' If dados is Nothing or a copy throws, the exception is discarded and the clients added
        ' so far, possibly none, are returned.
        Return lista
    End Function
End Class
