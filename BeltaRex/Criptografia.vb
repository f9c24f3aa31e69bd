''' <summary>
''' Encodes and decodes text in two separate ways: a repeating-key character shift, and a marked
''' Base64 wrapping. Criptografar and DesCriptografar pass a fixed key and the ENCRYPT or DECRYPT
''' constant to EncryptString, which adds or subtracts key character codes position by position. In
''' both of them any exception becomes an empty string, and DesCriptografar also shows it in a
''' message box. Cryptografar_Simetrico puts a marker in front of the text and Base64-encodes its
''' UTF-16 bytes. Descryptografar_Simetrico reverses this and returns its input unchanged when
''' decoding fails or the marker is absent.
''' </summary>
Public Class Criptografia
    Private Const ENCRYPT As Short = 1
    Private Const DECRYPT As Short = 2

#Region " Functions "

    Public Function Criptografar(ByVal StrString As String) As String
        Try

            Dim key As String = "KEY"
            Return (EncryptString(key, StrString, ENCRYPT))

        Catch ex As Exception
            Return ("")
        End Try
    End Function

    Public Function DesCriptografar(ByVal StrString As String) As String
        Try

            Dim key As String = "KEY"
            Return (EncryptString(key, StrString, DECRYPT))

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            Return ("")
        End Try

    End Function

    ''' <summary>
    ''' An Action that matches neither constant leaves tempstr empty, so the result is an empty
    ''' string.
    ''' </summary>
    Private Function EncryptString(ByRef UserKey As String, ByRef Text_Renamed As String, ByRef Action As Decimal) As String
        Dim A As Short
        Dim b As Short
        Dim cTemp As Short
        Dim UserKeyLen As Short
        Dim tempstr As String = ""

        UserKeyLen = CShort(Microsoft.VisualBasic.Len(UserKey))
        ' Key and Buff are filled from index 1 to match Mid's one-based positions, and index 0
        ' stays unused.
        Dim Key(UserKeyLen) As Short
        For A = 1 To UserKeyLen
            Key(A) = Asc(Mid(UserKey, A, 1))
        Next A


        ' Len returns an Integer, so text longer than a Short can hold raises an overflow, which
        ' the public wrappers turn into an empty string.
        Dim BuffLen As Short = Microsoft.VisualBasic.Len(Text_Renamed)
        Dim Buff(BuffLen) As Short
        For A = 1 To BuffLen
            Buff(A) = Asc(Mid(Text_Renamed, A, 1))
        Next A
        If Action = ENCRYPT Then
            For A = 1 To Microsoft.VisualBasic.Len(Text_Renamed)
                ' b starts at 0 and cycles from 1 to UserKeyLen-1, so a three-character key shifts
                ' with characters 1, 2, 1, 2 and so on, while a one-character key always uses
                ' index 1.
                b = CShort(IIf(b + 1 >= UserKeyLen, 1, b + 1))
                cTemp = CShort(Buff(A) + Key(b))
                ' Wraps by 255: code 200 plus key code 100 gives 300, which is stored as 45.
                If cTemp > 255 Then
                    cTemp = CShort(cTemp - 255)
                End If
                tempstr = tempstr & Chr(cTemp)
            Next A
        ElseIf Action = DECRYPT Then

            For A = 1 To Microsoft.VisualBasic.Len(Text_Renamed)
                b = CShort(IIf(b + 1 >= UserKeyLen, 1, b + 1))
                cTemp = CShort(Buff(A) - Key(b))
                ' Undoes the encrypt wrap: 45 minus 100 gives -55, and adding 255 restores 200.
                If cTemp < 0 Then
                    cTemp = CShort(cTemp + 255)
                End If
                tempstr = tempstr & Chr(cTemp)
            Next A

        End If
        Return (tempstr)

    End Function
    Public Function Cryptografar_Simetrico(ByVal Str As String) As String
        Dim Retorno As String = ""
        Try
            Str = "Cytanex" + Str
            Retorno = Convert.ToBase64String(New System.Text.UnicodeEncoding().GetBytes(Str))
        Catch ex As Exception
        End Try
        Return Retorno
    End Function

    Public Function Descryptografar_Simetrico(ByVal Str As String) As String
        Dim Retorno As String = ""
        Try
            Dim bytes As Byte() = Convert.FromBase64String(Str)
            Retorno = System.Text.Encoding.Unicode.GetString(bytes)
            ' The marker may appear anywhere in the text, and Replace removes every occurrence of
            ' it.
            If Retorno Like "*Cytanex*" Then
                Retorno = Retorno.Replace("Cytanex", "")
            Else
                Retorno = Str
            End If
        Catch ex As Exception
            ' Input that is not valid Base64 comes back exactly as given.
            Retorno = Str
        End Try

        Return Retorno
    End Function
#End Region


End Class
