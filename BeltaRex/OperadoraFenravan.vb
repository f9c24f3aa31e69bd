''' <summary>
''' Card operators (table OperadoraCartao) of the editions FabricaOperadora gives it to. Each call
''' runs OperadoraFenravanDapper on the connection of the program's settings.
''' </summary>
Public Class OperadoraFenravan
    Implements IOperadora

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Non-blank arguments overwrite the shared UtilNFe settings, as in AdoOperadora.
    ''' </summary>
    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Private Function Repositorio() As OperadoraFenravanDapper
        Return New OperadoraFenravanDapper(Variaveis.IniciaBase(Nothing).AbreConexao(), Nothing)
    End Function

    Public Function Pesquisar(Optional Codigo As Integer = 0, Optional EmBranco As Boolean = False) As List(Of POperadora) Implements IOperadora.Pesquisar
        Return Repositorio().Pesquisar(Codigo, EmBranco)
    End Function

    Public Function Gravar(Operador As POperadora) As Boolean Implements IOperadora.Gravar
        Return Repositorio().Gravar(Operador)
    End Function

    Public Function Excluir(Codigo As Integer) As Boolean Implements IOperadora.Excluir
        Return Repositorio().Excluir(Codigo)
    End Function
End Class
