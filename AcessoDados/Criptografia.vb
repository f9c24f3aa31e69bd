''' <summary>
''' Scrambles strings with a repeating character-code shift. Criptografar and DesCriptografar both
''' call EncryptString with a fixed key and an action flag, and any exception gives an empty result.
''' Encryption adds key codes to text codes and decryption subtracts them, each wrapping by 255, so
''' a round trip with the same key restores the text.
''' </summary>
Public Class Criptografia
    Private Const ENCRYPT As Short = 1
    Private Const DECRYPT As Short = 2


    Function Criptografar(StrString As String) As String

        Try

            Criptografar = EncryptString("KEY", StrString, ENCRYPT)

        Catch ex As Exception
            Criptografar = ""
        End Try

    End Function
    ''' <summary>
    ''' Unlike Criptografar, this shows the exception in a message box before returning an empty
    ''' string.
    ''' </summary>
    Function DesCriptografar(StrString As String) As String

        Try

            DesCriptografar = EncryptString("KEY", StrString, DECRYPT)

        Catch ex As Exception
            MsgBox(ex.ToString)
            DesCriptografar = ""
        End Try

    End Function

    Private Function EncryptString(ByRef UserKey As String, ByRef Text As String, ByRef Action As Single) As String
        Dim A As Short
        Dim C As Short
        Dim KeyChar, TextChar(), Key() As Short
        Dim RetVal As String = ""
        Dim KeyShift As Short
        Dim KeyLen As Short

        KeyLen = Len(UserKey)

        ' Both arrays are filled from index 1 and index 0 is left unused, matching the 1-based Mid
        ' positions.
        ReDim Key(KeyLen)

        For C = 1 To KeyLen
            Key(C) = Asc(Mid(UserKey, C, 1))
        Next C

        ReDim TextChar(Len(Text))


        For C = 1 To Len(Text)
            TextChar(C) = Asc(Mid(Text, C, 1))
        Next C

        Select Case Action

            Case ENCRYPT 'encryption

                For C = 1 To Len(Text)
                    ' KeyShift starts at 0 and cycles 1, 2, ..., KeyLen-1, then back to 1; with
                    ' KeyLen 3 it yields 1, 2, 1, 2.
                    KeyShift = CShort(IIf(KeyShift + 1 >= KeyLen, 1, KeyShift + 1))
                    A = TextChar(C) + Key(KeyShift)
                    ' With text code 200 and key code 100, the sum 300 becomes 45; decrypting
                    ' gives 45 - 100 = -55, plus 255 = 200.
                    If A > 255 Then
                        A = A - 255
                    End If
                    RetVal = RetVal & Chr(A)
                Next C

            Case DECRYPT 'decryption

                For C = 1 To Len(Text)
                    KeyShift = CShort(IIf(KeyShift + 1 >= KeyLen, 1, KeyShift + 1))
                    A = TextChar(C) - Key(KeyShift)
                    If A < 0 Then
                        A = A + 255
                    End If
                    RetVal = RetVal & Chr(A)
                Next C

        End Select

        EncryptString = RetVal

    End Function
End Class
