''' <summary>
''' Onde os dados do cadastro da SEFAZ são lidos e escritos, campo a campo pelo nome
''' (implementações: <see cref="DestinoCadastroTela"/>, <see cref="DestinoCadastroEntidade"/>).
''' </summary>
Public Interface IDestinoCadastro
    Function Suporta(ByVal campo As String) As Boolean
    Function Ler(ByVal campo As String) As String
    Function Escrever(ByVal campo As String, ByVal valor As String) As Boolean
End Interface
