' Loads the NCM and CEST tables from delimited text files into the database. VerificaNCMCEST runs
' ImportaNCM and then ImportaCEST, each only when its file exists. Each import empties its table,
' reads the file line by line, raises Processando for each row it passes on, and writes the row
' with a select followed by an update or an insert. It then deletes the file and runs
' CorrigeCestDosNcm. All SQL text goes through the shared Variaveis.StrSql, and the CEST import
' also depends on the module's FrmSaida being set.
Imports System.Text
Imports System.IO
Imports AcessoDados
Imports System.Windows.Forms
Imports BeltaRex

''' <summary>
''' Callers set LcArquivoNCM, LcArquivoCEst and LcCaminho before calling VerificaNCMCEST or one of
''' the import functions, and handle Processando to show progress.
''' </summary>
Public Class Importacao_NCM_CEST

    ''' <summary>
    ''' Raised once for each imported row with its code, and once more with the outcome of the CEST
    ''' correction.
    ''' </summary>
    Event Processando(ByVal Descricao As String)
    Public Property LcArquivoCEst As String
    Public Property LcArquivoNCM As String
    Public Property LcCaminho As String

    ''' <summary>
    ''' NCM is imported before CEST. When both files exist, CorrigeCestDosNcm runs twice, once after
    ''' each import. Any exception is shown in a message box and goes no further.
    ''' </summary>
    Public Sub VerificaNCMCEST()
        Try

            ' Cut the path back to its folder, e.g. "C:\dados\tabela.csv" becomes "C:\dados". A path
            ' with no backslash is kept as it is, and the imports still run.
            If LcCaminho.LastIndexOf("\") >= 0 Then LcCaminho = LcCaminho.Substring(0, LcCaminho.LastIndexOf("\"))
            ' Checking here keeps a missing file from showing the "not found" message that
            ' ImportaNCM would raise.
            If File.Exists(LcArquivoNCM) Then
                ImportaNCM()
            End If

            If File.Exists(LcArquivoCEst) Then
                ImportaCEST()
            End If

        Catch ex As Exception
            MsgBox("Erro verificando NCM/CEST: " & Chr(13) & ex.ToString)
        End Try
    End Sub

#Region "Importacao CEST"

    ''' <summary>
    ''' Returns True even when the file is missing, because only the message box is shown in that
    ''' case. It returns False only after an exception has been displayed.
    ''' </summary>
    Public Function ImportaCEST() As Boolean
        Dim mSemErros = True
        Try
            ' Ln is never assigned again, so the window text set near the end is blank.
            Dim Ln As String = ""

            If File.Exists(LcArquivoCEst) Then

                Using ClAcesso = AcessoDadosST.GetClasseConexao(False)

                    ClAcesso.AbreConexao(False, True)

                    ' LimpaTbCEST deletes all rows on its own connection before reading begins.
                    ' After that, ProcessaCEST's lookup can only match a CEST and NCM pair
                    ' inserted earlier from this same file, so a repeated pair updates that row.
                    LimpaTbCEST()

                    Using MyFile As New StreamReader(LcArquivoCEst, Encoding.GetEncoding("UTF-8"))

                    Dim LinhaLeitura As String
                    Dim Dados As String()
                    LinhaLeitura = MyFile.ReadLine()

                    Do While LinhaLeitura IsNot Nothing

                        ' The delimiter is chosen for each line, and a semicolon wins over a
                        ' comma. For example, "01.001.00;8708.29.99;01;;Texto" gives five fields.
                        ' A line with neither delimiter becomes a single field, which ProcessaCEST
                        ' skips.
                        If LinhaLeitura.Contains(";") Then
                            Dados = LinhaLeitura.Split(";")
                        ElseIf LinhaLeitura.Contains(",") Then
                            Dados = LinhaLeitura.Split(",")
                        Else
                            Dados = New String() {LinhaLeitura}
                        End If

                        ' The header row, whose first field is "CEST" in any case, is skipped.
                        ' When FrmSaida is Nothing, no row is written, yet the table is still
                        ' emptied and the file still deleted.
                        If Not Dados(0).ToUpper = "CEST" AndAlso Not frmSaida Is Nothing Then
                            RaiseEvent Processando("Importando CEST - " & Dados(0))
                            ProcessaCEST(Dados, ClAcesso)
                        End If

                        LinhaLeitura = MyFile.ReadLine()
                    Loop

                    End Using
                    ' Runs after the reader's Using block has closed the file.
                    File.Delete(LcArquivoCEst)
                End Using

                ' Runs after the connection has been disposed, and only when the file existed.
                CorrigeCestDosNcm()
            Else
                MsgBox("O Arquivo " & LcArquivoCEst & " não foi encontrado.", MsgBoxStyle.Information, "Aviso")
            End If

            If Not frmSaida Is Nothing Then
                frmSaida.Text = Ln
            End If
            ImportaCEST = True

        Catch ex As Exception
            MsgBox("Erro importando CEST: " & Chr(13) & ex.ToString)
            ImportaCEST = False
        End Try
    End Function

    ''' <summary>
    ''' Needs at least five fields. The fourth field, index 3, is not read. Dots are removed from
    ''' the codes, so "01.001.00" becomes "0100100".
    ''' </summary>
    Private Sub ProcessaCEST(ByVal Dados As String(), ByVal ClAcesso As AcessoDadosST)
        If Dados.Length >= 5 Then
            Dim CEST As String = Dados(0).Replace(".", "")
            Dim NCM As String = Dados(1).Replace(".", "")
            Dim Segmento As String = Dados(2)

            Dim Descricao As String = Dados(4).ToString.Replace("""", "")
            Dim IDRegistro As Integer = 0
            Dim RegistroExiste As Boolean = False

            ' The Integer length is converted to Boolean, so this accepts CEST codes of 1 to 8
            ' characters and rejects empty ones.
            If CEST.Length AndAlso CEST.Length <= 8 Then

                Variaveis.StrSql = "Select id,CEST from CEST where cest='" & CEST.Replace("'", "''") & "' and ncm='" & NCM.Replace("'", "''") & "'"
                Using ClRegistro As IDataReader = ClAcesso.ObtemDataRead(Variaveis.StrSql, False)
                    RegistroExiste = ClRegistro.Read
                    If RegistroExiste Then
                        IDRegistro = ClRegistro.Item("ID")
                    End If
                    ClRegistro.Close()
                End Using

                If RegistroExiste Then
                    If IDRegistro > 0 Then
                        Variaveis.StrSql = "update CEST set "
                        Variaveis.StrSql = Variaveis.StrSql & "descricao='" & Descricao.Replace("'", "''") & "',"
                        Variaveis.StrSql = Variaveis.StrSql & "NCM='" & NCM.Replace("'", "''").Replace(".", "") & "',"
                        ' Quotes are doubled before the cut to two characters, so the stored
                        ' segment is the first two characters of the escaped text.
                        Variaveis.StrSql = Variaveis.StrSql & "Segmento='" & Left(Segmento.Replace("'", "''"), 2) & "'"
                        Variaveis.StrSql = Variaveis.StrSql & "where id=" & IDRegistro
                    End If
                Else
                    Variaveis.StrSql = "insert into CEST (CEST,NCM,Segmento,descricao) values("
                    Variaveis.StrSql = Variaveis.StrSql & "'" & CEST.Replace("'", "''") & "',"
                    Variaveis.StrSql = Variaveis.StrSql & "'" & NCM.Replace("'", "''") & "',"
                    Variaveis.StrSql = Variaveis.StrSql & "'" & Left(Segmento.Replace("'", "''"), 2) & "',"
                    Variaveis.StrSql = Variaveis.StrSql & "'" & Descricao.Replace("'", "''") & "')"
                End If
                ClAcesso.ExecutaSql(Variaveis.StrSql, False, 0, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, so a failed correction never changes what the import functions
    ''' return. A non-empty MsgErro is reported through Processando instead of the counts.
    ''' </summary>
    Private Sub CorrigeCestDosNcm()
        Try
            Dim ClAdoNcmCest As AdoNcmCest = New AdoNcmCest("")
            Dim Resultado As ResultadoCorrecaoCest
            Dim MsgErro As String = ""
            Resultado = ClAdoNcmCest.CorrigirCestDaTabelaNcm(False, MsgErro)
            If MsgErro.Length > 0 Then
                RaiseEvent Processando("CEST dos NCM não corrigido: " & MsgErro)
            Else
                RaiseEvent Processando("CEST dos NCM conferido: " & Resultado.Conferidos.ToString & " NCM, " & Resultado.Alterados.ToString & " corrigido(s).")
            End If
        Catch
        End Try
    End Sub

#End Region


#Region "Importacao NCM"
    ''' <summary>
    ''' As in ImportaCEST, an exception here is shown to the user before returning False.
    ''' </summary>
    Public Function ImportaNCM() As Boolean
        Dim mSemErros = True
        Try
            Using ClAcesso = AcessoDadosST.GetClasseConexao(False)
                If File.Exists(LcArquivoNCM) Then
                    ' As with CEST, the table is emptied first, so the existence check in
                    ' ProcessaNCM only finds NCM codes that appear earlier in the same file.
                    LimpaTbNCM()

                    ' Read as ISO-8859-1, while the CEST file is read as UTF-8.
                    Using MyFile As New StreamReader(LcArquivoNCM, System.Text.Encoding.GetEncoding("ISO-8859-1"))

                    Dim LinhaLeitura As String
                    Dim Dados As String()
                    LinhaLeitura = MyFile.ReadLine()
                    Do While LinhaLeitura IsNot Nothing

                        ' This file is split on semicolons only. The header row starts with
                        ' "CODIGO". Blank lines, such as one at the end of the file, are skipped.
                        Dados = LinhaLeitura.Split(";")
                        If LinhaLeitura.Length > 0 AndAlso Dados(0).ToUpper <> "CODIGO" Then
                            RaiseEvent Processando("Importando NCM - " & Dados(0))
                            ProcessaNCM(Dados, ClAcesso)
                        End If

                        LinhaLeitura = MyFile.ReadLine()
                    Loop

                    End Using
                    ' Reached only when every row was written. An exception leaves the file in
                    ' place while the table stays emptied.
                    File.Delete(LcArquivoNCM)
                Else
                    MsgBox("O Arquivo " & LcArquivoNCM & " não foi encontrado.", MsgBoxStyle.Information, "Aviso")
                End If
                ' True also when the file was missing. CorrigeCestDosNcm below still runs in that
                ' case.
                ImportaNCM = True
            End Using
            CorrigeCestDosNcm()

        Catch ex As Exception
            MsgBox("Erro acertando dados NCM: " & Chr(13) & ex.ToString)
            ImportaNCM = False
        End Try
    End Function

    ''' <summary>
    ''' Needs at least twelve fields. A shorter row throws, and ImportaNCM's handler then stops the
    ''' whole import.
    ''' </summary>
    Private Sub ProcessaNCM(ByVal Dados As String(), ByVal ClAcessoLocal As AcessoDadosST)
        Dim NCM As String = Dados(0)
        Dim Tipo As String = Dados(1)
        Dim DescricaoNcm As String = Dados(2)
        Dim Descricao As String = Dados(3).ToString.Replace("""", "")
        ' Dots become commas and the text is converted to Decimal using the current culture. With
        ' a comma decimal culture, "4.20" becomes 4.20, and the later Replace(",", ".") turns it
        ' back into the SQL literal "4.20".
        Dim NacionalFederal As Decimal = Dados(4).Replace(".", ",")
        Dim ImportadosFederal As Decimal = Dados(5).Replace(".", ",")
        Dim Estadual As Decimal = Dados(6).Replace(".", ",")
        Dim Municipal As Decimal = Dados(7).Replace(".", ",")
        Dim VigenciaInicio As String = Dados(8)
        Dim VigenciaFim As String = Dados(9)
        Dim Chave As String = Dados(10)
        Dim Versao As String = Dados(11)
        Dim Fonte As String = "IBPT"
        ' Only the national federal and state rates are summed, for example 13.45 + 18 = 31.45.
        ' The imported and municipal rates are left out.
        Dim aliq As Decimal = NacionalFederal + Estadual

        Variaveis.StrSql = "Select ncm from ncm where ncm='" & NCM.Replace("'", "''") & "'"
        ' The reader is closed at once so the same connection can run the update or insert.
        Dim ClRegistro As IDataReader = ClAcessoLocal.ObtemDataRead(Variaveis.StrSql, False)
        Dim RegistroExiste = ClRegistro.Read
        ClRegistro.Close()


        Try
            If RegistroExiste Then
                'Atualiza
                Variaveis.StrSql = "update Ncm set tipo='" & DescricaoNcm.Replace("'", "''") & "',"
                ' The description is cut to 250 characters before its quotes are doubled.
                Variaveis.StrSql = Variaveis.StrSql & "descricao='" & Left(Descricao, 250).Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "nacionalfederal = " & NacionalFederal.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & "importadosfederal = " & ImportadosFederal.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & "estadual = " & Estadual.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & "municipal = " & Municipal.ToString.Replace(",", ".") & ","
                ' CDate parses the file's date text under the current culture, and Format writes
                ' it as year-month-day for the SQL literal. Text that CDate cannot parse throws.
                Variaveis.StrSql = Variaveis.StrSql & "vigenciainicio = '" & Format(CDate(VigenciaInicio), "yyyy-MM-dd") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "vigenciafim = '" & Format(CDate(VigenciaFim), "yyyy-MM-dd") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "chave='" & Chave.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "versao='" & Versao.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "fonte='" & Fonte.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "aliqNac=" & aliq.ToString.Replace(",", ".")
                Variaveis.StrSql = Variaveis.StrSql & " where Ncm='" & NCM.Replace("'", "''") & "'"

            Else
                'Insere
                Variaveis.StrSql = "insert into Ncm (NCM,tipo,descricao,nacionalfederal,importadosfederal,estadual,municipal,vigenciainicio,vigenciafim,chave,versao,fonte,aliqNac,CEST) values("
                Variaveis.StrSql = Variaveis.StrSql & "'" & NCM.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & DescricaoNcm.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & Left(Descricao, 250).Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & NacionalFederal.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & ImportadosFederal.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & Estadual.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & Municipal.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & "'" & Format(CDate(VigenciaInicio), "yyyy-MM-dd") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & Format(CDate(VigenciaFim), "yyyy-MM-dd") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & Chave.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & Versao.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & "'" & Fonte.Replace("'", "''") & "',"
                Variaveis.StrSql = Variaveis.StrSql & aliq.ToString.Replace(",", ".") & ","
                Variaveis.StrSql = Variaveis.StrSql & "'')"
            End If
            ClAcessoLocal.ExecutaSql(Variaveis.StrSql, False, 0, False)

        Catch ex As Exception
            ' Rethrows with the original stack trace so ImportaNCM's handler can report it.
            Throw
        End Try

    End Sub

#End Region

End Class
