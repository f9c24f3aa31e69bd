' Reads and writes the configuracoes table, which holds mail server settings, text and image
' folder paths, machine names and a scheduled time. Lista runs a select and passes the DataSet to
' CriaLista, which maps each row to a Configuracao. Incluir and Alterar build INSERT and UPDATE
' text by concatenation in the shared StrSql. Every method calls ClUtil.IniciaBase before using
' ClAcesso and reports failures only through Erro.
Imports System.Data.SqlClient

Public Class AdoConfiguracao

    ''' <summary>
    ''' Holds the DataSet last read by Lista; each call replaces it.
    ''' </summary>
    Dim Dr As DataSet
    ''' <summary>
    ''' Set only when an exception is caught and never cleared in this class, so it keeps the last
    ''' failure message even after later successful calls.
    ''' </summary>
    Property Erro As String

    ''' <summary>
    ''' Returns one Configuracao per table row; if the query fails, the empty list created here is
    ''' returned and Erro holds the message.
    ''' </summary>
    Function Lista(Optional ByVal MostraBranco As Boolean = False) As List(Of Configuracao)
        Dim obj As New List(Of Configuracao)
        Try
            StrSql = "Select * from configuracoes"
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            obj = CriaLista(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return obj

    End Function
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Configuracao)
        Dim ListaGenerica As New List(Of Configuracao)

        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim lc As New Configuracao
                ' Id, HoraProgramada and SSL are assigned as stored, so a DBNull in them raises an
                ' exception that ends the loop with the rows read so far; text columns go through
                ' ToString, which turns DBNull into an empty string.
                lc.Id = Dr.Tables(0).Rows(i)("Id")
                lc.LocalTxtServidor = Dr.Tables(0).Rows(i)("LocalTxtServidor").ToString
                lc.LocalTxtLocal = Dr.Tables(0).Rows(i)("LocalTxtLocal").ToString
                lc.LocalImagemServidor = Dr.Tables(0).Rows(i)("LocalImagemServidor").ToString
                lc.LocalImagemLocal = Dr.Tables(0).Rows(i)("LocalImagemLocal").ToString

                lc.EmailEnvio = Dr.Tables(0).Rows(i)("EmailEnvio").ToString
                lc.ServidorSMPT = Dr.Tables(0).Rows(i)("ServidorSMPT").ToString
                lc.UsuarioEmail = Dr.Tables(0).Rows(i)("UsuarioEmail").ToString
                lc.senha = Dr.Tables(0).Rows(i)("senha").ToString
                lc.MaquinaAuto = Dr.Tables(0).Rows(i)("MaquinaAuto").ToString
                lc.Maquina = Dr.Tables(0).Rows(i)("Maquina").ToString
                lc.HoraProgramada = Dr.Tables(0).Rows(i)("HoraProgramada")
                lc.PortaSMTP = Dr.Tables(0).Rows(i)("PortaSMTP").ToString

                lc.SSL = Dr.Tables(0).Rows(i)("SSL")

                ListaGenerica.Add(lc)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaGenerica
    End Function

    ''' <summary>
    ''' Inserts one row whose id is always 1, whatever Lc.Id holds, and returns True only when
    ''' ExecutaSql gives a positive result; on an exception it returns False with Erro set.
    ''' </summary>
    Function Incluir(ByVal Lc As Configuracao) As Boolean

        Dim Retorno As Boolean = False
        Try

            StrSql = "Insert into configuracoes(id,LocalTxtServidor,LocalTxtLocal,LocalImagemServidor,LocalImagemLocal,"
            StrSql &= "EmailEnvio,ServidorSMPT,UsuarioEmail,senha,MaquinaAuto,Maquina,HoraProgramada,PortaSMTP,SSL"
            StrSql &= ")values(1,"
            ' Each text value is wrapped in single quotes with embedded quotes doubled, so a path
            ' like C:\a'b is sent as 'C:\a''b'.
            StrSql &= "'" & Replace(Lc.LocalTxtServidor, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.LocalImagemServidor, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.EmailEnvio, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.ServidorSMPT, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.UsuarioEmail, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.senha, "'", "''") & "',"
            ' Both MaquinaAuto and Maquina take the current computer name rather than values from
            ' Lc.
            StrSql &= "'" & System.Environment.MachineName & "',"
            StrSql &= "'" & System.Environment.MachineName & "',"

            ' A value that IsDate accepts is written between # signs as a date/time literal;
            ' anything else, such as an empty string, stores 18:00:00.
            If IsDate(Lc.HoraProgramada) Then
                StrSql &= "#" & Lc.HoraProgramada & "#,"
            Else
                StrSql &= "#18:00:00#,"
            End If

            StrSql &= "'" & Replace(Lc.PortaSMTP, "'", "''") & "',"

            ' True is written as -1 and False as 0.
            StrSql += IIf(Lc.SSL = True, "- 1", "0")
            StrSql &= ")"

            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.Message

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Updates the row matching Lc.Id; an Id of 0 returns False before any SQL is built, otherwise
    ''' True only when ExecutaSql gives a positive result.
    ''' </summary>
    Function Alterar(ByVal Lc As Configuracao) As Boolean

        Dim Retorno As Boolean = False
        If Lc.Id = 0 Then
            Exit Function
        End If

        Try


            StrSql = "Update configuracoes set "
            StrSql &= "LocalTxtServidor='" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"
            StrSql &= "LocalTxtLocal='" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"
            StrSql &= "LocalImagemServidor='" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"
            StrSql &= "LocalImagemLocal='" & Replace(Lc.LocalTxtLocal, "'", "''") & "',"

            StrSql &= "EmailEnvio='" & Replace(Lc.EmailEnvio, "'", "''") & "',"
            StrSql &= "ServidorSMPT='" & Replace(Lc.ServidorSMPT, "'", "''") & "',"
            StrSql &= "UsuarioEmail='" & Replace(Lc.UsuarioEmail, "'", "''") & "',"
            StrSql &= "senha='" & Replace(Lc.senha, "'", "''") & "',"
            ' MaquinaAuto is overwritten with the current computer name on every update, while
            ' Maquina comes from Lc.
            StrSql &= "MaquinaAuto='" & System.Environment.MachineName & "',"

            StrSql += "SSL=" & IIf(Lc.SSL = True, "- 1", "0") & ","

            StrSql &= "Maquina='" & Replace(Lc.Maquina, "'", "''") & "',"
            ' Same rule as Incluir: input IsDate rejects resets HoraProgramada to 18:00:00.
            If IsDate(Lc.HoraProgramada) Then
                StrSql &= "HoraProgramada=#" & Lc.HoraProgramada & "#,"
            Else
                StrSql &= "HoraProgramada=#18:00:00#,"
            End If

            StrSql &= "PortaSMTP='" & Replace(Lc.PortaSMTP, "'", "''") & "'"

            StrSql &= " Where Id=" & Lc.Id

            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.Message

        End Try

        Return Retorno

    End Function

End Class
