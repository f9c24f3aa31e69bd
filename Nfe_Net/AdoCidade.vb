Imports Dapper

''' <summary>
''' Works on the alid005 city table over the shared connection of Geral.ClAcesso, with every value
''' sent as a parameter. Failures set Erro.
''' </summary>
Public Class AdoCidade
    Public Property Erro As String = ""

    ''' <summary>
    ''' Codigo matches exactly, Nome and Estado match a prefix; empty means no filter. MostraBranco
    ''' puts an empty city first, for combos.
    ''' </summary>
    Public Function Lista(Optional Codigo As String = "", Optional Nome As String = "", Optional Estado As String = "", Optional MostraBranco As Boolean = False) As List(Of ALID005)
        Dim LcLista As New List(Of ALID005)
        Try
            Dim Listacmp As New List(Of String)
            Dim LcParameters As New DynamicParameters
            Dim Sql As String = "Select COD, NOME, ESTADO, CodigoIBGEMunicipio, CodigoIBGEEstado from alid005"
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
            If Listacmp.Count > 0 Then
                Sql &= " where " & String.Join(" and ", Listacmp)
            End If
            Sql &= " order by NOME"
            If MostraBranco Then
                LcLista.Add(New ALID005 With {.COD = "", .Nome = ""})
            End If
            ClUtil.IniciaBase()
            LcLista.AddRange(ClAcesso.AbreConexao().Query(Of ALID005)(Sql, LcParameters))
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return LcLista
    End Function

    ''' <summary>
    ''' Next code: the highest COD plus 1, four digits ("0041" gives "0042", an empty table
    ''' "0001").
    ''' </summary>
    Public Function CalculaCodigo() As String
        Dim retCodigo As String = ""
        Try
            ClUtil.IniciaBase()
            Dim Maior As String = ClAcesso.AbreConexao().Query(Of String)("Select COD from alid005 order by COD desc").FirstOrDefault()
            retCodigo = Right("0000" & (CLng(Val(Maior)) + 1), 4)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return retCodigo
    End Function

    Public Function Incluir(ByVal LcALID005 As ALID005) As Boolean
        Return Executa("Insert into alid005 (COD,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado) " &
                       "values(@COD,@Nome,@Estado,@CodigoIBGEMunicipio,@CodigoIBGEEstado)", LcALID005,
                       "COD", "Nome", "Estado", "CodigoIBGEMunicipio", "CodigoIBGEEstado")
    End Function

    ''' <summary>
    ''' Nothing, "" and "0" as COD return False without a query.
    ''' </summary>
    Public Function Alterar(ByVal LcALID005 As ALID005) As Boolean
        If LcALID005.COD Is Nothing OrElse LcALID005.COD = "0" OrElse LcALID005.COD = "" Then Return False
        Return Executa("Update alid005 set Nome=@Nome, Estado=@Estado, CodigoIBGEMunicipio=@CodigoIBGEMunicipio, " &
                       "CodigoIBGEEstado=@CodigoIBGEEstado Where COD=@COD", LcALID005,
                       "Nome", "Estado", "CodigoIBGEMunicipio", "CodigoIBGEEstado", "COD")
    End Function

    Public Function Excluir(ByVal Codigo As String) As Boolean
        If Codigo Is Nothing OrElse Codigo = "0" OrElse Codigo = "" Then Return False
        Return Executa("Delete from alid005 Where COD=@COD", New ALID005 With {.COD = Codigo}, "COD")
    End Function

    ''' <summary>
    ''' Runs Sql with the named fields of LcALID005 as parameters, added in the order given (the
    ''' order of the statement, for engines that bind by position).
    ''' </summary>
    Private Function Executa(Sql As String, LcALID005 As ALID005, ParamArray Campos() As String) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim LcParameters As New DynamicParameters
            For Each Campo In Campos
                LcParameters.Add(Campo, If(GetType(ALID005).GetProperty(Campo).GetValue(LcALID005), ""))
            Next
            ClUtil.IniciaBase()
            Retorno = ClAcesso.AbreConexao().Execute(Sql, LcParameters) > 0
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function
End Class
