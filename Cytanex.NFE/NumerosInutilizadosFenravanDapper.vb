' Stores and lists records of invalidated number ranges in the numerosinutilizados table through
' Dapper, running each command on the connection and transaction given to the constructor. The
' insert and the query catch their own exceptions and signal failure as False or an empty list.
' NomeProjeto mirrors a project name kept in the shared BeltaRex.UtilNFe setting, and
' InciciaAcessoBase starts the shared base, reporting errors through TratamentoErro.
Imports Dapper
Imports BeltaRex

Public Class NumerosInutilizadosFenravanDapper
    Implements Inumerosinutilizados
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction

    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        Try
            Dim sql As String = "INSERT INTO numerosinutilizados (data, numeroinicio, numerofinal, justificativa, Protocolo, RespostaSefaz) VALUES (@data, @numeroinicio, @numerofinal, @justificativa, @Protocolo, @RespostaSefaz)"
            Dim mp = New DynamicParameters()
            ' A blank or whitespace-only date is stored as database NULL rather than as an empty
            ' string.
            mp.Add("@data", If(String.IsNullOrWhiteSpace(DadosInutilizacao.data), DBNull.Value, DadosInutilizacao.data))

            mp.Add("@numeroinicio", DadosInutilizacao.Inicio)
            mp.Add("@numerofinal", DadosInutilizacao.Final)
            mp.Add("@justificativa", DadosInutilizacao.Justificativa)
            mp.Add("@Protocolo", DadosInutilizacao.Protocolo)
            mp.Add("@RespostaSefaz", DadosInutilizacao.RespostaSefaz)
            ' True only when the database reports at least one inserted row; any exception gives
            ' False.
            Grava_Inutilizacao = _conn.Execute(sql, mp, _trans) > 0
        Catch ex As Exception
            Grava_Inutilizacao = False
        End Try
    End Function
    ''' <summary>
    ''' Pesquisa os numeros inutilizados da Sefaz
    ''' </summary>
    ''' <param name="DataI">Data inicial de pesquisa</param>
    ''' <param name="dataF">Data final de pesquisa</param>
    ''' <returns>Lista de mumeros inutilizados de acordo com a pesquisa</returns>
    Public Function Pesquisa_Inutilizacao(Optional DataI As String = "", Optional dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim numeros = New List(Of numerosinutilizados)
        Try
            Dim sql As String = "SELECT Codigo, data, numerofinal, numeroinicio, justificativa, Protocolo, RespostaSefaz " &
                        "FROM numerosinutilizados " &
                        "WHERE 1=1 "
            Dim mp = New DynamicParameters()
            ' The date range applies only when both bounds are non-blank; with either one missing,
            ' every row is returned, and BETWEEN includes both ends.
            If Not String.IsNullOrWhiteSpace(DataI) AndAlso Not String.IsNullOrWhiteSpace(dataF) Then
                sql += "AND data BETWEEN @DataI AND @DataF "
                ' CDate throws on text it cannot read as a date, which lands in the Catch and
                ' yields an empty list.
                mp.Add("@DataI", CDate(DataI))
                mp.Add("@DataF", CDate(dataF))
            End If
            sql += "ORDER BY Codigo"
            ' Dapper maps the result columns to numerosinutilizados properties by name.
            Pesquisa_Inutilizacao = _conn.Query(Of numerosinutilizados)(sql, mp, _trans).ToList
        Catch ex As Exception
            Pesquisa_Inutilizacao = numeros
        End Try
    End Function

    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the shared name untouched; in either case the local field is
            ' then copied from the shared setting, so the getter returns the shared name as it was
            ' at the last set.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' Errors go to TratamentoErro with the exception text and this method's name and are
            ' not rethrown.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NumerosInutilizadosFenravanDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
