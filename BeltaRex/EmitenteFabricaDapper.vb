' Reads issuer records for the factory edition from the fixed table EMPRESAS and maps each row
' into an Emitente. RecuperaDadosEmitente runs the query with Dapper on the stored connection and
' transaction and passes the rows to CriaLista. On failure, either method logs through
' ControleErro, raises ErroOcorrido and returns Nothing.
Imports BeltaRex.Percistencia
Imports System.Data.SqlClient
Imports CytanexControleErros
Imports Dapper

Public Class EmitenteFabricaDapper
    Inherits AdoBase
    Implements IEmitente
    Public Event ErroOcorrido(Descricao As String)
    ''' <summary>
    ''' These are held so that Dapper's Query extension runs inside the caller's transaction.
    ''' </summary>
    Dim _conn As SqlConnection
    Dim _trans As SqlTransaction
    Public Sub New(ByVal conn As SqlConnection, ByVal trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function

    Private Function CriaLista(ByVal dados As IEnumerable(Of Object)) As List(Of Percistencia.Emitente)
        Dim lista As New List(Of Percistencia.Emitente)
        Try
            For Each row As Object In dados
                Dim Emi As New Percistencia.Emitente
                ' Most columns are read with ToString directly, so a null in any of them throws
                ' and the whole list is dropped. Only IE and cnac fall back to an empty string.
                Emi.Codigo = CLng(row.Codigo.ToString())
                Emi.Nome = row.RAZAO.ToString()
                Emi.CNPJ = row.CGC.ToString
                ' CPF is always set to eleven zeros.
                Emi.CPF = "00000000000"
                Emi.Bairro = row.BAIRRO.ToString
                Emi.CEP = row.CEP.ToString
                Emi.Estado = row.ESTADO.ToString
                Emi.Numero = row.numero.ToString
                Emi.Endereco = row.ENDERECO.ToString
                Emi.InscricaoEstaduas = If(row.IE, "").ToString
                Emi.Telefone = row.FONE.ToString
                Emi.Cidade = row.cidade.ToString
                Emi.InscricaoMunicipal = row.InscricaoMunicipal.ToString
                Emi.CNAC = If(row.cnac, "").ToString
                ' The null fallback only guards the numeric test: "3" gives 3, and an empty or
                ' non-numeric value gives 0.
                If IsNumeric(If(row.CRT, "").ToString) Then
                    Emi.CRT = CInt(row.CRT.ToString)
                Else
                    Emi.CRT = 0
                End If
                lista.Add(Emi)
            Next
        Catch ex As Exception
            ' One failing row makes the result Nothing rather than a partial list.
            lista = Nothing
            Dim erro As New ControleErro
            erro.ErroOcorrido("BeltaRex", "EmitenteFabricaDapper", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try

        Return lista
    End Function
    Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim lista As New List(Of Percistencia.Emitente)
        Try
            Dim Query As String = "Select * from EMPRESAS"
            Dim Registros = Me._conn.Query(Of Object)(Query, Nothing, Me._trans).ToList()
            lista = CriaLista(Registros)
        Catch ex As Exception
            ' CriaLista returns Nothing itself without throwing, so this block reports query
            ' failures.
            lista = Nothing
            Dim erro As New ControleErro
            erro.ErroOcorrido("BeltaRex", "EmitenteFabricaDapper", ex.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try

        Return lista
    End Function

End Class
