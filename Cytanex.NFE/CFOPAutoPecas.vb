' Looks up CFOP codes and descriptions in the CFOP table in two interchangeable ICFOP forms. One
' builds inline SQL and reads through the BeltaRex access object. The other sends a parameterized
' Dapper query on a SQL Server connection and transaction that the caller may supply. Both read
' only the first row, so a lookup yields zero or one items. On failure both log through
' TratamentoErro, show a message box and return the list as it stood, normally empty.
Imports Dapper
Imports BeltaRex

Public Class CFOPAutoPecas
    Implements ICFOP

    Public Sub New()

    End Sub

    Public Sub InciciaAcessoBase()
        Try
            IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPAutoPecas.InciciaAcessoBase" & vbCr
            If s.Length > 1 Then ct.LinhaErro = CInt(Val(s(1)))
            ct.ProcessaErro()
        End Try
    End Sub


    Public Function PesquisaCFOP(ByVal LcCFOP As String) As List(Of CFOP) Implements ICFOP.PesquisaCFOP
        Dim cfop As CFOP = New CFOP
        Dim dr As IDataReader
        Dim cllCfop As List(Of CFOP) = New List(Of CFOP)()
        Try
            ' IniciaBase runs before ClAcesso and StrSql are used. Neither is declared in this
            ' class, so both live outside the instance.
            IniciaBase(Nothing, False)
            UtilNFe.LeConfiguracaoSomaNFE()
            StrSql = "Select * from CFOP"
            ' An empty code lists the whole table, and a Nothing code throws here and lands in the
            ' Catch. Doubling quotes turns 5'1 into the literal '5''1'.
            If LcCFOP.Length > 0 Then StrSql &= " Where cfop='" & LcCFOP.Replace("'", "''") & "'"

            StrSql &= " order by CFOP"
            dr = ClAcesso.ObtemDataRead(StrSql, False)
            ' Only the first row is taken, even when the query is unfiltered.
            If dr.Read Then
                cfop.CFOP = dr.Item("CFOP")
                cfop.Descricao = dr.Item("Descricao").ToString
                cllCfop.Add(cfop)
            End If
            dr.Close()
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPAutoPecas.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de CFOP:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        Finally
            ' The reader is closed inside its own Try, so a reader that is already closed or unset
            ' cannot raise an error out of Finally.
            Try
                dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return cllCfop
    End Function
End Class

Public Class CFOPAutoPecasDapper
    Inherits BeltaRex.AdoBase
    Implements ICFOP

    Public Sub New()
        ' With no arguments no connection is held, so InicializaConexao builds one on first use.
        Me.New(Nothing, Nothing)
    End Sub

    Private _conn As SqlClient.SqlConnection
    Private _trans As SqlClient.SqlTransaction

    Public Sub New(conn As SqlClient.SqlConnection, trans As SqlClient.SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' A connection passed in by the caller is kept as given; a new one is built from StringAcesso
    ''' only when none exists.
    ''' </summary>
    Private Sub InicializaConexao()
        If _conn Is Nothing Then
            ClAcesso = Variaveis.IniciaBase(Nothing, False)
            _conn = New SqlClient.SqlConnection(ClAcesso.StringAcesso)
        End If
    End Sub

    Public Sub InciciaAcessoBase()
        Try
            InicializaConexao()
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim s() As String = Split(ex.ToString.ToUpper, "LINE")
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPAutoPecas.InciciaAcessoBase" & vbCr
            If s.Length > 1 Then ct.LinhaErro = CInt(Val(s(1)))
            ct.ProcessaErro()
        End Try
    End Sub

    Public Function PesquisaCFOP(ByVal LcCFOP As String) As List(Of CFOP) Implements ICFOP.PesquisaCFOP
        Dim cllCfop As List(Of CFOP) = New List(Of CFOP)()
        Try
            InicializaConexao()
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim strSql = "Select * from CFOP"
            Dim args As New DynamicParameters

            If LcCFOP.Length > 0 Then
                strSql &= " Where cfop = @cfop"
                args.Add("cfop", LcCFOP)
            End If

            strSql &= " order by CFOP"

            ' The code travels as @cfop, so no quote doubling is needed. Using disposes the reader
            ' even if reading throws, and _trans enlists the query in the caller's transaction.
            Using dr As IDataReader = _conn.ExecuteReader(strSql, args, _trans)
                If dr.Read Then
                    Dim cfop As CFOP = New CFOP
                    cfop.CFOP = dr("CFOP")
                    cfop.Descricao = dr("Descricao").ToString
                    cllCfop.Add(cfop)
                End If
            End Using
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPAutoPecas.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando lista de CFOP:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")
        End Try
        Return cllCfop
    End Function
End Class
