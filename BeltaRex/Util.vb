''' <summary>
''' Static helpers for the invoice (NF-e) code: a text log kept per invoice, column sizes read from
''' the SQL Server catalog, and conversion of codes into display text. The two BuscaTamanhoCampo
''' overloads are meant to be used in turn. The first loads the names and sizes of a table's columns
''' once, and the second looks a field name up in that list. Most methods catch any exception and
''' fall back to a starting value, so callers get an empty string, an empty list, the input
''' unchanged or a fixed default instead of an error. The class has no fields, so calls share no
''' state beyond the files and database they touch.
''' </summary>
Public Class Util
    ''' <summary>
    ''' Appends a timed entry to a text file named after NFe, creating the log folders on first use.
    ''' Any failure, such as a Nothing Descricao or a locked file, is swallowed, so logging never
    ''' interrupts the caller.
    ''' </summary>
    Public Shared Sub GeraLog(ByVal Funcao As String, ByVal Descricao As String, ByVal NFe As String)
        Try
            Dim LC_Diretorio_Arquivo As String = "c:\Cytanex_Log"
            If Not IO.Directory.Exists(LC_Diretorio_Arquivo) Then
                IO.Directory.CreateDirectory(LC_Diretorio_Arquivo)
            End If
            ' Ensures exactly one separator comes before the subfolder name, so the base path can
            ' be edited with or without a trailing backslash.
            If Right(LC_Diretorio_Arquivo, 1) <> "\" Then
                LC_Diretorio_Arquivo += "\"
            End If
            LC_Diretorio_Arquivo += "logNF\"
            If Not IO.Directory.Exists(LC_Diretorio_Arquivo) Then
                IO.Directory.CreateDirectory(LC_Diretorio_Arquivo)
            End If
            ' The file is named from the NFe value as given, so entries for different invoices go
            ' to separate files and never mix.
            Dim LC_Arquivo As String = NFe & ".txt"

            ' Opened in append mode, so every call for the same NFe adds to one file per invoice
            ' under c:\Cytanex_Log\logNF\. Only the time is stamped, not the date.
            Using objWriter = New System.IO.StreamWriter(LC_Diretorio_Arquivo & LC_Arquivo, True)
                objWriter.WriteLine("Função:" & Funcao & "          Hora:" & Format(Date.Now, "HH:mm:ss"))
                ' Matching is a case-insensitive substring test. A description such as "Inicio da
                ' emissao" gets a separator line before it, and one containing "fim" anywhere gets
                ' one after it, which frames each run in the file.
                If Descricao.ToUpper.Contains("INICIO") Then objWriter.WriteLine("-------------------------------------------------------------------")
                objWriter.WriteLine(Descricao)
                If Descricao.ToUpper.Contains("FIM") Then objWriter.WriteLine("-------------------------------------------------------------------")
                objWriter.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the names and sizes of the columns of the user table NomeTabela from the SQL Server
    ''' catalog tables syscolumns and sysobjects. A table that does not exist yields zero rows and
    ''' so an empty list.
    ''' </summary>
    Public Shared Function BuscaTamanhoCampo(ByVal NomeTabela As String, ByVal SistemaImplementado As String) As List(Of Percistencia.PCamposBase)
        Dim Lista As New List(Of Percistencia.PCamposBase)
        Try
            Dim AcessoDadosInst As AcessoDados.AcessoDadosST = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ' The project name from UtilNFe is used when it is set, and otherwise the one from
            ' AcessoDados.Utilitarios. It is assigned before LerConfiguracao loads the
            ' "ConfigBanco" settings and before any query runs.
            AcessoDadosInst.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            AcessoDadosInst.LerConfiguracao("ConfigBanco")
            Dim Sql As String = "SELECT syscolumns.name, syscolumns.length "
            Sql &= " FROM syscolumns INNER JOIN sysobjects On syscolumns.ID = sysobjects.ID"
            ' Single quotes in the table name are doubled so the name stays inside the SQL
            ' literal, e.g. O'X becomes O''X. The xtype 'U' test limits the match to user tables.
            Sql &= " WHERE sysobjects.xtype = 'U'AND sysobjects.name = '" & Replace(NomeTabela, "'", "''") & "'"
            Dim Ds As DataSet = AcessoDadosInst.ObtemDataset(Sql, "")
            Dim ObjCampo As New Percistencia.PCamposBase()
            For I As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                ' Each row gets a new PCamposBase, so the list holds separate objects rather than
                ' many references to one.
                ObjCampo = New Percistencia.PCamposBase()
                ObjCampo.Nome = Ds.Tables(0).Rows(I)("name").ToString
                ' length is the column's storage size in bytes, as the catalog reports it.
                ObjCampo.Tamanho = CType(Ds.Tables(0).Rows(I)("length"), Integer)
                Lista.Add(ObjCampo)
            Next
            Ds = Nothing
            AcessoDadosInst.FechaConexao()
        Catch ex As Exception

        End Try

        ' Lista is created outside the Try. After an error partway through the rows, the caller
        ' receives the columns read so far, or an empty list if the error came before the loop.
        Return Lista
    End Function
    ''' <summary>
    ''' Searches a list built by the other overload, ignoring case. The size of the first match is
    ''' returned, so with duplicate names the earlier entry wins.
    ''' </summary>
    Public Shared Function BuscaTamanhoCampo(ByVal Lista As List(Of Percistencia.PCamposBase), ByVal NomeCampo As String) As Integer
        ' Returned when no column matches, and also when the list, a name in it or NomeCampo is
        ' Nothing, since those raise exceptions that are swallowed below.
        Dim Retorno As Integer = 5000

        Try
            Dim DadosLista As New List(Of Percistencia.PCamposBase)
            DadosLista = Lista.FindAll(Function(P) P.Nome.ToUpper = NomeCampo.ToUpper)

            If DadosLista.Count > 0 Then
                Retorno = DadosLista.Item(0).Tamanho
            End If
        Catch ex As Exception

        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Example: a span of 1 day 23 hours gives 1, and the same dates passed in reverse order give
    ''' -1.
    ''' </summary>
    Public Shared Function DiferencaDias(ByVal DataMaior As DateTime, ByVal DataMenor As DateTime) As Integer
        Dim resultado As Integer = 0
        ' Whole days; the part of a day left over is dropped. The result is negative when
        ' DataMaior is earlier than DataMenor.
        resultado = DataMaior.Subtract(DataMenor).Days
        Return resultado
    End Function
    ''' <summary>
    ''' Upper case with the accented vowels a city name can carry (Ã Á Â É Ê Í Î Õ Ó Ô Ú Û) as plain
    ''' letters; Nothing gives "". The customer classes compare city names with it.
    ''' </summary>
    Public Shared Function SemAcentos(ByVal Valor As String) As String
        ' ToUpper runs before the replacements, so lower-case accents are caught too: "São José"
        ' becomes "SAO JOSE". Letters outside the list, such as Ç, À or Ü, are left as they are.
        Return If(Valor, "").ToUpper.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A").Replace("É", "E").Replace("Ê", "E").Replace("Í", "I").Replace("Î", "I").Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O").Replace("Ú", "U").Replace("Û", "U")
    End Function
    ''' <summary>
    ''' Maps the invoice status codes 1, 2 and 3 to their names. Any other code gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function Get_Nome_Situacao_NFe(ByVal Codigo As Integer) As String
        Dim Retorno As String = ""

        Select Case Codigo
            Case 1
                Retorno = "Uso autorizado"
            Case 2
                Retorno = "Uso denegado"
            Case 3
                Retorno = "NF-e Cancelada"
        End Select
        Return Retorno
    End Function
    ''' <summary>
    ''' Formats a CNPJ into 2.3.3/4-2 groups after removing punctuation. For example,
    ''' "12345678901234" and "12.345.678/9012-34" both give "12.345.678/9012-34".
    ''' </summary>
    Public Shared Function Mascara_CNPJ(ByVal CNPJ As String) As String
        Dim LC_Retorno As String = ""
        Try
            ' Only the listed characters are removed, so spaces or letters stay and shift the
            ' digit positions. A Nothing input raises here, and the method returns "".
            CNPJ = CNPJ.Replace(".", "").Replace(",", "").Replace("/", "").Replace("-", "").Replace("(", "").Replace(")", "").Replace("\", "").Replace("""", "").Replace("'", "").Replace("&", "")

            ' Mid returns "" past the end of the string, so short input still gets every
            ' separator: "1234" gives "12.34../-". Characters after the fourteenth are dropped.
            LC_Retorno = Mid(CNPJ, 1, 2) + "." + Mid(CNPJ, 3, 3) + "." + Mid(CNPJ, 6, 3) + "/" + Mid(CNPJ, 9, 4) + "-" + Mid(CNPJ, 13, 2)
        Catch ex As Exception

        End Try
        Return LC_Retorno
    End Function
    ''' <summary>
    ''' Covers the two-digit codes and the three-digit codes 101 to 900. The match is on exact text,
    ''' so "0", " 00" or any unlisted code is returned as given, and a Nothing argument comes back
    ''' as Nothing.
    ''' </summary>
    Public Shared Function Busca_Descricao_CST_ICMS(ByVal CST As String) As String
        Dim LC_Retorno As String = CST
        Try
            Select Case CST
                Case "00"
                    LC_Retorno = "ICMS 00 - Tributada integralmente"
                Case "10"
                    LC_Retorno = "ICMS 10 - Tributada com cobrança do ICMS por substituição Tributária"
                Case "20"
                    LC_Retorno = "ICMS 20 - Com Redução da Base de Calculo"
                Case "30"
                    LC_Retorno = "ICMS 30 - Isenta ou não Tributada e com Cobrança do ICMS por Substituição Tributária"
                Case "40"
                    LC_Retorno = "ICMS 40 - Isenta"
                Case "41"
                    LC_Retorno = "ICMS 41 - Não Tributada"
                Case "50"
                    LC_Retorno = "ICMS 50 - Suspensão"
                Case "51"
                    LC_Retorno = "ICMS 51 - Diferimento"
                Case "60"
                    LC_Retorno = "ICMS 60 - Cobrado anteriormente por substituição Tributária"
                Case "70"
                    LC_Retorno = "ICMS 70 - Com Redução da Base de Calculo e cobrança por substituição Tributaria"
                Case "90"
                    LC_Retorno = "ICMS 90 - Outras"
                Case "101"
                    LC_Retorno = "ICMS 101 - Tributada COM permissao de credito"
                Case "102"
                    LC_Retorno = "ICMS 102 - Tributada SEM permissao de credito"
                Case "103"
                    LC_Retorno = "ICMS 103 - Isencao do ICMS para faixa de receita Bruta"
                Case "201"
                    LC_Retorno = "ICMS 201 - Tributada COM permissão de credito e com cobranca do ICMS por ST"
                Case "202"
                    LC_Retorno = "ICMS 202 - Tributada SEM permissão de credito e com cobranca do ICMS por ST"
                Case "203"
                    LC_Retorno = "ICMS 203 - Isencao do ICMS para faixa ded receita bruta  e com cobranca do ICMS por ST"
                Case "300"
                    LC_Retorno = "ICMS 300 - Imune"
                Case "400"
                    LC_Retorno = "ICMS 400 - Nao Triburada"
                Case "500"
                    LC_Retorno = "ICMS 500 - ICMS cobrado anterirmente por ST ou por antecipacao"
                Case "900"
                    LC_Retorno = "ICMS 900 - outros"

            End Select
        Catch ex As Exception

        End Try
        Return LC_Retorno
    End Function

    ''' <summary>
    ''' Follows the same pattern as the ICMS lookup for the PIS/COFINS codes. An unlisted code,
    ''' including one without its leading zero such as "1", comes back unchanged.
    ''' </summary>
    Public Shared Function Busca_Descricao_CST_PISCOFINS(ByVal CST As String) As String
        Dim LC_Retorno As String = CST
        Try
            Select Case CST
                Case "01"
                    LC_Retorno = "01 - Operação tributavel (Base de calculo=valor da operação Normal Cumulativo/não cumulativo)"
                Case "02"
                    LC_Retorno = "02 - Operação tributavel Base de calculo=valor da operação (Aliquota diferenciada)"
                Case "03"
                    LC_Retorno = "03 - Operação tributavel Base de calculo =Quantidade vendida X Aliquota por unidade de produto"
                Case "04"
                    LC_Retorno = "04 - Operação tributavel - Tributação Monofasica aliquota Zero"
                Case "05"
                    LC_Retorno = "05 - Operação Tributável (Substituição Tributária)"
                Case "06"
                    LC_Retorno = "06 - Operação tributavel - Aliquota Zero"
                Case "07"
                    LC_Retorno = "07 - Operação isenta de contribuição"
                Case "08"
                    LC_Retorno = "08 - Operação sem incidencia de contribuição"
                Case "09"
                    LC_Retorno = "09 - Operação com suspenção de Contribuição"
                Case "49"
                    LC_Retorno = "49 - Outras operações de saida"
                Case "50"
                    LC_Retorno = "50 - Operação com direito a credito Vinculada Exclusivamente a Receita tributada no mercado interno"
                Case "51"
                    LC_Retorno = "51 - Operação com direito a credito Vinculada Exclusivamente a Receita não tributada no mercado interno"
                Case "52"
                    LC_Retorno = "52 - Operação com direito a credito Vinculada Exclusivamente a Receita de exportação"
                Case "53"
                    LC_Retorno = "53 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno"
                Case "54"
                    LC_Retorno = "54 - Operação com direito a credito Vinculada Receita tributadas no mercado interno e de exportação"
                Case "55"
                    LC_Retorno = "55 - Operação com direito a credito Vinculada Receitanão tributadas no mercado interno e de exportação"
                Case "56"
                    LC_Retorno = "56 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno e de exportação"
                Case "60"
                    LC_Retorno = "60 - Credito Presumido operação de aquisição vinculada exclusivamente a receita tributada no mercado interno"
                Case "61"
                    LC_Retorno = "61 - Credito Presumido operação de aquisição vinculada exclusivamente a receita não tributada no mercado interno"
                Case "62"
                    LC_Retorno = "62 - Credito Presumido operação de aquisição vinculada exclusivamente a receita de exportação"
                Case "63"
                    LC_Retorno = "63 - Credito Presumido operação de aquisição vinculada a receita tributada e não tributada no mercado interno"
                Case "64"
                    LC_Retorno = "64 - Credito Presumido operação de aquisição vinculada a receita tributada no mercado interno e de exportação"
                Case "65"
                    LC_Retorno = "65 - Credito Presumido operação de aquisição vinculada a receita não tributada no mercado interno e de exportação"
                Case "66"
                    LC_Retorno = "66 - Credito Presumido operação de aquisição vinculada a receita tributadas e não tributada no mercado interno e de exportação"
                Case "67"
                    LC_Retorno = "67 - Credito Presumido- Outras operações"
                Case "70"
                    LC_Retorno = "70 - Operação de aquisição sem direito a credito"
                Case "71"
                    LC_Retorno = "71 - Operação de aquisição com isenção"
                Case "72"
                    LC_Retorno = "72 - Operação de aquisição com suspenção"
                Case "73"
                    LC_Retorno = "73 - Operação de aquisição a aliquota zero"
                Case "74"
                    LC_Retorno = "74 - Operação de aquisição sem incidencia da contribuição"
                Case "75"
                    LC_Retorno = "75 - Operação de aquisição por substituição tributaria"
                Case "98"
                    LC_Retorno = "98 - Outras operações de entrada"
                Case "99"
                    LC_Retorno = "99 - outras Operações"
            End Select
        Catch ex As Exception

        End Try
        Return LC_Retorno
    End Function
    Public Shared Function Busca_Descricao_Modalidade(ByVal Modalidade As String) As String
        ' Concatenating with "" turns a Nothing argument into an empty string, so this lookup
        ' never returns Nothing, unlike the two CST lookups.
        Dim LC_Retorno As String = "" & Modalidade
        Try
            Select Case Modalidade
                Case "0"
                    LC_Retorno = "0 - Preco Tabelado ou Maximo Sugerido"
                Case "1"
                    LC_Retorno = "1 - Lista(Negativa(Valor)"
                Case "2"
                    LC_Retorno = "2 - Lista(Positiva(Valor)"
                Case "3"
                    LC_Retorno = "3 - Lista(Neutra(Valor)"
                Case "4"
                    LC_Retorno = "4 - Margem Valor Agregado %"
                Case "5"
                    LC_Retorno = "5 - Pauta(Valor)"
            End Select
        Catch ex As Exception

        End Try
        Return LC_Retorno
    End Function
    ''' <summary>
    ''' Sets both ByRef outputs, a rate and its text. The default is assigned before the Select, so
    ''' a UF outside the list, an empty one or a lower-case one such as "es" still gets 7.
    ''' </summary>
    Public Shared Sub Busca_Aliquota_Interna_Origem(ByVal UF As String, ByRef LcAliquota_Interna_Origem As Decimal, ByRef LcDescricao_Aliquota_Interna_Origem As String)
        Try
            LcAliquota_Interna_Origem = 7
            LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
            ' The match is exact and case-sensitive. The listed states other than "ES" reassign
            ' the same values as the default, and only "ES" changes the result, to 12 with the
            ' shorter text.
            Select Case UF
                Case "MG"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "SC"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "RS"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "SP"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "RJ"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "GO"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "DF"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "BA"
                    LcAliquota_Interna_Origem = 7
                    LcDescricao_Aliquota_Interna_Origem = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
                Case "ES"
                    LcAliquota_Interna_Origem = 12
                    LcDescricao_Aliquota_Interna_Origem = "12% para os demais caso"
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
