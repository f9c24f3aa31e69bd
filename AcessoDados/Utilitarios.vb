' Shared helpers for the data-access layer rewrite SQL text for the configured database, format
' and validate Brazilian document numbers, and locate the system's .ini file. The shared tipoBanco
' picks the SQL path. AcertaSql sends every non-Access type through AcertaSqlMySql, which swaps
' each #...# date literal for a quoted year-month-day literal built by GeraDataMySql, turns
' true/false keywords into 1/0 and strips (nolock) hints. NomeProjeto and SistemaImplementado keep
' their first value, so NomeProjeto has to be set before NomeArquivoIni builds the file name from
' it. The CPF, CNPJ and CEP routines depend only on the text they are given.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient


''' <summary>
''' Classe, como o nome diz são rotinas utilitarias, usadas em geral pelos seus fontes
''' </summary>
Public Class Utilitarios
    Public Afetados As Integer = 0
    ''' <summary>
    ''' Backing fields for NomeProjeto and SistemaImplementado; they are shared, so one value serves
    ''' the whole process.
    ''' </summary>
    Friend Shared varNomeProjeto As String
    Friend Shared varSistemaImplementado As String
    ''' <summary>
    ''' Backing field of tipoBanco, read by AcertaSql and AcertaSqlMySql to choose how SQL text is
    ''' rewritten.
    ''' </summary>
    Private Shared _tipoBanco As AcessoAdoNet.TipodoBanco
    ''' <summary>
    ''' Declare binds to an exported function of the native DLL, and the library is loaded only when
    ''' the function is first called, so a missing DLL shows up as an exception at that call.
    ''' </summary>
    Public Declare Function ConsisteInscricaoEstadual Lib "DllInscE32.dll" (ByVal Insc As String, ByVal UF As String) As Integer

    ''' <summary>
    ''' Must be set before AcertaSql is used; being shared, every caller in the process sees the
    ''' same database type.
    ''' </summary>
    Public Shared Property tipoBanco As AcessoAdoNet.TipodoBanco
        Get
            Return _tipoBanco
        End Get
        Set(ByVal value As AcessoAdoNet.TipodoBanco)
            _tipoBanco = value
        End Set
    End Property

    ''' <summary>
    ''' Eu uso esta propriedade uma única vez, antes de chamar qualquer Classe dessa DLL.
    ''' O nome informado é usado para gerar o nome do Arquivo de configuração do sistema.
    ''' </summary>
    ''' <value>Nome do projeto , sem extensões, apenas o nome do projeto.</value>
    ''' <returns> Retorna o nome, se já foi informado</returns>
    Public Shared Property NomeProjeto() As String
        Get
            Return varNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' Only the first non-empty value is kept, trimmed; later assignments and null or empty
            ' values are ignored, so the ini file name cannot change mid-run.
            If String.IsNullOrEmpty(varNomeProjeto) Then
                If Not String.IsNullOrEmpty(Value) Then
                    varNomeProjeto = Value.Trim()
                End If
            End If
        End Set
    End Property
    Public Shared Property SistemaImplementado() As String
        Get
            Return varSistemaImplementado
        End Get
        Set(ByVal Value As String)
            ' Same write-once rule as NomeProjeto, but any value is accepted while the field is
            ' still empty.
            If String.IsNullOrEmpty(varSistemaImplementado) Then
                varSistemaImplementado = Value.Trim()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs an insert on SQL Server with SELECT SCOPE_IDENTITY() in the same batch, the only place
    ''' where it answers, and returns the rows the insert affected. Id gets the new row's id, or
    ''' DBNull when the server gives none.
    ''' </summary>
    Friend Shared Function ExecutaInsertSqlServer(ByVal Comando As IDbCommand, ByVal Sql As String, ByRef Id As Object) As Integer
        Comando.CommandText = Sql & ";SELECT SCOPE_IDENTITY();"
        Using Leitor As IDataReader = Comando.ExecuteReader()
            If Leitor.Read() Then Id = Leitor(0)
            ' RecordsAffected is read after Close, when the reader reports the final count for the
            ' batch; if Read finds no row, Id keeps whatever the caller passed in.
            Leitor.Close()
            Return Leitor.RecordsAffected
        End Using
    End Function

    ''' <summary>
    ''' Access SQL passes through untouched, while MySql, FireBird and SqlServer all share the same
    ''' rewrite. A tipoBanco outside these four cases returns Nothing.
    ''' </summary>
    Public Shared Function AcertaSql(ByVal Sql As String) As String
        Dim sqlAcerta As String = Nothing
        Select Case tipoBanco
            Case AcessoAdoNet.TipodoBanco.Access
                sqlAcerta = Sql
            Case AcessoAdoNet.TipodoBanco.MySql
                sqlAcerta = AcertaSqlMySql(Sql)
            Case AcessoAdoNet.TipodoBanco.FireBird
                sqlAcerta = AcertaSqlMySql(Sql)
            Case AcessoAdoNet.TipodoBanco.SqlServer
                sqlAcerta = AcertaSqlMySql(Sql)
        End Select
        Return sqlAcerta
    End Function

    Private Shared Function AcertaSqlMySql(ByVal Sql As String) As String
        ' With On Error Resume Next, a failing step leaves Sql as it was at that point, and
        ' execution carries on with the next statement.
        On Error Resume Next
        Dim Posicao_1 As Integer = 1
        ' Each pass replaces the first pair of # with the converted date, which contains no #, so
        ' the next pass finds the following pair. A lone # with no partner ends the loop and stays
        ' in the text. Example: WHERE d > #m/d/yy# becomes WHERE d > 'yyyy-m-d'.
        Do While Posicao_1 > 0
            Posicao_1 = InStr(Sql, "#") ' Posição do primeiro #, todas as datas estão depois de um #
            If Posicao_1 > 0 Then
                Dim Posicao_2 As Integer = InStr(Posicao_1 + 1, Sql, "#") ' Posição do segundo #, que fecha a data
                If Posicao_2 > 0 Then
                    Dim Data As String = Mid(Sql, Posicao_1 + 1, Posicao_2 - Posicao_1 - 1) ' Separa a data
                    Dim sBuffer As String

                    ' Converte o Formato da data
                    Select Case tipoBanco
                        Case AcessoAdoNet.TipodoBanco.Access
                            ' AcertaSql never sends Access here; this branch would return the text
                            ' with no changes.
                            Return Sql
                        Case AcessoAdoNet.TipodoBanco.SqlServer, AcessoAdoNet.TipodoBanco.FireBird
                            Data = GeraDataMySql(Data)
                        Case AcessoAdoNet.TipodoBanco.MySql
                            Data = GeraDataMySql(Data)
                    End Select

                    ' Rebuilds the text from the part before the first #, the converted date and
                    ' the part after the second #, so both # marks are dropped.
                    sBuffer = Mid(Sql, 1, Posicao_1 - 1) & Data
                    sBuffer = sBuffer + Mid(Sql, Posicao_2 + 1)
                    Sql = sBuffer
                Else
                    Exit Do
                End If
            End If
        Loop

        ' Quoted strings and backtick or bracketed names are matched first and given back
        ' unchanged, so only a bare true or false word, in any case, becomes 1 or 0. For example,
        ' Ativo = True AND Nome = 'true' becomes Ativo = 1 AND Nome = 'true'.
        Sql = RegularExpressions.Regex.Replace(Sql, "'[^']*'|""[^""]*""|`[^`]*`|\[[^\]]*\]|\btrue\b|\bfalse\b", Function(m As Match) If(Char.IsLetter(m.Value(0)), If(m.Value.ToLower() = "true", "1", "0"), m.Value), RegularExpressions.RegexOptions.IgnoreCase)

        ' Only the exact text (nolock), in any letter case, is removed; a form with inner spaces
        ' stays.
        Sql = RegularExpressions.Regex.Replace(Sql, RegularExpressions.Regex.Escape("(nolock)"), "", RegularExpressions.RegexOptions.IgnoreCase)

        Return Sql
    End Function


    Private Sub AcertaSqlSqlServer()

    End Sub

    Private Function AcertaSqlAccess(ByVal StrData As String) As String
        ' Strips the exact (nolock) hint in any letter case and leaves the rest of the text as
        ' given.
        StrData = RegularExpressions.Regex.Replace(StrData, RegularExpressions.Regex.Escape("(nolock)"), "", RegularExpressions.RegexOptions.IgnoreCase)
        Return StrData
    End Function

    Private Sub AcertaSqlPAradox()

    End Sub


    ''' <summary>
    ''' Reads the text found between two # as month/day/year and returns it as a quoted
    ''' year-month-day literal; day and month keep the digits given, with no zero padding. Example:
    ''' 3/7/yy yields 'yyyy-3-7', with the four-digit year from the parse. Text containing a colon
    ''' is returned quoted without reordering.
    ''' </summary>
    Private Shared Function GeraDataMySql(ByVal StrData As String) As String
        Try
            Dim StrMes As String
            Dim StrDia As String
            Dim StrAno As String
            Dim DataTrabalho As String
            Dim PartesData() As String = Nothing

            If InStr(StrData, ":") > 0 Then
                Return "'" & StrData & "'"
            End If
            Dim Mat() As String = StrData.Split("/"c)
            ' Mat(0) is the month and Mat(1) the day; text with fewer than three parts throws here
            ' and lands in the Catch.
            StrDia = Mat(1)
            StrMes = Mat(0)
            StrAno = Mat(2)
            DataTrabalho = StrDia & "/" & StrMes & "/" & StrAno
            ' The day/month/year text is parsed independently of the current culture, so a
            ' two-digit year comes back with four digits.
            StrAno = Format(DateTime.ParseExact(DataTrabalho, New String() {"d/M/yyyy", "d/M/yy"}, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces), "yyyy")


            ' Acerta o Separador 
            If InStr(DataTrabalho, "/") > 0 Then
                ' PartesData holds day, month and year in that order, taken from DataTrabalho.
                PartesData = DataTrabalho.Split("/"c)
            End If

            If InStr(DataTrabalho, "-") > 0 Then
                PartesData = DataTrabalho.Split("-"c)
            End If

            ' Aqui esta a montagem da nova Data
            Dim FinalData As String = StrAno & "-" & PartesData(1) & "-" & PartesData(0)
            FinalData = "'" & FinalData & "'"
            Return FinalData

        Catch ex As Exception
            ' On any failure the error is shown in a message box and the original text comes back
            ' unquoted. AcertaSqlMySql has already cut the # marks, so that bare text goes into
            ' the SQL.
            MsgBox(ex.ToString)
            Return StrData
        End Try

    End Function

    Friend Shared Function DirWinSystem() As String
        ' Folder of the running executable, which NomeArquivoIni uses as the ini file's directory.
        Return Application.StartupPath
    End Function
    ''' <summary>
    ''' Encontra o nome completo do arquivo .ini de configuração do sistema
    ''' O arquivo fica instalado no mesmo diretório que o EXE do sistema 
    ''' O nome do arquivo .ini é o nome do Projeto
    ''' </summary>
    ''' <returns>Retorna o arquivo ini com seu diretório e nome ( c:\Sistema\Meuarquivo.ini)</returns>
    Public Shared Function NomeArquivoIni() As String
        Dim varNomeArquivo As String
        varNomeArquivo = DirWinSystem()
        Try
            ' Adds a separator only when the path does not already end with one, so the file name
            ' is never glued to the folder name.
            If Right(varNomeArquivo, 1) <> IO.Path.DirectorySeparatorChar Then varNomeArquivo = varNomeArquivo & IO.Path.DirectorySeparatorChar
            varNomeArquivo = varNomeArquivo & NomeProjeto & ".ini"
        Catch EX1 As Exception
            ' Rethrows with the original message and stack trace, separated by a carriage return.
            Throw New Exception(String.Format("Erro ao tentar localizar o arquivo de configuração do sistema:{0} {1}Caminho:{2}", (EX1.Message), Chr(13), (EX1.StackTrace)))
        End Try
        Return varNomeArquivo
    End Function

    ''' <summary>
    '''  Rotina para acertar o Campo numerico do CPF, para poder colocar os pontos no Cpf "000.000.000-00"
    ''' </summary>
    Public Function ColocaPontoCPf(ByVal Cpf As String) As String
        On Error Resume Next

        ' Separators are removed first, so already formatted input is not punctuated twice. The
        ' digits are then left-padded with spaces to exactly 11 characters, keeping only the last
        ' 11 if longer. For example, 12345678901 gives 123.456.789-01, while a short value keeps
        ' its digits at the right end.
        Cpf = Cpf.Replace(".", "")
        Cpf = Cpf.Replace("-", "")
        Cpf = Cpf.Trim()
        Cpf = Right("           " & Cpf, 11)
        Dim StrCpfFinal As String
        If Cpf.Length > 0 Then
            StrCpfFinal = Mid(Cpf, 1, 3) & "." & Mid(Cpf, 4, 3) & "." & Mid(Cpf, 7, 3) & "-" & Mid(Cpf, 10)
        Else
            StrCpfFinal = "   .   .   -  "
        End If

        Return StrCpfFinal
    End Function

    Public Shared Function ColocaPontoCnpj(ByVal Cnpj As String) As String
        On Error Resume Next
        ' Same scheme as ColocaPontoCPf, using 14 characters and the 2.3.3/4-2 mask:
        ' 12345678000190 becomes 12.345.678/0001-90.
        Cnpj = Cnpj.Replace(".", "")
        Cnpj = Cnpj.Replace("/", "")
        Cnpj = Cnpj.Replace("-", "")
        Cnpj = Cnpj.Trim()
        Cnpj = Right("              " & Cnpj, 14)
        Dim StrCNPJFinal As String
        If Cnpj.Length > 0 Then
            StrCNPJFinal = Mid(Cnpj, 1, 2) & "." & Mid(Cnpj, 3, 3) & "." & Mid(Cnpj, 6, 3) & "/" & Mid(Cnpj, 9, 4) & "-" & Mid(Cnpj, 13)
        Else
            StrCNPJFinal = "  .   .   /    -  "
        End If
        Return StrCNPJFinal
    End Function

    Public Function ColocaPontoCep(ByVal Cep As String) As String

        On Error Resume Next
        Cep = Cep.Replace(".", "")
        Cep = Cep.Replace("-", "")
        ' Unlike CPF and CNPJ, the value is padded on the right with zeros and cut to 8
        ' characters, so 12345 becomes 12345000 and is shown as 12.345-000. Spaces are not
        ' removed.
        Cep = Left(Cep & "00000000", 8)
        Dim StrCepFinal As String
        If Cep.Length > 0 Then
            StrCepFinal = Mid(Cep, 1, 2) & "." & Mid(Cep, 3, 3) & "-" & Mid(Cep, 6)
        Else
            StrCepFinal = "  .   -   "
        End If

        Return StrCepFinal
    End Function

    Public Function ValidaCNPJ(ByVal Cnpj As String) As Boolean
        Dim Soma
        Dim Digito
        Dim c As Object
        Dim D1
        Dim D2
        Dim Resultado As Boolean = False

        ' Punctuation and spaces are dropped, and the length picks the check: 8 digits use the
        ' first branch, 14 digits use the modulo-11 CNPJ digits, and any other length is invalid.
        ' Val(Cnpj) > 0 rejects an all-zero number.
        Cnpj = Cnpj.Replace(".", "")
        Cnpj = Cnpj.Replace(",", "")
        Cnpj = Cnpj.Replace("-", "")
        Cnpj = Cnpj.Replace("/", "")
        Cnpj = Cnpj.Replace("\", "")
        Cnpj = Cnpj.Replace(" ", "")

        If Cnpj.Length = 8 And Val(Cnpj) > 0 Then
            Soma = 0
            Digito = 0
            D1 = 0
            ' Digits at odd positions 1, 3, 5 and 7 are doubled, and a two-digit product adds its
            ' digits, so 7*2 = 14 adds 1 + 4 = 5. The check digit raises the total to the next
            ' multiple of ten, or is 0 when the total already is one, and it must equal the eighth
            ' digit.
            For c = 1 To 7
                Soma = Val(Mid(Cnpj, c, 1))
                If (c Mod 2) <> 0 Then
                    Soma = Soma * 2
                End If
                If Soma > 9 Then
                    Digito = Digito + Int(Soma / 10) + Soma Mod 10
                Else
                    Digito = Digito + Soma
                End If
            Next
            D1 = IIf(Digito Mod 10 <> 0, 10 - (Digito Mod 10), 0)
            If D1 = Val(Mid(Cnpj, 8, 1)) Then
                Resultado = True
            Else
                Resultado = False
            End If
        ElseIf Len(Cnpj) = 14 And Val(Cnpj) > 0 Then
            Soma = 0
            c = 0
            D1 = 0
            D2 = 0
            Digito = 5
            ' Weights run 5,4,3,2,9,8,7,6,5,4,3,2 over the first 12 digits. A remainder of 0 or 1
            ' gives 0, and any other remainder gives 11 minus it, so a remainder of 3 gives 8.
            For c = 1 To 12
                Soma = Soma + (Val(Mid(Cnpj, c, 1)) * Digito)
                Digito = IIf(Digito > 2, Digito - 1, 9)
            Next
            Soma = Soma Mod 11
            D1 = IIf(Soma > 1, 11 - Soma, 0)
            Soma = 0
            c = 0
            Digito = 6
            ' The second digit repeats this over 13 digits with weights starting at 6, so the
            ' first check digit takes part in the sum.
            For c = 1 To 13
                Soma = Soma + (Val(Mid(Cnpj, c, 1)) * Digito)
                Digito = IIf(Digito > 2, Digito - 1, 9)
            Next
            Soma = Soma Mod 11
            D2 = IIf(Soma > 1, 11 - Soma, 0)
            If D1 = Val(Mid(Cnpj, 13, 1)) And D2 = Val(Mid(Cnpj, 14, 1)) Then
                Resultado = True
            Else
                Resultado = False
            End If
        Else
            Resultado = False
        End If
        Return Resultado
    End Function

    Public Function ValidaCPF(ByVal valor As String) As Boolean
        Dim I, Soma1, Soma2, P, IP As Integer
        Dim sRes As String
        sRes = ""
        Soma1 = 0
        Soma2 = 0
        P = 10

        IP = 11
        ' Keeps only the characters IsNumeric accepts one at a time, so a formatted 123.456.789-09
        ' is checked as 12345678909.
        For I = 1 To valor.Length()
            If IsNumeric(Mid(valor, I, 1)) Then
                sRes = sRes & Mid(valor, I, 1)
            End If
        Next
        valor = sRes
        ' The first check digit uses weights 10 down to 2 over digits 1-9. The second uses 11 down
        ' to 2 over digits 1-10, which includes the first check digit itself.
        For I = 1 To 9
            Soma1 = Soma1 + (Val(Mid(valor, I, 1)) * P)
            P = P - 1

        Next
        For I = 1 To 10
            Soma2 = Soma2 + (Val(Mid(valor, I, 1)) * IP)
            IP = IP - 1
        Next
        ' The digit is (sum * 10) mod 11, with 10 mapped to 0. For example, a sum of 100 gives
        ' 1000 mod 11 = 10, so the digit is 0.
        Soma1 = (Soma1 * 10) Mod 11

        Soma2 = (Soma2 * 10) Mod 11
        If Soma1 = 10 Then

            Soma1 = 0
        End If
        If Soma2 = 10 Then

            Soma2 = 0

        End If
        ValidaCPF = False

        ' Val(valor) > 0 rejects an empty or all-zero value, and both computed digits must match
        ' positions 10 and 11.
        If Val(valor) > 0 And Val(Mid(valor, 10, 1)) = Soma1 And Val(Mid(valor, 11, 1)) = Soma2 Then
            ValidaCPF = True
        End If
    End Function

    Public Function ValidaIscricaoEstadual(Insc As String, UF As String) As Integer
        ' Returns the native function's integer result unchanged; its meaning is defined by the
        ' DLL.
        Return ConsisteInscricaoEstadual(Insc, UF)
    End Function

    Public Shared Function AcertaNumero(ByVal LcNumero As String, ByVal LcTamaDecimal As Long) As String
        Dim LcNumeroFrente As String = ""
        Dim LcNumeroDecima As String = ""
        Dim LcLetra As String = ""
        Dim kLoop As Long
        Dim LcControleVirgula As Integer
        Dim NumeroRetorno As String
        Dim LcNumeroZeros As String = ""
        ' Empty input counts as zero, and a decimal count of 0 means 2.
        If Len(LcNumero) = 0 Then
            LcNumero = 0
        End If
        ' The text goes through CDbl and back to String, so the separator the loop sees follows
        ' the current culture's number format.
        LcNumero = CDbl(LcNumero)
        If LcTamaDecimal = 0 Then
            LcTamaDecimal = 2
        End If
        ' Characters before the first comma or point collect in LcNumeroDecima, and those after
        ' it, with separators dropped, collect in LcNumeroFrente.
        For kLoop = 1 To Len(LcNumero)
            LcLetra = Mid(LcNumero, kLoop, 1)
            If LcLetra = "," Or LcLetra = "." Then
                LcControleVirgula = -1
            End If
            If LcControleVirgula <> 0 Then
                If LcLetra <> "," And LcLetra <> "." Then
                    LcNumeroFrente = LcNumeroFrente & LcLetra
                End If
            Else
                LcNumeroDecima = LcNumeroDecima & LcLetra
            End If
        Next
        If Len(LcNumeroDecima) = 0 Then
            LcNumeroDecima = "0"
        End If
        For kLoop = 1 To LcTamaDecimal
            LcNumeroZeros = LcNumeroZeros & "0"
        Next
        ' The fractional digits are padded with zeros or cut to LcTamaDecimal, not rounded:
        ' 3,14159 with 2 gives 3,14, and 7 gives 7,00. The result always uses a comma.
        LcNumeroFrente = Left(LcNumeroFrente & LcNumeroZeros, LcTamaDecimal)
        NumeroRetorno = LcNumeroDecima & "," & LcNumeroFrente
        Return (NumeroRetorno)
    End Function

End Class
