''' <summary>
''' Single-call contract that returns the e-mail settings as one configuracoesEmail object.
''' </summary>
Public Interface IConfiguracoes
    Function BuscaCOnfiguracoesEmail() As configuracoesEmail
End Interface
