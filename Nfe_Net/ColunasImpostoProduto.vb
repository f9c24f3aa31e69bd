''' <summary>
''' Makes sure tblMercadoria has the product tax columns, choosing column types and ALTER syntax for
''' Access, MySql or SqlServer. The caller supplies two callbacks, one reporting whether a column
''' exists and one running a statement. Garantir picks the dialect and adds each missing column
''' through Cria; for the two rate columns it first accepts an alternative existing name via
''' Existente and stores the name found in ColunaAliquotaPis and ColunaAliquotaCofins.
''' </summary>
Public Class ColunasImpostoProduto
    Public Const TIPO_ACCESS As String = "Access"
    Public Const TIPO_MYSQL As String = "MySql"
    Public Const TIPO_SQLSERVER As String = "SqlServer"
    Public Const TABELA As String = "tblMercadoria"
    Private ReadOnly _tipo As String
    ''' <summary>
    ''' The class never reaches a database itself; existence checks and DDL happen only through
    ''' these caller-supplied delegates.
    ''' </summary>
    Private ReadOnly _existe As Func(Of String, Boolean)
    Private ReadOnly _executa As Func(Of String, Integer)
    Public Property ColunaAliquotaPis As String = "AliquotaPis"
    Public Property ColunaAliquotaCofins As String = "AliquotaCofins"
    Public Sub New(tipoBanco As String, colunaExiste As Func(Of String, Boolean), executa As Func(Of String, Integer))
        _tipo = If(tipoBanco, "")
        _existe = colunaExiste
        _executa = executa
    End Sub
    ''' <summary>
    ''' Returns the names of the columns actually added, empty when all were present. An unknown
    ''' kind, including Nothing, which the constructor turns into an empty string, throws
    ''' NotSupportedException before any column is checked.
    ''' </summary>
    Public Function Garantir() As List(Of String)
        Dim criadas As New List(Of String)
        Dim tipoCfop As String
        Dim tipoCst As String
        Dim tipoAliquota As String
        Dim add As String
        Select Case _tipo
            Case TIPO_ACCESS
                tipoCfop = "TEXT(4)"
                tipoCst = "TEXT(2)"
                tipoAliquota = "DOUBLE"
                add = "ADD COLUMN"
            Case TIPO_MYSQL
                tipoCfop = "VARCHAR(4) NULL"
                tipoCst = "VARCHAR(2) NULL"
                tipoAliquota = "DECIMAL(9,4) NULL"
                add = "ADD COLUMN"
            Case TIPO_SQLSERVER
                tipoCfop = "varchar(4) NULL"
                tipoCst = "varchar(2) NULL"
                tipoAliquota = "decimal(9,4) NULL"
                ' SQL Server takes ALTER TABLE ... ADD without the COLUMN keyword the other two
                ' dialects use.
                add = "ADD"
            Case Else
                Throw New NotSupportedException("Banco não suportado para as colunas de imposto do produto: " & _tipo)
        End Select
        Cria(criadas, "CfopDentro", tipoCfop, add)
        Cria(criadas, "CfopFora", tipoCfop, add)
        Cria(criadas, "CstPisCofins", tipoCst, add)

        ' Either spelling counts as present; if only Aliq_Pis exists, that name is kept and
        ' nothing is created.
        ColunaAliquotaPis = Existente({"AliquotaPis", "Aliq_Pis"})
        If ColunaAliquotaPis = "" Then
            ColunaAliquotaPis = "AliquotaPis"
            Cria(criadas, "AliquotaPis", tipoAliquota, add)
        End If

        ColunaAliquotaCofins = Existente({"AliquotaCofins", "aliq_cofins"})
        If ColunaAliquotaCofins = "" Then
            ColunaAliquotaCofins = "AliquotaCofins"
            Cria(criadas, "AliquotaCofins", tipoAliquota, add)
        End If
        Return criadas
    End Function
    ''' <summary>
    ''' Existing columns are skipped, so repeated calls add nothing new; otherwise it runs, e.g.,
    ''' ALTER TABLE tblMercadoria ADD CfopDentro varchar(4) NULL and records the name.
    ''' </summary>
    Private Sub Cria(criadas As List(Of String), coluna As String, tipo As String, add As String)
        If _existe(coluna) Then Return
        _executa($"ALTER TABLE {TABELA} {add} {coluna} {tipo}")
        criadas.Add(coluna)
    End Sub
    ''' <summary>
    ''' Checks the names in order and returns the first that exists, or an empty string when none
    ''' does.
    ''' </summary>
    Private Function Existente(nomes As String()) As String
        For Each n As String In nomes
            If _existe(n) Then Return n
        Next
        Return ""
    End Function
End Class
