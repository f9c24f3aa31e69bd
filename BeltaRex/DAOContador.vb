Imports System.IO
Public Class daocontador
    ' Used for reading from the file
    Private textWriter As StreamReader
    ' This string will just help me which line to read from
    Private numberString As String
    ' Will keep the current or incremented number
    Private counter As Integer = 0
    ' Will hold data read from the file
    Private buffer As String

    Public Function AbreContador(ByRef lcContador As Long, Optional contadorNome As String = Nothing) As Boolean
        Dim lcCaminho As String

        lcCaminho = Application.StartupPath
        If File.Exists(lcCaminho + "/Contador.ini") Then

            textWriter = New StreamReader(lcCaminho + "/Contador.ini")
            numberString = textWriter.ReadLine
            ' if for some reason the line does not exist or has incorrect data
            ' Integer.TryParse will store 0 in counter
            Integer.TryParse(numberString, counter)
            buffer = textWriter.ReadToEnd()
            counter -= 1
            lcContador = counter
            textWriter.Close()
            Return True

        End If
        Return False
    End Function

    Public Function FechaContador(contador As Long, Optional contadorNome As String = Nothing) As Boolean
        Dim lcCaminho As String
        lcCaminho = My.Application.Info.DirectoryPath
        'now the increment
        contador = contador + 1
        Dim text As String = ""
        Dim DirApp As String = lcCaminho
        If Right(DirApp, 1) <> "\" Then DirApp = DirApp & "\"
        Dim DirArquivo As String = DirApp & "Contador.ini"
        ' overwrite the file, otherwise previous content would remain
        Dim escritor As New StreamWriter(DirArquivo, False)
        ' write the only line
        escritor.WriteLine(contador.ToString())
        escritor.Close()

    End Function
End Class
