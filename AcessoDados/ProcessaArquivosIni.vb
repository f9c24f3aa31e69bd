' Reads and writes single INI entries through the Windows profile API, passing values through the
' inherited Criptografia routines. Leini reads up to 500 characters and calls DesCriptografar on
' the result unless Descriptografado is True. GravaIni calls Criptografar on the value unless
' Descriptografado is True, then writes it.
Option Explicit On
Imports System.Text
Public Class ProcessaArquivosIni
    Inherits Criptografia

    ''' <summary>
    ''' Auto makes string marshaling follow the platform character set; the StringBuilder is the
    ''' buffer the API fills.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "Kernel32" (ByVal lpAppName As String,
      ByVal lpKeyName As String, ByVal lpDefault As String,
      ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer,
      ByVal lpFileName As String) As Integer

    Private Declare Auto Function WritePrivateProfileString Lib "Kernel32" (ByVal lpAppName As String,
    ByVal lpKeyName As String, ByVal lpString As String,
    ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Values longer than the 500-character buffer are cut by the API to fit it.
    ''' </summary>
    Function Leini(ByVal NomeArquivo As String, ByVal Secao As String, ByVal Chave As String, Optional ByVal Descriptografado As Boolean = False) As String
        Dim Conteudo As New StringBuilder(500)
        Dim Temp As String = ""
        Dim Retorno As String = ""
        Try

            GetPrivateProfileString(Secao, Chave, Temp, Conteudo, 500, NomeArquivo)

            If Descriptografado = True Then
                Retorno = Conteudo.ToString
            Else
                Retorno = DesCriptografar(Conteudo.ToString)
            End If
        Catch ex As Exception

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Unlike Leini, the file name comes last here; the result is True unless an exception is
    ''' raised, whatever integer the API returns.
    ''' </summary>
    Function GravaIni(ByVal Secao As String, ByVal Chave As String, Valor As String, ByVal NomeArquivo As String, Optional ByVal Descriptografado As Boolean = False) As Boolean
        Dim Retorno As Boolean = False
        Try

            If Descriptografado = False Then
                Valor = Criptografar(Valor)
            End If
            WritePrivateProfileString(Secao, Chave, Valor, NomeArquivo)
            Retorno = True
        Catch ex As Exception
            Retorno = False
        End Try
        Return Retorno
    End Function
End Class
