' Splits SQL script text into separate commands by database type. SQL Server splits on lines
' reading GO. MySQL splits on semicolons outside quotes and comments. Access joins lines until one
' ends in a semicolon. Each piece is trimmed, empty ones are dropped, and text after the last
' separator becomes a final command.
Imports System.Text
Imports AcessoDados

Public Module DivisorScript

    ''' <summary>
    ''' Any database type other than these three raises NotSupportedException instead of returning a
    ''' list.
    ''' </summary>
    Public Function Dividir(texto As String, banco As AcessoDadosST.TipodoBanco) As List(Of String)

        Select Case banco
            Case AcessoDadosST.TipodoBanco.SqlServer : Return DividirPorGo(texto)
            Case AcessoDadosST.TipodoBanco.MySql : Return DividirPorPontoEVirgula(texto)
            Case AcessoDadosST.TipodoBanco.Access : Return DividirAccess(texto)
            Case Else : Throw New NotSupportedException($"Banco não suportado pelo atualizador: {banco}")
        End Select

    End Function

    Private Sub AdicionaSeNaoVazio(lista As List(Of String), texto As String)
        Dim t = texto.Trim()
        If t.Length > 0 Then lista.Add(t)
    End Sub

    Private Function DividirPorGo(texto As String) As List(Of String)

        Dim lista As New List(Of String)
        Dim atual As New StringBuilder()

        For Each linha In texto.Replace(vbCrLf, vbLf).Split(vbLf)
            ' GO must stand alone on its line, in any case and with surrounding spaces allowed; a
            ' line such as "GO 5" stays in the batch.
            If linha.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                AdicionaSeNaoVazio(lista, atual.ToString())
                atual.Clear()
            Else
                atual.AppendLine(linha)
            End If
        Next

        ' Keeps the last batch when the script does not end with GO.
        AdicionaSeNaoVazio(lista, atual.ToString())

        Return lista

    End Function

    Private Function DividirPorPontoEVirgula(texto As String) As List(Of String)

        Dim lista As New List(Of String)
        Dim atual As New StringBuilder()

        Dim i As Integer = 0
        ' Holds the quote that opened the current literal, or Nothing outside one; while set,
        ' semicolons and comment markers are copied as plain text.
        Dim delimitadorAberto As Char? = Nothing

        While i < texto.Length
            Dim c = texto(i)

            If delimitadorAberto.HasValue Then
                atual.Append(c)
                ' In quoted strings a backslash escapes the next character, which never closes it.
                If c = "\"c AndAlso delimitadorAberto.Value <> "`"c AndAlso i + 1 < texto.Length Then
                    atual.Append(texto(i + 1))
                    i += 2
                    Continue While
                End If
                ' Only the opening character closes the literal; a doubled quote as in 'it''s'
                ' closes and reopens it, giving the same text.
                If c = delimitadorAberto.Value Then delimitadorAberto = Nothing
                i += 1
                Continue While
            End If

            Select Case True

                Case c = "'"c OrElse c = """"c OrElse c = "`"c
                    delimitadorAberto = c
                    atual.Append(c)
                    i += 1

                ' Comments are dropped up to the newline, which the next pass copies so lines stay
                ' apart.
                Case c = "-"c AndAlso i + 1 < texto.Length AndAlso texto(i + 1) = "-"c
                    i = PulaAteFimDaLinha(texto, i)

                Case c = "#"c
                    i = PulaAteFimDaLinha(texto, i)

                Case c = "/"c AndAlso i + 1 < texto.Length AndAlso texto(i + 1) = "*"c
                    Dim fim = texto.IndexOf("*/", i + 2)
                    ' An unclosed block comment swallows the rest of the text.
                    i = If(fim < 0, texto.Length, fim + 2)

                ' The semicolon ends the command and is not kept in it.
                Case c = ";"c
                    AdicionaSeNaoVazio(lista, atual.ToString())
                    atual.Clear()
                    i += 1

                Case Else
                    atual.Append(c)
                    i += 1

            End Select
        End While

        AdicionaSeNaoVazio(lista, atual.ToString())

        Return lista

    End Function

    Private Function PulaAteFimDaLinha(texto As String, posicaoAtual As Integer) As Integer
        Dim fim = texto.IndexOf(vbLf, posicaoAtual)
        Return If(fim < 0, texto.Length, fim)
    End Function

    Private Function DividirAccess(texto As String) As List(Of String)

        Dim lista As New List(Of String)
        Dim atual As New StringBuilder()

        For Each linhaBruta In texto.Replace(vbCrLf, vbLf).Split(vbLf)
            Dim linha = linhaBruta.Trim()

            ' Lines starting with an apostrophe are comments and never reach a command.
            If linha.Length = 0 OrElse linha.StartsWith("'") Then Continue For

            atual.Append(linha).Append(" "c)

            ' Only a line-ending semicolon ends a command; "CREATE TABLE T" then "(Id INT);"
            ' yields "CREATE TABLE T (Id INT)".
            If atual.ToString().TrimEnd().EndsWith(";") Then
                AdicionaSeNaoVazio(lista, RemovePontoEVirgulaFinal(atual.ToString()))
                atual.Clear()
            End If
        Next

        AdicionaSeNaoVazio(lista, atual.ToString())

        Return lista

    End Function

    Private Function RemovePontoEVirgulaFinal(comando As String) As String
        Dim resultado = comando.Trim()
        If resultado.EndsWith(";") Then resultado = resultado.Substring(0, resultado.Length - 1).TrimEnd()
        Return resultado
    End Function

End Module
