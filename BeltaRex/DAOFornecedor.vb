Imports System.Collections.Generic

''' <summary>
''' Pass-through to fabricafornecedor.Criafornecedor. Nothing is validated or cached here.
''' </summary>
Public Class DAOFornecedor
    ''' <summary>
    ''' CNPJ, CPF and Nome go to the factory exactly as given, with no trimming, formatting or null
    ''' check, and any exception raised there reaches the caller.
    ''' </summary>
    Public Function Pesquisafornecedor_CNPJ(ByVal CNPJ As String) As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_CNPJ(CNPJ)
    End Function

    ''' <summary>
    ''' Codigo is a Long here, while the Codigo parameters of the two optional-argument searches
    ''' below are Integer.
    ''' </summary>
    Public Function PesquisaFornecedor_Codigo(ByVal Codigo As Long) As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_Codigo(Codigo)
    End Function

    Public Function PesquisaFornecedor_CPF(ByVal CPF As String) As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_CPF(CPF)
    End Function

    ''' <summary>
    ''' The casing differs, as in Pesquisafornecedor_Nome here and PesquisaFornecedor_Nome on the
    ''' factory, but Visual Basic identifiers are case-insensitive, so the names still match.
    ''' </summary>
    Public Function Pesquisafornecedor_Nome(ByVal Nome As String) As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_Nome(Nome)
    End Function

    Public Function Pesquisafornecedor_Todos() As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_Todos()
    End Function

    ''' <summary>
    ''' Returns Percistencia.Cliente items rather than fornecedor. The defaults of 0 and "" are
    ''' passed on unchanged.
    ''' </summary>
    Public Function PesquisaFornecedor_Para_Emissao_Nota(Optional ByVal Codigo As Integer = 0, Optional ByVal Nome As String = "") As List(Of Percistencia.Cliente)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_Para_Emissao_Nota(Codigo, Nome)
    End Function

    ''' <summary>
    ''' This has the same parameters as PesquisaFornecedor_Para_Emissao_Nota, including the 0 and ""
    ''' defaults, but it returns fornecedor items rather than Percistencia.Cliente.
    ''' </summary>
    Public Function PesquisaFornecedor_Transportadora(Optional ByVal Codigo As Integer = 0, Optional ByVal Nome As String = "") As List(Of fornecedor)
        Return fabricafornecedor.Criafornecedor.PesquisaFornecedor_Transportadora(Codigo, Nome)
    End Function

End Class
