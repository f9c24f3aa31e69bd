''' <summary>
''' Defines the field keys shared by the comparison, the data package and the screen destination,
''' plus their fixed walk order and display labels. Comparar visits fields only in Ordem's sequence,
''' and Rotulo turns each key into the text shown for failures and divergences.
''' </summary>
Public NotInheritable Class CamposCadastro
    Public Const InscricaoEstadual As String = "InscricaoEstadual"
    Public Const Nome As String = "Nome"
    Public Const NomeFantasia As String = "NomeFantasia"
    Public Const Estado As String = "Estado"
    Public Const Endereco As String = "Endereco"
    Public Const Numero As String = "Numero"
    Public Const Complemento As String = "Complemento"
    Public Const Bairro As String = "Bairro"
    Public Const Cep As String = "Cep"
    Public Const Cidade As String = "Cidade"
    Public Const Telefone1 As String = "Telefone1"
    Public Const Telefone2 As String = "Telefone2"
    Public Const Email As String = "Email"
    Public Const TipoContribuinte As String = "TipoContribuinte"

    ''' <summary>
    ''' Comparar walks only this array, so a new key left out here is never compared; its position
    ''' sets where its divergence appears.
    ''' </summary>
    Public Shared ReadOnly Ordem As String() =
        {InscricaoEstadual, TipoContribuinte, Nome, NomeFantasia, Endereco, Numero,
         Complemento, Bairro, Estado, Cidade, Cep, Telefone1, Telefone2, Email}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Complemento, Bairro and Cidade return their own key text; any unknown key comes back
    ''' unchanged, so "Xyz" yields "Xyz".
    ''' </summary>
    Public Shared Function Rotulo(ByVal campo As String) As String
        Select Case campo
            Case InscricaoEstadual : Return "Inscrição estadual"
            Case TipoContribuinte : Return "Tipo de contribuinte"
            Case Nome : Return "Razão social"
            Case NomeFantasia : Return "Nome fantasia"
            Case Endereco : Return "Endereço"
            Case Numero : Return "Número"
            Case Complemento : Return Complemento
            Case Bairro : Return Bairro
            Case Cidade : Return Cidade
            Case Estado : Return "UF"
            Case Cep : Return "CEP"
            Case Telefone1 : Return "Telefone"
            Case Telefone2 : Return "Telefone 2"
            Case Email : Return "E-mail"
            Case Else : Return campo
        End Select
    End Function
End Class
