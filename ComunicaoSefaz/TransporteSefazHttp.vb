Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

''' <summary>
''' O POST SOAP 1.2 de verdade, separado da consulta. Liga o TLS 1.2 antes de cada chamada e
''' anexa o certificado do cliente.
''' </summary>
Public Class TransporteSefazHttp
    Implements ITransporteSefaz

    Public Function Enviar(url As String, envelope As String, cert As X509Certificate2) As String _
        Implements ITransporteSefaz.Enviar

        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or
            SecurityProtocolType.Tls12
        Dim dados = Encoding.UTF8.GetBytes(envelope)
        Dim pedido = CType(WebRequest.Create(url), HttpWebRequest)
        pedido.Method = "POST"
        pedido.ContentType = "application/soap+xml; charset=utf-8"
        pedido.Timeout = 60000
        If cert IsNot Nothing Then pedido.ClientCertificates.Add(cert)
        pedido.ContentLength = dados.Length
        Using corpo = pedido.GetRequestStream()
            corpo.Write(dados, 0, dados.Length)
        End Using
        Try
            Using resp = CType(pedido.GetResponse(), HttpWebResponse)
                Return Ler(resp)
            End Using
        Catch ex As WebException
            ' A SOAP Fault comes with HTTP 500; its body is what the caller reads.
            If ex.Response Is Nothing Then Throw
            Using resp = CType(ex.Response, HttpWebResponse)
                Return Ler(resp)
            End Using
        End Try
    End Function

    Private Shared Function Ler(resp As HttpWebResponse) As String
        Using leitor As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
            Return leitor.ReadToEnd()
        End Using
    End Function

End Class
