''' <summary>
''' Employee of tblfuncionario, as AdoFuncionario reads and writes it. Dates are text
''' ("dd/MM/yy") or Nothing.
''' </summary>
Public Class Funcionario
    ''' <summary>
    ''' The key that FrmFuncionario passes to AdoFuncionario.Excluir.
    ''' </summary>
    Public Property CodFuncionario As Long
    Public Property NomeFunc As String
    ''' <summary>
    ''' Held as text, not as a Date, so the form and the DAO exchange the typed string as it is.
    ''' </summary>
    Public Property DataNasci As String
    Public Property FiliacaoPai As String
    Public Property FiliacaoMae As String
    Public Property Naturalidade As String
    Public Property Rua As String
    Public Property Bairro As String
    Public Property Complemento As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property CEP As String
    Public Property Fone1 As String
    Public Property Fone2 As String
    Public Property CPF As String
    Public Property RG As String
    Public Property NumCT As String
    Public Property Funcao As String
    ''' <summary>
    ''' DataAdmissao and DataDemissao are text dates, or Nothing when absent.
    ''' </summary>
    Public Property DataAdmissao As String
    Public Property DataDemissao As String
    ''' <summary>
    ''' A Single, while Salario and Inss are Double.
    ''' </summary>
    Public Property ValorDaComicao As Single
    ''' <summary>
    ''' A Boolean property starts False on a new instance.
    ''' </summary>
    Public Property Ativo As Boolean
    Public Property Obs As String
    Public Property Salario As Double
    Public Property Inss As Double
End Class
