' Performs one GET and returns the body text, with the status code passed back by reference. HTTP
' error responses still return their status and body. Failures with no response give status 0 and
' the exception message.
Imports System.IO
Imports System.Net

''' <summary>
''' O HTTP de verdade, separado do cliente. Liga o TLS 1.2 antes de cada chamada.
''' </summary>
Public Class TransporteIbptHttp
    Implements ITransporteIbpt

    Public Function Obter(url As String, ByRef status As Integer) As String _
        Implements ITransporteIbpt.Obter

        ' The Or adds TLS 1.2 without dropping protocols already enabled, and the setting applies
        ' to the whole process.
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or
            SecurityProtocolType.Tls12
        Dim pedido = CType(WebRequest.Create(url), HttpWebRequest)
        pedido.Method = "GET"
        pedido.Timeout = 15000
        pedido.ReadWriteTimeout = 15000
        pedido.Accept = "application/json"
        Try
            Using resp = CType(pedido.GetResponse(), HttpWebResponse)
                status = CInt(resp.StatusCode)
                Return Ler(resp)
            End Using
        Catch ex As WebException
            ' For 4xx and 5xx responses the WebException carries the response. It is read like a
            ' success so the client can extract the API's Message.
            If ex.Response IsNot Nothing Then
                Using resp = CType(ex.Response, HttpWebResponse)
                    status = CInt(resp.StatusCode)
                    Return Ler(resp)
                End Using
            End If
            ' A timeout or connection failure leaves no response. Status 0 routes to the client's
            ' "no answer" case.
            status = 0
            Return ex.Message
        End Try
    End Function

    Private Shared Function Ler(resp As HttpWebResponse) As String
        ' Always decodes as UTF-8, whatever charset the response declares.
        Using leitor As New StreamReader(resp.GetResponseStream(),
                                         System.Text.Encoding.UTF8)
            Return leitor.ReadToEnd()
        End Using
    End Function

End Class
