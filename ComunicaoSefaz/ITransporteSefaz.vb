Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Envia um envelope SOAP a um serviço da SEFAZ com o certificado do cliente e devolve o texto
''' da resposta (implementação: <see cref="TransporteSefazHttp"/>).
''' </summary>
Public Interface ITransporteSefaz
    Function Enviar(url As String, envelope As String, cert As X509Certificate2) As String
End Interface
