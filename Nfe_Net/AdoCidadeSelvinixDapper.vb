' Wraps simple reads and writes of the alid005 city table with Dapper, and runs every command on a
' connection and transaction the caller hands in. Lista builds a filtered select ordered by name,
' then passes the mapped rows through CriaLista to get new ALID005 objects. CalculaCodigo uses
' CriaLista in its code-only mode to work out the next code. Incluir, Alterar and Excluir run
' parameterized commands and report success as at least one affected row. Errors inside each try
' block are caught, and the message is stored in Erro.
Imports System.Data.SqlClient
Imports BeltaRex
Imports Dapper

Public Class AdoCidadeSelvinixDapper
    Dim _conn As SqlConnection
    Dim _trans As SqlTransaction
    Const TableName As String = "alid005"
    ''' <summary>
    ''' Holds the message of the last caught exception. No method clears it, so after a successful
    ''' call it may still show an earlier error.
    ''' </summary>
    Public Property Erro As String


    ''' <summary>
    ''' The caller's connection and transaction are kept and never committed or closed here. Every
    ''' command passes _trans, so all of them run in that same transaction.
    ''' </summary>
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Empty or Nothing filters are skipped, so a call with no arguments returns every city. Codigo
    ''' must match exactly, while Nome and Estado match as prefixes: Nome "Sao" is sent as "Sao%".
    ''' </summary>
    Public Function Lista(Optional Codigo As String = "", Optional Nome As String = "", Optional Estado As String = "", Optional MostraBranco As Boolean = False) As List(Of ALID005)
        Dim LcCidades As New List(Of ALID005)
        Try
            Dim Listacmp As New List(Of String)
            Dim LcParameters As New Dapper.DynamicParameters

            Dim Sql As String = "Select COD, NOME, ESTADO, CodigoIBGEMunicipio, CodigoIBGEEstado "
            Sql += "from alid005"
            If Codigo IsNot Nothing AndAlso Codigo.Length > 0 Then
                Listacmp.Add("COD = @Cod")
                LcParameters.Add("Cod", Codigo)
            End If
            If Nome IsNot Nothing AndAlso Nome.Length > 0 Then
                Listacmp.Add("NOME like @Nome")
                LcParameters.Add("Nome", Nome & "%")
            End If
            If Estado IsNot Nothing AndAlso Estado.Length > 0 Then
                Listacmp.Add("ESTADO like @Estado")
                LcParameters.Add("Estado", Estado & "%")
            End If
            ' The "where" clause is added only when at least one filter was set. The conditions
            ' are joined with "and".
            If Listacmp.Count > 0 Then
                Sql += " where " & String.Join(" and ", Listacmp)
            End If
            Sql += " order by NOME"
            Dim res = _conn.Query(Of ALID005)(Sql, LcParameters, _trans).ToList()
            ' If the query throws, the empty list created at the start is returned.
            LcCidades = CriaLista(res)
        Catch ex As Exception
            Erro = (ex.Message)
        End Try
        Return LcCidades
    End Function

    ''' <summary>
    ''' When CalcularCodigo is True, only Cod is copied, because CalculaCodigo selects only COD.
    ''' Otherwise all five columns are read by name through UtilNFe.GetValorString. An exception
    ''' stops the loop, and the entries built so far are returned.
    ''' </summary>
    Private Function CriaLista(ByVal dados As IEnumerable(Of ALID005), Optional CalcularCodigo As Boolean = False) As List(Of ALID005)
        Dim LcListaReturn As New List(Of ALID005)
        Try
            For Each LcEntrada In dados
                Dim LcAlid005 As New ALID005
                LcAlid005.Cod = UtilNFe.GetValorString(LcEntrada, "COD")
                If CalcularCodigo = False Then
                    LcAlid005.Nome = UtilNFe.GetValorString(LcEntrada, "NOME")
                    LcAlid005.Estado = UtilNFe.GetValorString(LcEntrada, "ESTADO")
                    LcAlid005.CodigoIBGEMunicipio = UtilNFe.GetValorString(LcEntrada, "CodigoIBGEMunicipio")
                    LcAlid005.CodigoIBGEEstado = UtilNFe.GetValorString(LcEntrada, "CodigoIBGEEstado")
                End If
                LcListaReturn.Add(LcAlid005)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return LcListaReturn
    End Function

    ''' <summary>
    ''' Takes the highest COD, adds one and pads it to four digits. For example, a top code of
    ''' "0041" becomes 42, then "000042", and Right keeps "0042". On an empty table, indexing the
    ''' first row throws, so Erro is set and "" is returned.
    ''' </summary>
    Public Function CalculaCodigo() As String
        Dim retCodigo As String = ""
        Try
            Dim Sql As String = "Select COD from alid005 order by COD desc"
            Dim res = _conn.Query(Of ALID005)(Sql, Nothing, _trans).ToList()
            Dim LcAlid005 = CriaLista(res, True)
            Dim NumCodigo As Long = CInt(LcAlid005(0).Cod)
            NumCodigo += 1
            ' Only the last four characters survive, so 9999 becomes 10000, which gives "0000".
            retCodigo = Right("0000" & NumCodigo, 4)
        Catch ex As Exception
            Erro = (ex.Message)
        End Try
        Return retCodigo
    End Function

    Public Function Incluir(ByVal LcALID005 As ALID005) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Sql As String = "Insert into alid005" &
                            "(COD,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado) " &
                            "values(@Cod,@Nome,@Estado,@CodigoIBGEMunicipio,@CodigoIBGEEstado)"
            Dim LcParameters As New Dapper.DynamicParameters
            LcParameters.Add("Cod", LcALID005.Cod)
            LcParameters.Add("Nome", LcALID005.Nome)
            LcParameters.Add("Estado", LcALID005.Estado)
            LcParameters.Add("CodigoIBGEMunicipio", LcALID005.CodigoIBGEMunicipio)
            LcParameters.Add("CodigoIBGEEstado", LcALID005.CodigoIBGEEstado)
            ' Cod comes from the caller. Nothing here generates it.
            Retorno = _conn.Execute(Sql, LcParameters, _trans) > 0
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns False without touching the database when Cod is Nothing, "0" or empty. This check
    ''' runs before the try block.
    ''' </summary>
    Function Alterar(ByVal LcALID005 As ALID005) As Boolean
        Dim Retorno As Boolean = False
        If LcALID005.Cod Is Nothing OrElse LcALID005.Cod = "0" OrElse LcALID005.Cod = "" Then
            Return Retorno
        End If
        Try
            ' COD is set to the same value it is matched on, so this update can't change a city's
            ' code.
            Dim Sql As String = "Update alid005 set COD=@Cod, Nome=@Nome, Estado=@Estado, CodigoIBGEMunicipio=@CodigoIBGEMunicipio, CodigoIBGEEstado=@CodigoIBGEEstado Where COD=@Cod"
            Dim LcParameters As New Dapper.DynamicParameters
            LcParameters.Add("Cod", LcALID005.Cod)
            LcParameters.Add("Nome", LcALID005.Nome)
            LcParameters.Add("Estado", LcALID005.Estado)
            LcParameters.Add("CodigoIBGEMunicipio", LcALID005.CodigoIBGEMunicipio)
            LcParameters.Add("CodigoIBGEEstado", LcALID005.CodigoIBGEEstado)
            Retorno = _conn.Execute(Sql, LcParameters, _trans) > 0
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' An unknown code deletes nothing and returns False, and Erro is not set.
    ''' </summary>
    Function Excluir(ByVal Codigo As String) As Boolean
        Dim Retorno As Boolean = False
        If Codigo Is Nothing OrElse Codigo = "0" OrElse Codigo = "" Then
            Return Retorno
        End If
        Try
            Dim Sql As String = "Delete from alid005 Where COD=@Cod"
            Dim LcParameters As New Dapper.DynamicParameters
            LcParameters.Add("Cod", Codigo)
            Retorno = _conn.Execute(Sql, LcParameters, _trans) > 0
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function

End Class
