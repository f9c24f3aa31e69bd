' Reads issuer (Emitente) records for the auto-parts edition from a table named empresa plus an
' optional suffix, and maps each row into an Emitente. RecuperaDadosEmitente builds the query,
' runs it with Dapper on the stored connection and transaction, and hands the rows to CriaLista.
' On failure, both methods log through ControleErro, raise ErroOcorrido with the message and
' return Nothing instead of a list, so callers must check for Nothing and may subscribe to the
' event.
Imports BeltaRex.Percistencia
Imports System.Data.SqlClient
Imports CytanexControleErros
Imports Dapper

Public Class EmitenteAutoPecasDapper
    Inherits AdoBase
    Implements IEmitente
    Public Event ErroOcorrido(Descricao As String)
    ''' <summary>
    ''' These are kept alongside the base class copies so that Dapper's Query extension can be
    ''' called with the same transaction.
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
                ' Codigo, RAZAO, CGC, BAIRRO and CEP are read with ToString directly, so a null in
                ' any of them throws. The later columns go through Convert.ToString, which turns
                ' null into an empty string.
                Emi.Codigo = CLng(row.Codigo.ToString())
                Emi.Nome = row.RAZAO.ToString()
                Emi.CNPJ = row.CGC.ToString
                Emi.CPF = "00000000000"
                Emi.Bairro = row.BAIRRO.ToString
                Emi.CEP = row.CEP.ToString
                Emi.Complemento = Convert.ToString(row.Complemento)
                Emi.Estado = Convert.ToString(row.ESTADO)
                Emi.Numero = Convert.ToString(row.numero)
                Emi.Endereco = Convert.ToString(row.ENDERECO)
                Emi.InscricaoEstaduas = Convert.ToString(row.InscricaoEstadual)
                Emi.Fax = Convert.ToString(row.Fax)
                Emi.Telefone = Convert.ToString(row.FONE)
                Emi.Cidade = Convert.ToString(row.cidade)
                Emi.InscricaoMunicipal = Convert.ToString(row.InscricaoMunicipal)

                Emi.CNAC = ""
                Emi.Responsavel = Convert.ToString(row.Responsavel)
                Emi.CodigoIndentificacaoConvenio = Convert.ToString(row.CodigoConvenio)
                Emi.CodigoIdentificacaoNaturezaOpercao = Convert.ToString(row.CodigoNaturezaInformacao)
                ' A blank or whitespace-only convention code or nature code is replaced with 3.
                If Emi.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    Emi.CodigoIndentificacaoConvenio = 3
                End If
                If Emi.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    Emi.CodigoIdentificacaoNaturezaOpercao = 3
                End If

                ' CRT becomes an integer only when it is numeric: "1" gives 1, while "" or "N"
                ' gives 0.
                If IsNumeric(Convert.ToString(row.CRT)) Then
                    Emi.CRT = CInt(Convert.ToString(row.CRT))
                Else
                    Emi.CRT = 0
                End If


                lista.Add(Emi)
            Next

        Catch ex As Exception
            ' One bad row discards the whole list.
            lista = Nothing
            Dim erro As New ControleErro
            erro.ErroOcorrido("BeltaRex", "EmitenteAutoPecasDapper", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try

        Return lista
    End Function
    Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim lista As New List(Of Percistencia.Emitente)
        Try
            ' Only the letters, digits and underscores of the suffix are kept, so "A-1" queries
            ' empresaA1 and Nothing queries empresa.
            Dim siglaSegura As String = New String(If(_Sigla, "").Where(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = "_"c).ToArray())
            Dim Query As String = "Select * from empresa" & siglaSegura
            Dim Registros = Me._conn.Query(Of Object)(Query, Nothing, Me._trans).ToList()
            lista = CriaLista(Registros)
        Catch ex As Exception
            ' CriaLista reports its own errors and returns Nothing without throwing, so this block
            ' handles query failures.
            lista = Nothing
            Dim erro As New ControleErro
            erro.ErroOcorrido("BeltaRex", "EmitenteAutoPecasDapper", ex.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try

        Return lista
    End Function


End Class
